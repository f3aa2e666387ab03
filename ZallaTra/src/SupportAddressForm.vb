' Loads the single support address record through SupportAddressBroker, shows it for editing, and
' writes changes back only when the email passes validation. The record fetched on load is kept in
' m_SupportAddress; each successful save updates it, so the next save sends the stored email
' again. Phone numbers are stored as one semicolon-separated string and edited one per line, so
' the form converts between the two in both directions. The Save button is enabled by any edit and
' disabled again after load or a successful save.
Imports System.Text.RegularExpressions

Public Class SupportAddressForm
    ''' <summary>
    ''' Holds the last loaded or saved values. Its EmailAddress is passed to UpdateRecord as the
    ''' third argument.
    ''' </summary>
    Private m_SupportAddress As SupportAddress = Nothing

    Private Sub SupportAddressForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim me_SupportAddressBroker As New SupportAddressBroker

        m_SupportAddress = me_SupportAddressBroker.GetRecord

        EmailAddressTextBox.Text = m_SupportAddress.EmailAddress
        ' Each ";" becomes a line break, so "555-1234;555-9876" shows as two lines.
        PhoneNumberRichTextBox.Text = m_SupportAddress.PhoneNumber.Replace(";", vbCrLf)

        ' Filling the text boxes above fires TextChange, which enables Save. Disabling it here
        ' afterwards keeps Save off until the user edits something.
        SaveToolStripButton.Enabled = False
    End Sub

    Private Function IsValid() As Boolean
        Dim me_Regex As New Regex("^([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))([a-zA-Z]{2,}|[0-9]{1,3})(\]?)$")
        Dim Valid As Boolean = True
        Dim oldColor As System.Drawing.Color

        If EmailAddressTextBox.Text.Trim() <> "" Then
            If me_Regex.IsMatch(EmailAddressTextBox.Text.Trim()) = False Then
                EmailAddressTextBox.BackColor = Color.Pink
                Valid = False
            Else
                ' oldColor is never assigned, so it holds the default Color value. A previous pink
                ' highlight is therefore replaced with that value on a valid entry.
                EmailAddressTextBox.BackColor = oldColor
            End If
        Else
            EmailAddressTextBox.BackColor = Color.Pink
            Valid = False
        End If

        Return Valid
    End Function

    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Dim me_SupportAddressBroker As New SupportAddressBroker
        Dim Result As Boolean = False

        ' Trimming drops leading and trailing blank lines before Lines is joined. Because it
        ' changes Text, it also fires TextChange and re-enables Save.
        PhoneNumberRichTextBox.Text = PhoneNumberRichTextBox.Text.Trim()

        If IsValid() Then
            ' Validation covers only the email; the phone text is saved as entered.
            Result = me_SupportAddressBroker.UpdateRecord(EmailAddressTextBox.Text.Trim(), String.Join(";", PhoneNumberRichTextBox.Lines), m_SupportAddress.EmailAddress)

            If Result Then
                ' The in-memory record is updated only after a successful update, so a failed save
                ' leaves the previously stored email to be sent again.
                m_SupportAddress.EmailAddress = EmailAddressTextBox.Text.Trim()
                m_SupportAddress.PhoneNumber = String.Join(";", PhoneNumberRichTextBox.Lines)
                SaveToolStripButton.Enabled = False
            End If

            If Not Result Then
                Globals.MessageForm.Message = "There was an error saving the information."
                Globals.MessageForm.Details = ""
                Globals.MessageForm.Icon = System.Drawing.SystemIcons.Error
                Globals.MessageForm.ShowDialog(Me)
            Else
                SaveToolStripButton.Enabled = False
            End If

        Else
            Globals.MessageForm.Message = "There was an error with some of the required fields"
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = System.Drawing.SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both boxes, so any edit to either enables Save.
    ''' </summary>
    Private Sub TextChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmailAddressTextBox.TextChanged, PhoneNumberRichTextBox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub
End Class
