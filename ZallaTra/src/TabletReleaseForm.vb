' Edits one tablet release for a trip and saves it either as an updated release or, when a weight
' unit other than "Pieces" is chosen, as a new fish record through TabletFishBroker. The
' constructor stores the trip and release and adjusts the visible name pickers for the catch mode
' in Globals.CatchBy. The Load handler then fills the pickers from brokers and selects the
' release's current values. Save runs IsValid and then SaveForm, which turns the chosen client,
' room, guide and dock hand into plain values before calling a broker. Each edit re-enables the
' Save button, which Load disables once the pickers are filled.
Imports System.Text.RegularExpressions

Public Class TabletReleaseForm

    'Declare variables
    Dim Title As String = ""
    Dim TabletRelease As TabletRelease
    Dim TabletTrip As TabletTrip
    ''' <summary>
    ''' Set True only when SaveForm has inserted the release as a fish record; the Save click
    ''' handler closes the form only in that case.
    ''' </summary>
    Dim MoveToTabletFish As Boolean = False

    Public Sub New(ByVal Title As String, ByVal TabletTrip As TabletTrip, ByVal TabletRelease As TabletRelease)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Set references from form that called this new form
        Me.Text = Title
        Me.TabletRelease = TabletRelease
        Me.TabletTrip = TabletTrip

        ' Only "By Guide" swaps the client picker for the guide picker here; the other modes are
        ' laid out in the Load handler.
        If Globals.CatchBy = "By Guide" Then
            GuideNameCombobox.Visible = True
            GuideNameLabel.Visible = True
            ClientNameComboBox.Visible = False
            ClientNameLabel.Visible = False
        End If
    End Sub

    Private Sub TabletReleaseForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'Set variables
        Dim clientBroker As New ClientBroker
        ' Clients are those for the trip's date and are used only in the "By Client" branch below.
        Dim Clients As List(Of Client) = clientBroker.GetRecordsByDate(TabletTrip.TripDate)
        Dim SpeciesBroker As New SpeciesBroker
        Dim SpeciesNames As List(Of Species) = SpeciesBroker.GetRecords(True, "")

        'Set values for fields
        Me.DateEnteredTimePicker.Value = Me.TabletRelease.DateEntered

        PopulateWeightTypeCB()
        ' Defaulting to "Pieces" means an unchanged form saves as a release update rather than a
        ' fish insert.
        Me.WeightTypeComBoBox.SelectedItem = "Pieces"

        PopulateDockHandsCB()
        ' The combo box matches this Client against the dock-hand items by Equals, so the
        ' selection only appears if the two objects compare equal.
        Me.DockHandComboBox.SelectedItem = clientBroker.GetRecord(TabletRelease.DockHand)

        'Populate Species Name combo box, add every row in the datatable to combobox
        Me.SpeciesNameComboBox.Items.Clear()
        For i As Integer = 0 To SpeciesNames.Count - 1
            'Add row to combo box
            Me.SpeciesNameComboBox.Items.Add(SpeciesNames(i))

            'If this row is the release's species then select it in the combo box
            If SpeciesNames(i).SpeciesName = Me.TabletRelease.SpeciesName Then
                ' Matching is by species name; if no name matches, nothing is selected and
                ' SaveForm later passes the empty box text.
                Me.SpeciesNameComboBox.SelectedIndex = i
            End If
        Next

        'Add to Location List
        Me.LocationComboBox.Items.Clear()
        Me.LocationComboBox.Items.Add(Me.TabletTrip.Area1)
        ' Area1 is always added, even when empty, while Area2 and Area3 are added only when set.
        If Me.TabletTrip.Area2 <> "" Then
            Me.LocationComboBox.Items.Add(Me.TabletTrip.Area2)
        End If
        If Me.TabletTrip.Area3 <> "" Then
            Me.LocationComboBox.Items.Add(Me.TabletTrip.Area3)
        End If
        ' The release's own location is appended when it is not one of the trip's areas, so a
        ' previously saved value still appears as a choice.
        If Not LocationComboBox.Items.Contains(TabletRelease.LocationName) Then
            Me.LocationComboBox.Items.Add(Me.TabletRelease.LocationName)
        End If
        Me.LocationComboBox.Text = Me.TabletRelease.LocationName

        Me.QuantityTextbox.Text = Me.TabletRelease.Quantity

        'Disable the Save Button
        Me.SaveToolStripButton.Enabled = False

        'Populate the remaining typical information that would be required in the FISH_RECORD table.
        If Globals.CatchBy = "By Client" Then
            ' In client mode the list is rebuilt from the clients loaded for the trip date, and
            ' the release's client is found by ClientID.
            Me.ClientNameComboBox.Items.Clear()
            'Add every row in the datatable to combobox
            For i As Integer = 0 To Clients.Count - 1
                'Add row to combo box
                Me.ClientNameComboBox.Items.Add(Clients(i))

                'If this row is the release's client then select it in the combo box
                If Clients(i).ClientID = Me.TabletRelease.ClientID Then

                    Me.ClientNameComboBox.SelectedIndex = i
                End If
            Next
        ElseIf Globals.CatchBy = "By Guide" Then
            PopulateGuideCB()
            Me.GuideNameCombobox.SelectedItem = TabletRelease.GuideName
        ElseIf Globals.CatchBy = "By Lodge" Then
            Me.ClientNameComboBox.Visible = False
            Me.ClientNameLabel.Visible = False
            ' Lodge mode has no client or guide picker, so the date and dock-hand controls are
            ' shifted up into the freed space.
            Me.DateEnteredTimePicker.Location = Me.ClientNameComboBox.Location
            Me.DateEnteredLabel.Location = Me.ClientNameLabel.Location

            Me.DockHandComboBox.Location = Me.DateEnteredTimePicker.Location
            Me.DockHandLabel.Location = Me.DateEnteredLabel.Location
        Else
            ' Any other CatchBy value reuses the client picker as a room-number list. The "Room #"
            ' label set below is how SaveForm later tells this use apart from client mode.
            PopulateRoomNumCB()

            'Client Comboboxes
            Me.ClientNameLabel.Text = "Room #"
            Me.ClientNameComboBox.SelectedItem = TabletRelease.RoomNumber

        End If

        'Disable the Save Button
        Me.SaveToolStripButton.Enabled = False

    End Sub

    Private Sub PopulateGuideCB()

        Dim GuideBroker As New GuideBroker
        Dim Guides As List(Of Guide) = GuideBroker.GetRecords

        Me.GuideNameCombobox.Items.Clear()
        Me.GuideNameCombobox.Items.AddRange(Guides.ToArray)

    End Sub

    Private Sub PopulateRoomNumCB()

        Dim clientBroker As New ClientBroker
        Dim RoomNumbers As List(Of String) = clientBroker.GetAvailableTagNumbers

        Me.ClientNameComboBox.Items.Clear()
        Me.ClientNameComboBox.Items.AddRange(RoomNumbers.ToArray)

    End Sub

    Private Sub PopulateWeightTypeCB()

        ' New String(2) declares upper bound 2, giving exactly the three listed units.
        Dim arrWeightTypes() As String = New String(2) {"Pounds", "Pieces", "Inches"}

        ' Items are appended without clearing, which relies on Load calling this once.
        Me.WeightTypeComBoBox.Items.AddRange(arrWeightTypes)

    End Sub

    Private Sub PopulateDockHandsCB()

        Dim ClientBroker As New ClientBroker
        Dim DockHands As List(Of Client) = ClientBroker.GetAvailableDockHands

        Me.DockHandComboBox.Items.Clear()
        Me.DockHandComboBox.Items.AddRange(DockHands.ToArray)
    End Sub
    Private Function IsValid() As Boolean

        Dim RequiredPass As Boolean = True
        ' Allows 1 to 9 digits only, so any passing value fits in an Integer (at most
        ' 999,999,999). No sign, decimal point or empty text passes. For example, " 12 " passes
        ' after Trim, and "1234567890" fails.
        Dim NumberReg As New Regex("^\d{1,9}$")

        'Quantity
        If Not NumberReg.IsMatch(QuantityTextbox.Text.Trim()) Then
            QuantityTextbox.BackColor = Color.Pink
            RequiredPass = False
        Else
            QuantityTextbox.BackColor = Color.White
        End If
        'Location
        If Me.LocationComboBox.SelectedItem Is Nothing Then
            LocationComboBox.BackColor = Color.Pink
            RequiredPass = False
        ElseIf LocationComboBox.Text = "" Then
            LocationComboBox.BackColor = Color.Pink
            RequiredPass = False
        Else
            LocationComboBox.BackColor = Color.White
        End If

        'Client combobox
        If ClientNameComboBox.Visible = True Then
            If Me.ClientNameComboBox.SelectedItem Is Nothing Then
                ClientNameComboBox.BackColor = Color.Pink
                RequiredPass = False
            ElseIf ClientNameComboBox.Text = "" Then
                ClientNameComboBox.BackColor = Color.Pink
                RequiredPass = False
            Else
                ClientNameComboBox.BackColor = Color.White
            End If
        Else
            ClientNameComboBox.BackColor = Color.White
        End If

        'Guide combobox
        If GuideNameCombobox.Visible = True Then
            If Me.GuideNameCombobox.SelectedItem Is Nothing Then
                GuideNameCombobox.BackColor = Color.Pink
                RequiredPass = False
            ElseIf GuideNameCombobox.Text = "" Then
                GuideNameCombobox.BackColor = Color.Pink
                RequiredPass = False
            Else
                GuideNameCombobox.BackColor = Color.White
            End If
        Else
            GuideNameCombobox.BackColor = Color.White
        End If

        Return RequiredPass

    End Function
    Private Function SaveForm() As Boolean

        ' The error icon is set up front because both failure paths below show this shared message
        ' form.
        Globals.MessageForm.Icon = SystemIcons.Error

        'Set variables
        Dim TabletReleaseBroker As New TabletReleaseBroker
        Dim UpdateSuccess As Boolean = False
        Dim FishBroker As New TabletFishBroker
        ' NullInt is what the brokers receive when no client or dock hand was chosen.
        Dim ClientID As Integer = NullInt
        Dim RoomNum As String = ""
        Dim GuideName As String = ""
        Dim DockID As Integer = NullInt

        If Not Me.IsValid Then
            Globals.MessageForm.Message = "There is an error with the required fields."
            Globals.MessageForm.Details = ""
            Globals.MessageForm.ShowDialog(Me)
            Return False
        End If


        'Populate variables if values exists
        If ClientNameComboBox.SelectedItem IsNot Nothing And ClientNameLabel.Text <> "Room #" Then
            ClientID = CType(ClientNameComboBox.SelectedItem, Client).ClientID
        ElseIf ClientNameComboBox.SelectedItem IsNot Nothing Then
            RoomNum = ClientNameComboBox.SelectedItem
        End If

        If GuideNameCombobox.SelectedItem IsNot Nothing Then
            GuideName = CType(GuideNameCombobox.SelectedItem, Guide).GuideName
        End If

        If DockHandComboBox.SelectedItem IsNot Nothing Then
            DockID = CType(DockHandComboBox.SelectedItem, Client).ClientID
        End If

        'Save Release
        With TabletRelease
            ' A non-"Pieces" unit moves the release into the fish records: it is inserted with the
            ' release ID, and weight, length and other fish fields get NullInt or blank values.
            ' "Pieces" or no unit updates the release in place.
            If WeightTypeComBoBox.SelectedItem IsNot Nothing AndAlso WeightTypeComBoBox.SelectedItem <> "Pieces" Then
                UpdateSuccess = FishBroker.InsertRecord(.TripID, TabletTrip.TotalFishers, TabletTrip.TotalGuides, TabletTrip.TotalBoats, TabletTrip.NoCatch, TabletTrip.DateEntered, ClientID, SpeciesNameComboBox.Text, QuantityTextbox.Text, False, "", LocationComboBox.Text, NullInt, NullInt, WeightTypeComBoBox.SelectedItem, GuideName, RoomNum, DockID, .ReleaseID)
                ' Only a successful insert marks the record as moved, which lets the Save click
                ' handler close the form.
                MoveToTabletFish = UpdateSuccess
            Else
                UpdateSuccess = TabletReleaseBroker.UpdateRecord(TabletTrip.TotalFishers, TabletTrip.TotalGuides, TabletTrip.TotalBoats, TabletTrip.NoCatch, ClientID, SpeciesNameComboBox.Text, QuantityTextbox.Text.Trim, LocationComboBox.Text, .TripID, GuideName, RoomNum, DockID, "", .ReleaseID)
            End If
        End With

        If UpdateSuccess Then
            ' On success the home page is reloaded so it shows the saved release or new fish
            ' record.
            HomePageForm.ReloadHomePage()
            Return True
        Else
            'Show Error Message too bad no errors were generated that we can show
            Globals.MessageForm.Message = "There was an error saving the information."
            Globals.MessageForm.Details = ""
            Globals.MessageForm.ShowDialog(Me)
            Return False
        End If

    End Function

    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click

        If SaveForm() Then
            ' Save stays disabled until the next edit. The form closes only after a move to fish
            ' records, and after a plain update it remains open.
            SaveToolStripButton.Enabled = False
            If MoveToTabletFish Then
                Me.Close()
            End If
        End If


    End Sub

    Private Sub LodgeNameTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.SaveToolStripButton.Enabled = True

    End Sub

    Private Sub DateEnteredTimePicker_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateEnteredTimePicker.ValueChanged
        Me.SaveToolStripButton.Enabled = True
    End Sub

    Private Sub DeviceTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.SaveToolStripButton.Enabled = True
    End Sub

    Private Sub ClientNameComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClientNameComboBox.SelectedIndexChanged
        Me.SaveToolStripButton.Enabled = True
    End Sub

    Private Sub SpeciesNameComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeciesNameComboBox.SelectedIndexChanged
        Me.SaveToolStripButton.Enabled = True
    End Sub

    Private Sub QuantityTextbox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuantityTextbox.TextChanged
        Me.SaveToolStripButton.Enabled = True
    End Sub

    ''' <summary>
    ''' One handler serves the location, guide and dock-hand pickers, since each change only needs
    ''' to enable Save.
    ''' </summary>
    Private Sub LocationComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LocationComboBox.SelectedIndexChanged, GuideNameCombobox.SelectedIndexChanged, DockHandComboBox.SelectedIndexChanged
        Me.SaveToolStripButton.Enabled = True
    End Sub

    Private Sub WeightTypeComboBox_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WeightTypeComBoBox.SelectedValueChanged
        Me.SaveToolStripButton.Enabled = True
    End Sub

End Class
