' Loads the single stored lodge record into the form, validates the party and phone fields, and
' saves the form back through LodgeBroker. Load fills the party and program lists before restoring
' the first record's values. SaveLodge calls IsValid and then inserts or updates the record. The
' save button turns the outcome into a message shown on SuccessPanel.
Imports System.Text.RegularExpressions

Public Class LodgeControl
    Private m_ErrorMessage As String = ""
    Private m_SuccessMessage As String = ""
    ''' <summary>
    ''' Matches a phone entry holding only "(   )    -", with spaces where the digits go; SaveLodge
    ''' stores such an entry as an empty string.
    ''' </summary>
    Private BlankPhoneRegex As New Regex("^\(\s\s\s\)\s\s\s\s-$")

    Public Sub New()
        InitializeComponent()
        ' Program selection stays hidden from the start, so the program comes from
        ' PopulatePrograms or from the stored record.
        ProgramCombobox.Visible = False
        ProgramLabel.Visible = False
    End Sub

    Private Sub LodgeControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim LodgeBroker As New LodgeBroker, LodgeRecords As List(Of Lodge) = LodgeBroker.GetRecords()
        PopulateParties()
        PopulatePrograms()
        If LodgeRecords.Count > 0 Then
            ' Without a party code the lodge was saved from typed text, so its name goes back into
            ' the editable text rather than the selection.
            If LodgeRecords(0).PartyCode = "" Then
                PartyComboBox.Text = LodgeRecords(0).LodgeName
            Else
                PartyComboBox.SelectedItem = LodgeRecords(0).PartyCode
            End If
            ContactNameTextBox.Text = LodgeRecords(0).ContactName
            PhoneTextBox.Text = LodgeRecords(0).ContactPhone
            CommentsTextBox.Text = LodgeRecords(0).Comments

            ProgramCombobox.SelectedItem = LodgeRecords(0).ProgramCode
            ' Hidden again after the restore, so loading a record never shows the program
            ' controls.
            ProgramCombobox.Visible = False
            ProgramLabel.Visible = False
        End If
    End Sub

    Private Sub PopulateParties()
        Dim partyBroker As New PartyBroker, parties As List(Of Party) = partyBroker.GetRecords()
        PartyComboBox.Items.AddRange(parties.ToArray)
    End Sub

    Private Sub PopulatePrograms()
        Dim programsBroker As New ProgramsBroker, programsList As List(Of Programs) = programsBroker.GetRecords(False)
        ProgramCombobox.Items.Clear()
        ProgramCombobox.Items.AddRange(programsList.ToArray)
        ' The box is hidden, so a lodge takes the first program unless Load restores its own.
        If ProgramCombobox.Items.Count > 0 Then ProgramCombobox.SelectedIndex = 0
    End Sub

    Public Function SaveLodge() As Boolean
        If IsValid() Then
            Dim isSuccess As Boolean = False, lodgeBroker As New LodgeBroker, lodgeList As List(Of Lodge) = lodgeBroker.GetRecords()
            'Final Scrub of the phone number
            Dim contactPhone As String = ""
            If Not BlankPhoneRegex.IsMatch(PhoneTextBox.Text) Then
                contactPhone = PhoneTextBox.Text.Trim
            End If
            Dim lodgeName As String = "", partycode As String = ""
            ' A party counts only if the text still matches its name after trimming and ignoring
            ' case; " smith lodge " matches a party named "Smith Lodge", so that party's name and
            ' code are saved.
            If PartyComboBox.SelectedItem IsNot Nothing AndAlso PartyComboBox.Text.ToLower.Trim = CType(PartyComboBox.SelectedItem, Party).Name.ToLower.Trim Then
                lodgeName = CType(PartyComboBox.SelectedItem, Party).Name
                partycode = CType(PartyComboBox.SelectedItem, Party).Code
            Else
                ' Free text is saved as the name with an empty party code, which Load later shows
                ' as text again.
                lodgeName = PartyComboBox.Text
            End If
            Dim programCode As String = ""
            If ProgramCombobox.SelectedItem IsNot Nothing Then
                programCode = CType(ProgramCombobox.SelectedItem, Programs).Code
            End If
            ' Only the first record is ever used: the first save creates it with a new GUID key,
            ' and later saves update it by that key, passing its old name too.
            If lodgeList.Count = 0 Then
                isSuccess = lodgeBroker.InsertRecord(lodgeName, ContactNameTextBox.Text.Trim, contactPhone, System.Guid.NewGuid.ToString, CommentsTextBox.Text.Trim, partycode, programCode)
            Else
                isSuccess = lodgeBroker.UpdateRecord(lodgeName, ContactNameTextBox.Text.Trim, contactPhone, lodgeList(0).UniqueKey, CommentsTextBox.Text.Trim, partycode, programCode, lodgeList(0).LodgeName)
            End If

            If Not isSuccess Then
                m_ErrorMessage = "There was an error while saving the lodge"
                Return False
            Else
                ' Globals.Program is set only after a successful write.
                Globals.Program = programCode
                m_SuccessMessage = "The information has been saved"
                Return True
            End If
        Else
            ' This path returns nothing explicitly, so the function returns the Boolean default,
            ' False.
            m_ErrorMessage = "There was an error with some of the required fields"
        End If

    End Function

    Public Function IsValid() As Boolean
        ' Blank input must match the same space-filled form as BlankPhoneRegex, and a full number
        ' must look exactly like "(555) 123-4567".
        Dim valid As Boolean = True, phonePattern As Regex = New Regex("^\(\d\d\d\) \d\d\d\-\d\d\d\d$"), blankphonePattern As Regex = New Regex("^\(\s\s\s\)\s\s\s\s-$")
        ' not valid if the lodgeName is not provided
        If PartyComboBox.SelectedItem Is Nothing AndAlso PartyComboBox.Text = "" Then
            PartyComboBox.BackColor = Color.Pink
            valid = False
        Else
            Dim defaultColor As Color
            ' An unset Color removes the pink highlight instead of choosing a fixed color.
            PartyComboBox.BackColor = defaultColor
        End If
        ' not valid if the phone number is not
        If Not phonePattern.IsMatch(PhoneTextBox.Text) And Not blankphonePattern.IsMatch(PhoneTextBox.Text) Then
            PhoneTextBox.BackColor = Color.Pink
            valid = False
        Else
            PhoneTextBox.BackColor = Color.White
        End If
        Return valid
    End Function

    Public Property ErrorMessage() As String
        Get
            Return m_ErrorMessage
        End Get
        Set(ByVal Value As String)
            m_ErrorMessage = Value
        End Set
    End Property

    Public Property SuccessMessage() As String
        Get
            Return m_SuccessMessage
        End Get
        Set(ByVal Value As String)
            m_SuccessMessage = Value
        End Set
    End Property

    Private Sub LodgeSaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' Failed saves reuse SuccessPanel, swapping which label is visible.
        If SaveLodge() Then
            If Not SuccessPanel.Visible Then
                SuccessPanel.Visible = True
            End If
            SuccessLabel.Text = SuccessMessage
            SuccessLabel.Visible = True
            FailureLabel.Visible = False
        Else
            FailureLabel.Text = ErrorMessage
            If Not SuccessPanel.Visible Then
                SuccessPanel.Visible = True
            End If
            SuccessLabel.Visible = False
            FailureLabel.Visible = True
        End If
    End Sub

End Class
