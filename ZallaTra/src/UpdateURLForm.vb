''' <summary>
''' Edits the upload (FTP) settings of the single config row: UploadURL, UploadUsername and
''' UploadPassword. Every other config field is written back unchanged.
''' </summary>
Public Class UpdateURLForm

    ''' <summary>
    ''' One broker serves both the Load and Save handlers. Each handler fetches its own copy of the
    ''' record rather than sharing one through a field.
    ''' </summary>
    Private ConfigBroker As New ConfigBroker

    Sub New(ByVal Title As String)
        InitializeComponent()
        Me.Text = Title
    End Sub

#Region "Event Handlers"

    Private Sub UpdateURLForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Config As Config = ConfigBroker.GetRecord
        Me.UploadURLTextBox.Text = Config.UploadURL
        Me.UsernameTextBox.Text = Config.UploadUsername
        Me.PasswordTextBox.Text = Config.UploadPassword

        ' Setting the text above fires TextChanged, so Save is disabled again afterwards.
        Me.SaveToolStripButton.Enabled = False
    End Sub

    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' Only the URL is required, and the username and password may be left empty. Trim makes a
        ' whitespace-only URL such as "   " count as empty, so it is refused here.
        If Me.UploadURLTextBox.Text.Trim = String.Empty Then
            Me.UploadURLTextBox.BackColor = Color.Pink
            Globals.MessageForm.Message = "There was an error with the required fields"
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = System.Drawing.SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)
            Exit Sub
        End If
        ' Turns the box white again after an earlier refused save coloured it pink.
        Me.UploadURLTextBox.BackColor = Color.White

        Dim blnSuccess As Boolean = False
        ' The record is read again at save time rather than reused from Load. The non-upload
        ' values passed below are therefore those stored when Save is clicked.
        Dim Config As Config = ConfigBroker.GetRecord
        With Config
            .UploadURL = Me.UploadURLTextBox.Text.Trim
            .UploadUsername = Me.UsernameTextBox.Text.Trim
            ' Unlike the URL and username, the password is not trimmed, so leading or trailing
            ' spaces stay part of it.
            .UploadPassword = Me.PasswordTextBox.Text
            ' The settings are kept as one record: insert when none exists yet, otherwise
            ' overwrite it.
            If ConfigBroker.GetRecordCount = 0 Then
                ' The arguments are positional. Their order must match the parameter lists of
                ' InsertRecord and UpdateRecord, or values land in the wrong columns.
                blnSuccess = ConfigBroker.InsertRecord(.BRAVETRAEmail, .HeadOfficeEmail, .SMTP, .ExportFrom, .ExportEmail, .UploadURL, .UploadUsername, .UploadPassword, .ExportsToHeadOffice, .SelectedDevice, .OutboundSSL, .Username, .Password, .OutboundPort, .FisheryManagerEmail, .UseOutlook, .UseThunderbird, .TrackByGuide, .TrackByLodge, .TrackByRoom, .TrackByClient, .RecordMammals, .CrestUserName, .CrestPassWord, .CrestPath, .LastSyncDate, .CRESTProgram)
            Else
                blnSuccess = ConfigBroker.UpdateRecord(.BRAVETRAEmail, .HeadOfficeEmail, .SMTP, .ExportFrom, .ExportEmail, .UploadURL, .UploadUsername, .UploadPassword, .ExportsToHeadOffice, .SelectedDevice, .OutboundSSL, .Username, .Password, .OutboundPort, .FisheryManagerEmail, .UseOutlook, .UseThunderbird, .TrackByGuide, .TrackByLodge, .TrackByRoom, .TrackByClient, .RecordMammals, .CrestUserName, .CrestPassWord, .CrestPath, .LastSyncDate, .CRESTProgram)
            End If
        End With

        ' After a failed save the Save button stays enabled, so the user can retry without editing
        ' anything.
        If Not blnSuccess Then
            Globals.MessageForm.Message = "There was an error while saving the information"
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = System.Drawing.SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)
        Else
            ' Save stays disabled until one of the three boxes changes again.
            SaveToolStripButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Any edit re-enables Save, even typing the stored value back unchanged.
    ''' </summary>
    Private Sub TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadURLTextBox.TextChanged, UsernameTextBox.TextChanged, PasswordTextBox.TextChanged
        Me.SaveToolStripButton.Enabled = True
    End Sub

#End Region

End Class
