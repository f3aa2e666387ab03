''' <summary>
''' Shows the main window inside a ProgramFolder and checks that its start-up finishes in time,
''' opens no dialog and logs no error.
''' </summary>
Public Class StartupTests
    <Fact>
    Public Sub MainWindowStartupRunsOnAFreshDatabaseWithoutAnError()
        Using folder As New ProgramFolder
            ' Dialogs is shared module state, so earlier entries are cleared first.
            Dialogs.Clear()
            Dim form As New HomePageForm
            Dim finished As Boolean = ShowAndStart(form)
            form.Close()
            Assert.True(finished)
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub
End Class
