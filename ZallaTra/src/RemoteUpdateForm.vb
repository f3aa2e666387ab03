' Lets the user pick a database script file, reads its whole text and hands it to
' RemoteUpdateBroker.ManageUpgrade, while a ten-step progress bar runs and the form is disabled.
' The path box is checked first: an empty path turns it pink and shows an error through the shared
' Globals.MessageForm instead of running anything. On success the form returns DialogResult.Yes
' and closes. On failure or an exception it hides the bar and is enabled again.
Imports System.IO

Public Class RemoteUpdateForm
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Private Sub Browse_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Browse_btn.Click
        'Reset the file name value
        Me.OpenFileDialog1.FileName = ""

        ' Only an OK result changes the path box, so cancelling keeps any earlier choice.
        If Me.OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Me.DatabaseScript_TextBox.Text = Me.OpenFileDialog1.FileName
        End If
    End Sub
    Private Sub ApplyUpdateToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyUpdateToolStripButton.Click
        Dim EntryError As Boolean = False
        Dim UpgradeBrokerObj As New RemoteUpdateBroker()
        Dim SuccessfulUpgrade As Boolean = False 'Flag

        If Me.DatabaseScript_TextBox.Text = "" Then
            Me.DatabaseScript_TextBox.BackColor = Color.Pink
            EntryError = True
        Else
            ' Resets the box to its default color, clearing a pink mark left by an earlier empty
            ' attempt.
            Me.DatabaseScript_TextBox.BackColor = Nothing
        End If

        If Not EntryError Then

            Try
                'Disable the form
                Me.Enabled = False

                'Init the progressbar
                ProgressBar.Value = 0
                ProgressBar.Maximum = 10
                ProgressBar.BringToFront()
                ProgressBar.Visible = True
                ' The handler runs on the UI thread, so this repaint is what makes the disabled
                ' form and the visible bar appear before the sleeps and the file read.
                Me.Refresh()
                ProgressBar.Value = 1

                ' These short sleeps only pace the bar's steps; no work is done during them.
                System.Threading.Thread.Sleep(30)
                System.Threading.Thread.Sleep(30)
                ProgressBar.Value = 2

                System.Threading.Thread.Sleep(30)
                System.Threading.Thread.Sleep(30)
                ProgressBar.Value = 3

                System.Threading.Thread.Sleep(30)
                System.Threading.Thread.Sleep(30)
                System.Threading.Thread.Sleep(30)
                ProgressBar.Value = 4

                System.Threading.Thread.Sleep(30)
                ' Reads the file at the trimmed path as text. A missing or unreadable file throws
                ' here and lands in the Catch, so ManageUpgrade is never called and the success
                ' flag stays False.
                Dim r As StreamReader = New StreamReader(Me.DatabaseScript_TextBox.Text.Trim)
                Dim update As String = r.ReadToEnd
                r.Close()


                ProgressBar.Value = 5

                System.Threading.Thread.Sleep(30)
                System.Threading.Thread.Sleep(30)
                ProgressBar.Value = 6

                System.Threading.Thread.Sleep(30)
                System.Threading.Thread.Sleep(30)
                System.Threading.Thread.Sleep(30)
                'Perform the upgrade
                SuccessfulUpgrade = UpgradeBrokerObj.ManageUpgrade(update)

            Catch ex As Exception
                ' Details carries the full exception text, while the log gets only the message.
                Globals.MessageForm.Message = "The database update failed."
                Globals.MessageForm.Details = ex.ToString
                Globals.MessageForm.Icon = SystemIcons.Error
                Globals.MessageForm.ShowDialog(Me)

                LogManager.LogException(ex.Message)
            Finally
                Me.Refresh()
                ' Adjust the progressbar
                For i As Integer = ProgressBar.Value + 1 To ProgressBar.Maximum
                    ProgressBar.Value = i
                    System.Threading.Thread.Sleep(30)
                    System.Threading.Thread.Sleep(30)
                Next

                ' A False result from ManageUpgrade without an exception shows no message; the
                ' form just becomes usable again.
                If SuccessfulUpgrade = True Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.Yes
                    Me.Close()
                Else
                    ProgressBar.Visible = False
                    'Enable the form
                    Me.Enabled = True
                End If

            End Try
        Else
            'Raise the error message
            Globals.MessageForm.Message = "There was an error with the required fields."
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)
        End If

    End Sub

End Class
