''' <summary>
''' Lets the user pick a folder and downloads one update file into it from the stored update
''' address, showing progress, then closes the form. The file name passed to the constructor is used
''' twice: it is appended to the base URL read from the update record when the button is clicked,
''' and it names the local file. Load shows the availability label and description. The click hides
''' them and shows the download label instead. Failures are logged and reported through the shared
''' message form, and the Finally block always releases the streams and closes the form, even when
''' the folder dialog is cancelled.
''' </summary>
Public Class UpdateForm

    ''' <summary>
    ''' File name (BRAVETRA Rec ELog <version>.zip) that names both the remote file requested and
    ''' the local file written.
    ''' </summary>
    Private m_FileName As String
#Region "Ctor"
    ''' <summary>
    ''' The name must be set here, because the click handler builds both the request URL and the
    ''' local path from it.
    ''' </summary>
    Sub New(ByVal FileName As String)
        InitializeComponent()
        Me.m_FileName = FileName
    End Sub

#End Region
    Private UpdateBroker As New SoftwareUpdateBroker()
    ''' <summary>
    ''' Field initializers run when the form is constructed, so GetRecord is called at that point;
    ''' reading UpdateURL throws if it returns Nothing.
    ''' </summary>
    Private UpdateURL As String = UpdateBroker.GetRecord.UpdateURL

#Region "Event Handlers"
    Private Sub UpdateToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateToolStripButton.Click
        Dim objSoftwareUpdateBroker As New SoftwareUpdateBroker()
        Dim objSoftwareUpdate As SoftwareUpdate = objSoftwareUpdateBroker.GetRecord()

        Dim filereader As System.IO.StreamReader = Nothing
        Dim objRequest As Net.HttpWebRequest = Nothing
        Dim objReply As Net.HttpWebResponse = Nothing
        Dim objResponseStream As System.IO.Stream = Nothing
        Dim outFile As System.IO.StreamWriter = Nothing
        Dim downloadFile As System.IO.FileStream = Nothing



        Dim objVersionBroker As New VersionBroker()
        Dim objVersion As Version = objVersionBroker.GetRecord()

        ' Each Read call asks for at most bufferSize bytes and may return fewer.
        Dim bufferSize As Integer = 1024
        Dim buffer(bufferSize) As Byte

        Dim readCount As Integer = 0
        Dim contentLength As Int64 = 0

        ProgressBar.Visible = True
        Me.FolderBrowserDialog1.Description = "Select a folder for the download"
        Me.FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop
        Me.FolderBrowserDialog1.SelectedPath = My.Computer.FileSystem.SpecialDirectories.Desktop
        Try
            ' A cancelled dialog skips the download, but the Finally block still runs and closes
            ' the form.
            If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                DownloadLabel.Visible = True
                DownloadAvailableLabel.Visible = False
                DescriptionRichTextBox.Visible = False
                UpdateToolStripButton.Enabled = False
                ' The download runs on the UI thread, so Refresh paints the label changes before
                ' the blocking request starts.
                Me.Refresh()
                ' Request address is the stored base URL, a slash, then the file name.
                objRequest = Net.WebRequest.Create(objSoftwareUpdate.UpdateURL + "/" + m_FileName)
                objReply = objRequest.GetResponse()
                ' ContentLength is -1 when the server sends no length; the > 0 check below then
                ' leaves the bar alone until Finally sets it to 100.
                contentLength = objReply.ContentLength
                objResponseStream = objReply.GetResponseStream()
                filereader = New System.IO.StreamReader(objResponseStream)
                If Not IsNothing(filereader) Then
                    ' File.Create overwrites any existing file with the same name in the chosen
                    ' folder; the second argument is the FileStream buffer size.
                    downloadFile = System.IO.File.Create(FolderBrowserDialog1.SelectedPath + "\" + m_FileName, 2)
                    readCount = objResponseStream.Read(buffer, 0, bufferSize)
                    ' Read returns 0 only at the end of the response stream, which ends the loop.
                    While readCount > 0
                        downloadFile.Write(buffer, 0, readCount)
                        readCount = objResponseStream.Read(buffer, 0, bufferSize)
                        If contentLength > 0 Then
                            ' The percentage uses bytes written so far, for example 51200 of
                            ' 102400 gives 50. Math.Min keeps the value within the bar's 0 to 100
                            ' range.
                            Me.ProgressBar.Value = Math.Min(100, CInt((downloadFile.Length / contentLength) * 100))
                        End If
                    End While
                    objResponseStream.Flush()
                    downloadFile.Flush()
                End If
            End If
        Catch ex As Exception
            ' Any exception from the request, the response or the file write lands here, and only
            ' its message is logged.
            LogManager.LogException(ex.Message)
            Globals.MessageForm.Message = "Error downloading the update"
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = System.Drawing.SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)
        Finally
            ' Each close is null-guarded because an exception or a cancel can leave any of these
            ' objects uncreated.
            If Not IsNothing(objResponseStream) Then
                objResponseStream.Close()
            End If
            If Not IsNothing(outFile) Then
                outFile.Close()
            End If
            If Not IsNothing(downloadFile) Then
                downloadFile.Close()
            End If
            If Not IsNothing(objReply) Then
                objReply.Close()
            End If
            If Not IsNothing(filereader) Then
                filereader.Close()
            End If
            objResponseStream = Nothing
            outFile = Nothing
            downloadFile = Nothing
            filereader = Nothing
            objRequest = Nothing
            objReply = Nothing
            ' Filling the bar and sleeping one second freezes the UI briefly, and the form then
            ' closes whatever the outcome.
            Me.ProgressBar.Value = 100
            System.Threading.Thread.Sleep(1000)
            Me.ProgressBar.Visible = False
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Puts the controls in their pre-download state: the availability text is shown and the
    ''' download label is hidden.
    ''' </summary>
    Private Sub UpdateForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.DownloadLabel.Visible = False
        Me.DownloadAvailableLabel.Visible = True
        Me.DescriptionRichTextBox.Visible = True
    End Sub
#End Region
End Class
