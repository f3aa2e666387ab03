' Edits a single stored IP address and port pair through MobileConfigBroker. On load it shows the
' stored record, or if there is none, the host's IPv4 address with port 1111. Save validates the
' fields and inserts the trimmed values. On success it caches them in m_MobileConfig and disables
' Save until a field changes. Defaults deletes the record keyed by the cached IP and refills the
' same defaults as load.
Imports System.Net

Public Class MobileConfigForm
    ''' <summary>
    ''' Holds the record last loaded or saved; Nothing means no stored record is known, so Defaults
    ''' skips the delete.
    ''' </summary>
    Private m_MobileConfig As MobileConfig = Nothing

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub MobileConfig_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Dim oMobileConfigBroker As New MobileConfigBroker()
        m_MobileConfig = oMobileConfigBroker.GetRecord()
        Dim strHostName As String = Dns.GetHostName()
        Dim oIPHostEntry As IPHostEntry = Dns.GetHostEntry(strHostName)

        If (m_MobileConfig Is Nothing) Then
            ' Each IPv4 match overwrites the previous one, so the last IPv4 address in the host
            ' list wins; with none, the box keeps its designer text.
            For i As Integer = 0 To oIPHostEntry.AddressList.Count - 1
                If oIPHostEntry.AddressList(i).AddressFamily = Sockets.AddressFamily.InterNetwork Then
                    IpAddressTextBox.Text = oIPHostEntry.AddressList(i).ToString()
                End If
            Next
            PortTextBox.Text = "1111"
        Else
            IpAddressTextBox.Text = m_MobileConfig.IpAddress
            PortTextBox.Text = m_MobileConfig.Port
        End If
    End Sub

    ''' <summary>
    ''' Both fields are checked without stopping early, so every invalid box is shaded pink and
    ''' every valid one is reset.
    ''' </summary>
    Private Function IsValid() As Boolean
        Dim bIsValid As Boolean = True

        If (IpAddressTextBox.Text = "") Then
            IpAddressTextBox.BackColor = Color.Pink
            bIsValid = False
        Else
            IpAddressTextBox.BackColor = Nothing
        End If

        If (Not IntRegex.IsMatch(PortTextBox.Text.Trim())) Then
            PortTextBox.BackColor = Color.Pink
            bIsValid = False
        Else
            PortTextBox.BackColor = Nothing
        End If

        Return bIsValid
    End Function

    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripButton.Click
        Dim oMobileConfigBroker As New MobileConfigBroker()
        Dim bIsSuccess As Boolean = False

        If IsValid() Then
            bIsSuccess = oMobileConfigBroker.InsertRecord(IpAddressTextBox.Text.Trim(), PortTextBox.Text.Trim())
            If bIsSuccess Then
                ' The cache is rebuilt only after a successful insert, so a later Defaults deletes
                ' the record just written.
                m_MobileConfig = New MobileConfig()
                m_MobileConfig.IpAddress = IpAddressTextBox.Text.Trim()
                m_MobileConfig.Port = PortTextBox.Text.Trim()
            End If

            If Not bIsSuccess Then
                MessageForm.Message = "There was an error saving the information."
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.ShowDialog(Me)
            Else
                ' Disabled Save marks the shown values as stored; any edit re-enables it through
                ' ConfigTextBox_TextChanged.
                SaveToolStripButton.Enabled = False
            End If
        Else
            MessageForm.Message = "There was an error with some of the required fields"
            MessageForm.Details = ""
            MessageForm.Icon = SystemIcons.Error
            MessageForm.ShowDialog(Me)
        End If
    End Sub

    Private Sub DefaultsToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DefaultsToolStripButton.Click

        Dim oMobileConfigBroker As New MobileConfigBroker()
        Dim strHostName As String = Dns.GetHostName()


        ' OrElse short-circuits: with no cached record nothing is deleted; otherwise defaults
        ' appear only if the delete reports success.
        If (m_MobileConfig Is Nothing OrElse oMobileConfigBroker.DeleteRecord(m_MobileConfig.IpAddress) = True) Then
            ' Clearing first leaves the box empty when the host has no IPv4 address.
            IpAddressTextBox.Text = ""
            Dim oIPHostEntry As IPHostEntry = Dns.GetHostEntry(strHostName)
            For i As Integer = 0 To oIPHostEntry.AddressList.Count - 1
                If oIPHostEntry.AddressList(i).AddressFamily = Sockets.AddressFamily.InterNetwork Then
                    IpAddressTextBox.Text = oIPHostEntry.AddressList(i).ToString()
                End If
            Next
            PortTextBox.Text = "1111"
        Else
            MessageForm.Message = "There was an error restoring the default values."
            MessageForm.Details = ""
            MessageForm.Icon = SystemIcons.Error
            MessageForm.ShowDialog(Me)
        End If
    End Sub

    Private Sub PortTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles PortTextBox.KeyPress
        ' Control characters such as Backspace pass; text assigned in code is not filtered here.
        If (Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If

    End Sub

    Private Sub ConfigTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles IpAddressTextBox.TextChanged, PortTextBox.TextChanged
        ' Also fires when Load or Defaults set the text, so those leave Save enabled.
        SaveToolStripButton.Enabled = True
    End Sub
End Class
