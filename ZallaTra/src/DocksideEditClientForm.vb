''' <summary>
''' Edits one Client passed in by the caller. On load the boxes are cleared and filled from that
''' client, and OK starts disabled; any later edit enables it. OK runs SaveForm, which checks the
''' fields with IsValid and sends the trimmed text, plus the client's other values unchanged, to
''' ClientBroker.UpdateRecord. Only when that returns True are the new values copied back into the
''' same Client object and the dialog closed with OK. Any failure shows MessageForm and leaves the
''' dialog open.
''' </summary>
Public Class DocksideEditClientForm
    Dim m_Client As Client = Nothing
    Public Sub New(Client As Client)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Client = Client

    End Sub
    ''' <summary>
    ''' Checks every field instead of stopping at the first bad one, so each bad box turns pink and
    ''' each good box goes back to white. Lengths are measured after trimming, so "  Bob  " counts
    ''' as 3 characters.
    ''' </summary>
    Private Function IsValid() As Boolean
        Dim RetVal As Boolean = True
        ' A first name is required and may be at most 32 characters, so a blank or 33-character
        ' name fails.
        If FirstNameTextbox.Text.Trim = "" Or FirstNameTextbox.Text.Trim.Length > 32 Then
            FirstNameTextbox.BackColor = Color.Pink
            RetVal = False
        Else
            FirstNameTextbox.BackColor = Color.White
        End If

        'note that we let the user leave the last name blank.
        If LastNameTextbox.Text.Trim.Length > 32 Then
            LastNameTextbox.BackColor = Color.Pink
            RetVal = False
        Else
            LastNameTextbox.BackColor = Color.White
        End If
     
        ' The tag number is required and limited to 8 characters, so "ABC123456" (9 characters)
        ' fails.
        If TagNumberTextbox.Text.Trim = "" Or TagNumberTextbox.Text.Trim.Length > 8 Then
            TagNumberTextbox.BackColor = Color.Pink
            RetVal = False
        Else
            TagNumberTextbox.BackColor = Color.White
        End If
  
        ' The licence number may be blank and is only length-checked.
        If LicenceNumberTextbox.Text.Trim.Length > 32 Then
            LicenceNumberTextbox.BackColor = Color.Pink
            RetVal = False
        Else
            LicenceNumberTextbox.BackColor = Color.White
        End If
        Return RetVal
    End Function
    ''' <summary>
    ''' Returns True only when validation and the update both succeed. Start date, end date, ID,
    ''' group name and trip name go to the broker straight from m_Client.
    ''' </summary>
    Public Function SaveForm() As Boolean
        Dim RetVal As Boolean = False
        If IsValid() Then
            Dim ClientBroker As ClientBroker = New ClientBroker()
            RetVal = ClientBroker.UpdateRecord(FirstNameTextbox.Text.Trim, LastNameTextbox.Text.Trim, TagNumberTextbox.Text.Trim, m_Client.StartDate, m_Client.EndDate, m_Client.ClientID, m_Client.GroupName, LicenceNumberTextbox.Text.Trim, m_Client.TripName)
            ' m_Client is written only after a successful update, so a failed save leaves the
            ' caller's object as it was.
            If RetVal Then
                m_Client.FirstName = FirstNameTextbox.Text.Trim
                m_Client.LastName = LastNameTextbox.Text.Trim
                m_Client.TagNumber = TagNumberTextbox.Text.Trim
                m_Client.LicenseNumber = LicenceNumberTextbox.Text.Trim
            Else
                MessageForm.Message = "There was an error saving the information."
                ' Details is reset each time so no text set earlier on MessageForm is shown.
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.ShowDialog(Me)
            End If
        Else
            MessageForm.Message = "There is an error with the required fields."
            MessageForm.Details = ""
            MessageForm.Icon = SystemIcons.Error
            MessageForm.ShowDialog(Me)
        End If
        Return RetVal
    End Function
    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        ' When the save fails the dialog stays open so the user can correct the fields.
        If SaveForm() Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub Form_TextChanged(sender As Object, e As EventArgs) Handles TagNumberTextbox.TextChanged, LicenceNumberTextbox.TextChanged, LastNameTextbox.TextChanged, FirstNameTextbox.TextChanged
        OKButton.Enabled = True
    End Sub
    Private Sub ClearForm()
        FirstNameTextbox.Text = ""
        LastNameTextbox.Text = ""
        LicenceNumberTextbox.Text = ""
        TagNumberTextbox.Text = ""
    End Sub
    Private Sub LoadForm(Client As Client)
        FirstNameTextbox.Text = Client.FirstName
        LastNameTextbox.Text = Client.LastName
        LicenceNumberTextbox.Text = Client.LicenseNumber
        TagNumberTextbox.Text = Client.TagNumber
    End Sub

    ''' <summary>
    ''' LoadForm sets the Text of each box, which raises TextChanged and enables OK, so disabling OK
    ''' must come last.
    ''' </summary>
    Private Sub DocksideEditClientForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ClearForm()
        LoadForm(m_Client)
        OKButton.Enabled = False
    End Sub
End Class
