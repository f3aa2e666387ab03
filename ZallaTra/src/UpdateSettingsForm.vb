''' <summary>
''' Edits the single stored update base URL. Field initializers create a broker and read its record
''' when the form is constructed. Load fills the text box from the broker and disables Save; editing
''' the box enables Save again. Save rejects a blank value, inserts the record when none exists or
''' updates it otherwise, and disables Save again on success.
''' </summary>
Public Class UpdateSettingsForm

    Private m_Title As String = ""
    Private SoftwareUpdateBroker As New SoftwareUpdateBroker
    ''' <summary>
    ''' Evaluated at construction, before Load runs.
    ''' </summary>
    Private SoftwareUpdate As SoftwareUpdate = SoftwareUpdateBroker.GetRecord()

    Sub New(ByVal Title As String)
        InitializeComponent()
        Me.m_Title = Title

    End Sub
#Region "Event Handlers"

    Private Sub UpdateSettingsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' GetRecord is called again here. When it returns Nothing, the box keeps its designer
        ' text.
        If Not IsNothing(SoftwareUpdateBroker.GetRecord) Then
            Me.UpdateURLTextBox.Text = SoftwareUpdateBroker.GetRecord.UpdateURL
        End If

        ' Disabling must follow the fill, because setting Text raises TextChanged, which enables
        ' Save.
        Me.SaveToolStripButton.Enabled = False
    End Sub

    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Dim blnError As Boolean = False

        ' A box that is empty or holds only whitespace is rejected; other values are saved trimmed.
        If Me.UpdateURLTextBox.Text.Trim = String.Empty Then
            ' Pink marks the rejected field; a valid save restores white.
            Me.UpdateURLTextBox.BackColor = Color.Pink
            blnError = True
        Else
            Me.UpdateURLTextBox.BackColor = Color.White
        End If

        If Not blnError Then
            Dim blnSuccess As Boolean = False
            ' With no stored record the first save inserts one, and every later save updates it.
            If SoftwareUpdateBroker.GetRecordCount = 0 Then
                blnSuccess = SoftwareUpdateBroker.InsertRecord(Me.UpdateURLTextBox.Text.Trim)
            Else
                blnSuccess = SoftwareUpdateBroker.UpdateRecord(Me.UpdateURLTextBox.Text.Trim)
            End If

            If Not blnSuccess Then
                Globals.MessageForm.Message = "There was an error while saving the information"
                Globals.MessageForm.Details = ""
                Globals.MessageForm.Icon = System.Drawing.SystemIcons.Error
                Globals.MessageForm.ShowDialog(Me)
            Else
                ' Save stays disabled until the next edit raises TextChanged.
                SaveToolStripButton.Enabled = False
            End If

        Else
            Globals.MessageForm.Message = "There was an error with the required fields"
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = System.Drawing.SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)
        End If

    End Sub

    Private Sub UpdateURLTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateURLTextBox.TextChanged
        Me.SaveToolStripButton.Enabled = True
    End Sub

    Private Sub UsernameTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.SaveToolStripButton.Enabled = True
    End Sub

    Private Sub PasswordTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.SaveToolStripButton.Enabled = True
    End Sub

#End Region

End Class
