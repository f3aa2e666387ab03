Public Class StartupTests
    <Fact>
    Public Sub MainWindowStartupRunsOnAFreshDatabaseWithoutAnError()
        Using folder As New ProgramFolder
            Dialogs.Clear()
            Dim form As New HomePageForm
            form.Show()
            Dim started As Boolean = False
            ' Timer2 is switched on when the window is shown; its tick runs the start-up sequence,
            ' which hides the progress bar and re-enables the window when it ends.
            Dim finished As Boolean = RunUntil(Function()
                                                   started = started OrElse form.Timer2.Enabled OrElse form.ProgressBar.Visible
                                                   Return started AndAlso Not form.Timer2.Enabled AndAlso form.Enabled AndAlso Not form.ProgressBar.Visible
                                               End Function)
            form.Close()
            Assert.True(finished)
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub
End Class
