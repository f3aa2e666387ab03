' Runs CRESTManager.SyncDatabase on a BackgroundWorker as soon as the form loads and reports the
' outcome in place of the progress bar. Closing the form or pressing Cancel both request worker
' cancellation and set CancelCrest on the manager once it exists. The toolbar button's caption
' records whether the sync has finished.
Imports System.ComponentModel

Public Class SyncCRESTForm
    ''' <summary>
    ''' Created inside DoWork, so it stays Nothing until the worker thread starts. This is why both
    ''' cancel paths check it first.
    ''' </summary>
    Private CM As CRESTManager = Nothing

    Public Sub New()
        InitializeComponent()

        ' Turns off the visible property of the label.
        StatusLabel.Visible = False
    End Sub

    Private Sub SyncCRESTForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SyncBackgroundWorker.CancelAsync()
        If Not CM Is Nothing Then
            CM.CancelCrest = True
        End If
    End Sub

    Private Sub SyncCRESTForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            SyncBackgroundWorker.RunWorkerAsync()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SyncBackgroundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles SyncBackgroundWorker.DoWork
        CM = New CRESTManager(SyncCRESTProgressBar, ProgressStatusLabel)
        ' A Nothing result counts as success in RunWorkerCompleted. Only an explicit False or a
        ' thrown error counts as failure.
        e.Result = CM.SyncDatabase()
    End Sub

    Private Sub SyncBackgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles SyncBackgroundWorker.RunWorkerCompleted
        ' Places the status label where the progress bar sits, since the bar is hidden below.
        StatusLabel.Location = New Point(SyncCRESTProgressBar.Location.X, SyncCRESTProgressBar.Location.Y)

        ' Checks to make sure that everything worked for the sync.
        If e.Error Is Nothing AndAlso (e.Result Is Nothing OrElse CBool(e.Result)) Then
            StatusLabel.Text = "Data has been successfully synced with KREST"
        Else
            StatusLabel.Text = "There was an error syncing with KREST"

            If CM.ErrorMessage <> "" Then
                Globals.MessageForm.Message = CM.ErrorMessage
                Globals.MessageForm.Details = ""
                Globals.MessageForm.Icon = System.Drawing.SystemIcons.Information
                Globals.MessageForm.Text = ""
                Globals.MessageForm.ShowDialog(Me)
            End If
        End If

        SyncCRESTProgressBar.Visible = False
        StatusLabel.Visible = True
        ' Changing the caption to "Close" makes CancelButton_Click close the form without trying
        ' to cancel.
        CancelToolStripButton.Text = "Close"
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelToolStripButton.Click
        If CancelToolStripButton.Text <> "Close" Then
            SyncBackgroundWorker.CancelAsync()
            If Not CM Is Nothing Then
                CM.CancelCrest = True
            End If
            Me.Close()
        Else
            Me.Close()
        End If
    End Sub
End Class
