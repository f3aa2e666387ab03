''' <summary>
''' Pumps the window messages of the forms under test. A dialog that the code opens modally is
''' closed by a timer and its message kept, so that a test never waits on a person.
''' </summary>
Public Module Ui
    Public ReadOnly Dialogs As New List(Of String)

    Public Function RunUntil(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 60) As Boolean
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, AddressOf CloseDialogs
        closer.Start()
        Dim until As Date = Now.AddSeconds(seconds)
        Try
            Do Until done()
                If Now > until Then Return False
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            Return True
        Finally
            closer.Dispose()
        End Try
    End Function

    Private Sub CloseDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
            If form.Modal Then
                Dialogs.Add(If(TypeOf form Is MessageForm, DirectCast(form, MessageForm).Message, form.Text))
                form.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub
End Module
