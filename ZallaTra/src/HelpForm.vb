' Shows support contact numbers and a support request form, enabling the form only when some mail
' route is configured, then validates and sends the request. The load handler reads the stored
' config and support address record to fill in the text and to decide whether the fields are
' editable. The send handler checks every field, marking failures, builds a message addressed to
' the stored support email, and sends it through a desktop mail client or SMTP, chosen by the same
' config flags. Error text passed to the second constructor pre-fills the comments box.
Imports System.Text.RegularExpressions

Public Class HelpForm

    ''' <summary>
    ''' Set only by the second constructor; when it is empty, the comments box starts blank on load.
    ''' </summary>
    Private m_ErrorMessage As String = ""

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Sub New(ErrorMessage As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_ErrorMessage = ErrorMessage

    End Sub

    Private Sub HelpForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ConfigBroker As New ConfigBroker
        Dim Config As Config = ConfigBroker.GetRecord
        Dim SupportAddy As SupportAddress
        Dim SupportAddyBroker As New SupportAddressBroker
        SupportAddy = SupportAddyBroker.GetRecord

        ' Phone numbers are stored as one string separated by semicolons; replacing each separator
        ' with a line break puts one number per line, so "A;B" shows A and B on separate lines.
        RichTextBox1.Text = "If you do not have access to the internet you can still get ahold of our support team by calling either of the following numbers: " & vbCrLf & vbCrLf & SupportAddy.PhoneNumber.Replace(";", vbCrLf)

        ' Any one mail route is enough: a non-empty SMTP setting or either client flag. With none
        ' of them, every input and the send button are disabled, so no request can be submitted.
        If (Config.SMTP <> "" And Not IsNothing(Config.SMTP)) OrElse Config.UseOutlook OrElse Config.UseThunderbird Then
            If m_ErrorMessage <> "" Then
                CommentsTextBox.Text = m_ErrorMessage
            Else
                CommentsTextBox.Text = ""
            End If
            ' Sender email and name default to the export settings, so the user need not retype
            ' them.
            EmailTextBox.Text = Config.ExportEmail
            PhoneTextBox.Text = ""
            NameTextBox.Text = Config.ExportFrom
            EmailTextBox.Enabled = True
            PhoneTextBox.Enabled = True
            NameTextBox.Enabled = True
            CommentsTextBox.Enabled = True
            SendRequestToolStripButton.Enabled = True
            EmailGroupBox.Text = "Support Request Information"
        Else
            EmailTextBox.Text = ""
            PhoneTextBox.Text = ""
            NameTextBox.Text = ""
            CommentsTextBox.Text = ""
            EmailTextBox.Enabled = False
            PhoneTextBox.Enabled = False
            NameTextBox.Enabled = False
            CommentsTextBox.Enabled = False
            SendRequestToolStripButton.Enabled = False
            EmailGroupBox.Text = "Support Request Information (Please Configure The Email Settings)"
        End If

    End Sub

    Private Sub SendRequestToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendRequestToolStripButton.Click

        Dim EmailRegex As New Regex("^([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))([a-zA-Z]{2,}|[0-9]{1,3})(\]?)$")
        Dim PhoneRegex As New Regex("^\(\d\d\d\) \d\d\d\-\d\d\d\d$")
        ' Matches a phone entry whose digit positions hold only whitespace, so an untouched phone
        ' field counts as blank rather than invalid.
        Dim BlankPhoneRegex As New Regex("^\(\s\s\s\)\s\s\s\s-$")
        ' Every check runs even after one fails, so all bad fields turn pink in one pass. Fields
        ' that pass are reset to white, which clears highlights left by an earlier click.
        Dim ErrorFound As Boolean = False

        'Make sure the user has Supplied a name
        If NameTextBox.Text.Trim = String.Empty Then
            NameTextBox.BackColor = Color.Pink
            ErrorFound = True
        Else
            NameTextBox.BackColor = Color.White
        End If

        'Make sure the user has supplied a message
        If CommentsTextBox.Text.Trim = String.Empty Then
            CommentsTextBox.BackColor = Color.Pink
            ErrorFound = True
        Else
            CommentsTextBox.BackColor = Color.White
        End If

        'Make sure the email address is semi accurate
        If EmailTextBox.Text.Trim <> "" Then
            If Not EmailRegex.IsMatch(EmailTextBox.Text.Trim) Then
                EmailTextBox.BackColor = Color.Pink
                ErrorFound = True
            Else
                EmailTextBox.BackColor = Color.White
            End If
        Else
            ' An empty email also fails; unlike the phone, the address is required.
            EmailTextBox.BackColor = Color.Pink
            ErrorFound = True
        End If

        ' The phone passes if it is a full "(ddd) ddd-dddd" number, such as "(555) 123-4567", or
        ' if it is blank; any partial entry fails.
        If Not PhoneRegex.IsMatch(PhoneTextBox.Text) And Not BlankPhoneRegex.IsMatch(PhoneTextBox.Text) Then
            PhoneTextBox.BackColor = Color.Pink
            ErrorFound = True
        Else
            PhoneTextBox.BackColor = Color.White
        End If

        If ErrorFound = False Then
            'OK to Send the comment
            Dim Message As New Message
            Dim Communicator As New Communicate
            Dim ConfigBroker As New ConfigBroker

            Message.Subject = "BRAVETRA Rec ELog Support Request"

            Dim EmailBroker As New SupportAddressBroker
            Dim EmailAddy As SupportAddress = EmailBroker.GetRecord
            Message.MessageToEMailAddress = EmailAddy.EmailAddress

            Message.MessageFrom = NameTextBox.Text.Trim
            Message.MessageFromEMailAddress = EmailTextBox.Text.Trim
            Message.Message = CommentsTextBox.Text.Trim
            ' Only a filled-in phone number is appended to the body, after a blank line.
            If Not BlankPhoneRegex.IsMatch(PhoneTextBox.Text) Then
                Message.Message += vbCrLf & vbCrLf & "Contact number: " & PhoneTextBox.Text.Trim
            End If

            Dim Sent As Boolean = False

            Dim StoredConfig As Config = ConfigBroker.GetRecord
            Dim EmailManager As New EmailManager
            ' The UseOutlook route also requires the client to be installed. Otherwise the
            ' UseThunderbird flag is tried, and with neither flag the message goes out through
            ' SMTP using the stored server setting.
            If StoredConfig.UseOutlook AndAlso EmailManager.OutlookInstalled = True Then
                Sent = EmailManager.CreateEmail(Message, StoredConfig.UseThunderbird)
            ElseIf StoredConfig.UseThunderbird Then
                Sent = EmailManager.CreateEmail(Message, StoredConfig.UseThunderbird)
            Else
                Sent = Communicator.SendStandardMessage(ConfigBroker.GetRecord.SMTP, Message)
            End If

            ' Closing only on success keeps the form and its entries open after a failed send, so
            ' the user can retry.
            If Sent = True Then
                Close()
            Else
                MessageForm.Message = "There was an error sending the support request"
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.ShowDialog(Me)
            End If
        Else
            ' Reached when any field check failed; the pink fields show which ones.
            MessageForm.Message = "There was an error with some of the required fields"
            MessageForm.Details = ""
            MessageForm.Icon = SystemIcons.Error
            MessageForm.ShowDialog(Me)
        End If

    End Sub

End Class
