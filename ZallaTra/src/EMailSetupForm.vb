''' <summary>
''' Edits the email settings of the single config row. Every config field this form does not
''' show is written back unchanged.
''' </summary>
Public Class EMailSetupForm

    ''' <summary>
    ''' One broker instance is shared by load and save. Each GetRecord call reads the stored config
    ''' again, so a save starts from the stored row rather than from the copy read at load.
    ''' </summary>
    Private ConfigBroker As New ConfigBroker

    ''' <summary>
    ''' InitializeComponent has to run first so the designer controls exist before the caption is
    ''' set and before Load fills them.
    ''' </summary>
    Sub New(ByVal Title As String)
        InitializeComponent()
        Me.Text = Title
    End Sub

#Region "Event Handlers"

    Private Sub EMailSetupForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Config As Config = ConfigBroker.GetRecord
        With Config
            BRAVETRAEmailTextBox.Text = .BRAVETRAEmail
            HeadOfficeEmailTextBox.Text = .HeadOfficeEmail
            FisheryManagerEmailTextBox.Text = .FisheryManagerEmail
            SMTPTextBox.Text = .SMTP
            ExportFromTextBox.Text = .ExportFrom
            ExportEmailTextBox.Text = .ExportEmail
            UsernameTextBox.Text = .Username
            PasswordTextBox.Text = .Password
            ' -9999 is the broker's "no port set" value; it is shown as an empty box.
            OutboundPortTextBox.Text = If(.OutboundPort = NullInt, "", .OutboundPort.ToString)
            OutboundSSLCheckBox.Checked = .OutboundSSL
            UseOutlookCheckBox.Checked = .UseOutlook
            UseThunderbirdCheckBox.Checked = .UseThunderbird
        End With

        ' Setting the values above fires the change handlers, so Save is disabled again afterwards.
        SaveToolStripButton.Enabled = False
    End Sub

    ''' <summary>
    ''' Validation runs before anything is read or written. A field that fails turns pink and a
    ''' field that passes is reset to white, so marks from an earlier failed attempt clear once the
    ''' field is corrected.
    ''' </summary>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Dim blnError As Boolean = False

        ' The SMTP server is needed unless mail goes through Outlook or Thunderbird.
        If SMTPTextBox.Text.Trim = "" AndAlso Not UseOutlookCheckBox.Checked AndAlso Not UseThunderbirdCheckBox.Checked Then
            SMTPTextBox.BackColor = Color.Pink
            blnError = True
        Else
            SMTPTextBox.BackColor = Color.White
        End If

        ' An empty port is allowed and saved as "no port set".
        If Not Globals.IntRegex.IsMatch(OutboundPortTextBox.Text.Trim) Then
            OutboundPortTextBox.BackColor = Color.Pink
            blnError = True
        Else
            OutboundPortTextBox.BackColor = Color.White
        End If

        ' Any error stops here, before the config is read, so nothing is written and Save stays
        ' enabled for another try.
        If blnError Then
            Globals.MessageForm.Message = "There was an error with the required fields"
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = System.Drawing.SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)
            Exit Sub
        End If

        Dim blnSuccess As Boolean = False
        ' Reading the record again here supplies the current stored values for the upload,
        ' tracking, Crest and sync fields passed through to the insert or update below.
        Dim Config As Config = ConfigBroker.GetRecord
        With Config
            .BRAVETRAEmail = BRAVETRAEmailTextBox.Text.Trim
            .HeadOfficeEmail = HeadOfficeEmailTextBox.Text.Trim
            .FisheryManagerEmail = FisheryManagerEmailTextBox.Text.Trim
            .SMTP = SMTPTextBox.Text.Trim
            .ExportFrom = ExportFromTextBox.Text.Trim
            .ExportEmail = ExportEmailTextBox.Text.Trim
            .Username = UsernameTextBox.Text.Trim
            ' The password is kept exactly as typed, while the other text fields are trimmed, so
            ' leading or trailing spaces survive.
            .Password = PasswordTextBox.Text
            ' The trimmed text has already passed IntRegex above, so " 587 " is stored as 587, and
            ' a blank box becomes NullInt.
            .OutboundPort = If(OutboundPortTextBox.Text.Trim = "", NullInt, CInt(OutboundPortTextBox.Text.Trim))
            .OutboundSSL = OutboundSSLCheckBox.Checked
            .UseOutlook = UseOutlookCheckBox.Checked
            .UseThunderbird = UseThunderbirdCheckBox.Checked
            ' The settings are kept as one record: insert when none exists yet, otherwise
            ' overwrite it.
            If ConfigBroker.GetRecordCount = 0 Then
                ' Insert and update take the same arguments in the same order, so a change to the
                ' config columns has to be made in both calls.
                blnSuccess = ConfigBroker.InsertRecord(.BRAVETRAEmail, .HeadOfficeEmail, .SMTP, .ExportFrom, .ExportEmail, .UploadURL, .UploadUsername, .UploadPassword, .ExportsToHeadOffice, .SelectedDevice, .OutboundSSL, .Username, .Password, .OutboundPort, .FisheryManagerEmail, .UseOutlook, .UseThunderbird, .TrackByGuide, .TrackByLodge, .TrackByRoom, .TrackByClient, .RecordMammals, .CrestUserName, .CrestPassWord, .CrestPath, .LastSyncDate, .CRESTProgram)
            Else
                blnSuccess = ConfigBroker.UpdateRecord(.BRAVETRAEmail, .HeadOfficeEmail, .SMTP, .ExportFrom, .ExportEmail, .UploadURL, .UploadUsername, .UploadPassword, .ExportsToHeadOffice, .SelectedDevice, .OutboundSSL, .Username, .Password, .OutboundPort, .FisheryManagerEmail, .UseOutlook, .UseThunderbird, .TrackByGuide, .TrackByLodge, .TrackByRoom, .TrackByClient, .RecordMammals, .CrestUserName, .CrestPassWord, .CrestPath, .LastSyncDate, .CRESTProgram)
            End If
        End With

        ' After a failure Save stays enabled so the user can retry. After a success it stays
        ' disabled until a shown field changes again.
        If Not blnSuccess Then
            Globals.MessageForm.Message = "There was an error while saving the information"
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = System.Drawing.SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)
        Else
            SaveToolStripButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This is the only place Save is enabled, so a field added to the form needs its change event
    ''' listed here or edits to it will not enable saving.
    ''' </summary>
    Private Sub Setting_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BRAVETRAEmailTextBox.TextChanged, HeadOfficeEmailTextBox.TextChanged, FisheryManagerEmailTextBox.TextChanged, SMTPTextBox.TextChanged, ExportFromTextBox.TextChanged, ExportEmailTextBox.TextChanged, UsernameTextBox.TextChanged, PasswordTextBox.TextChanged, OutboundPortTextBox.TextChanged, OutboundSSLCheckBox.CheckedChanged, UseOutlookCheckBox.CheckedChanged, UseThunderbirdCheckBox.CheckedChanged
        SaveToolStripButton.Enabled = True
    End Sub

#End Region

End Class
