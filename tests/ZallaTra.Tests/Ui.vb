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

    ''' <summary>
    ''' Shows the main window and pumps until its start-up has run: Timer2 is switched on when the
    ''' window is shown; its tick runs the start-up sequence, which hides the progress bar and
    ''' re-enables the window when it ends. False when that does not happen in time.
    ''' </summary>
    Public Function ShowAndStart(ByVal form As HomePageForm) As Boolean
        form.Show()
        Dim started As Boolean = False
        Return RunUntil(Function()
                            started = started OrElse form.Timer2.Enabled OrElse form.ProgressBar.Visible
                            Return started AndAlso Not form.Timer2.Enabled AndAlso form.Enabled AndAlso Not form.ProgressBar.Visible
                        End Function)
    End Function

    Private Sub CloseDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
            If form.Modal Then
                Dialogs.Add(Said(form))
                form.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ''' <summary>What a dialog says: the program's message, the text of Mono's message box, or else its title.</summary>
    Public Function Said(ByVal dialog As Form) As String
        If TypeOf dialog Is MessageForm Then Return DirectCast(dialog, MessageForm).Message
        Return If(CStr(dialog.GetType().GetField("msgbox_text", Hidden)?.GetValue(dialog)), dialog.Text)
    End Function

    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>A private field of one of Mono's classes: of type if given, else of the object's own class.</summary>
    Private Function Part(ByVal owner As Object, ByVal name As String, Optional ByVal type As Type = Nothing) As Object
        Return If(type, owner.GetType()).GetField(name, Hidden).GetValue(owner)
    End Function

    ''' <summary>
    ''' Runs a click and answers the modal dialogs it opens in turn: Answer may take a dialog
    ''' (returning True), a file dialog gets the next of Files, the shared DecisionForm is answered
    ''' Yes, and any other dialog is closed with what it says kept in Dialogs. A file dialog is
    ''' answered after the tick, as Mono runs no tick while one runs, so that a later tick answers
    ''' a message box its button opens.
    ''' </summary>
    Public Sub Press(ByVal click As Action, Optional ByVal files As String() = Nothing, Optional ByVal answer As Func(Of Form, Boolean) = Nothing)
        Dim names As New Queue(Of String)(If(files, {})), filling As Form = Nothing
        Using answering As New Timer With {.Interval = 50}
            AddHandler answering.Tick,
                Sub()
                    ' The dialog opened last is the one on top.
                    Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)
                    Dim owner As FileDialog = TryCast(dialog?.GetType().GetField("owner", Hidden)?.GetValue(dialog), FileDialog)
                    If dialog Is Nothing OrElse dialog Is filling OrElse (answer IsNot Nothing AndAlso answer(dialog)) Then
                    ElseIf owner IsNot Nothing AndAlso names.Count > 0 Then
                        filling = dialog
                        Dim name As String = names.Dequeue()
                        dialog.BeginInvoke(Sub()
                                               ' Mono checks that the folder shown exists (not the typed one's), so the file's folder is
                                               ' shown, once read: a read ending after the dialog closed would end the run.
                                               GetType(FileDialog).GetMethod("SetFileAndDirectory", Hidden).Invoke(owner, {name})
                                               DirectCast(Part(Part(Part(owner, "mwfFileView", GetType(FileDialog)), "vfs"), "worker"), Threading.Thread).Join()
                                               DirectCast(Part(owner, "openSaveButton", GetType(FileDialog)), Button).PerformClick()
                                               filling = Nothing
                                           End Sub)
                    ElseIf dialog Is Globals.DecisionForm Then
                        dialog.DialogResult = DialogResult.Yes
                    Else
                        Dialogs.Add(Said(dialog))
                        dialog.DialogResult = DialogResult.Cancel
                    End If
                End Sub
            answering.Start()
            click()
        End Using
    End Sub
End Module
