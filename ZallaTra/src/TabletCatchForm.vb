' Edits one catch record from a tablet trip. The constructor stores the title, trip and fish, and
' Load fills every combo box from the brokers and from the fish's current values. The CatchBy mode
' decides whether a client, a guide, a room number or no name is asked for. Change handlers
' re-enable Save, which Load leaves disabled. Saving runs IsValid first, then either inserts a
' release record and closes the form, or updates the fish record; on success the home page
' reloads.
Imports System.Text.RegularExpressions

Public Class TabletCatchForm

    Dim Title As String = ""
    Private TabletFish As TabletFish
    Private TabletTrip As TabletTrip
    ''' <summary>
    ''' Set by SaveForm only when the catch was written through TabletReleaseBroker; the Save click
    ''' closes the form only in that case.
    ''' </summary>
    Dim MoveToTabletRelease As Boolean = False

    Public Sub New(Title As String, ByVal TabletTrip As TabletTrip, ByVal TabletFish As TabletFish)

        ' This call is required by the designer.
        InitializeComponent()
        Me.Title = Title
        Me.TabletFish = TabletFish
        Me.TabletTrip = TabletTrip

        ' Only guide mode swaps controls here; the other modes adjust their controls later, in
        ' Load.
        If CatchBy = "By Guide" Then
            ClientNameLabel.Visible = False
            ClientNameComboBox.Visible = False
            GuideNameLabel.Visible = True
            GuideNameCombobox.Visible = True
        End If

    End Sub

    Private Sub TabletCatchForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'get full list of locations
        Dim LocationBroker As New LocationBroker
        Dim locations As Generic.List(Of Location)

        'create clients list
        Dim ClientBroker As New ClientBroker
        Dim clients As Generic.List(Of Client)

        locations = LocationBroker.GetRecordsOrderByName()

        clients = ClientBroker.GetRecordsByDate(TabletTrip.TripDate)

        Dim SpeciesBroker As New SpeciesBroker
        ' Get Full List Of Species
        Dim species As Generic.List(Of Species)
        species = SpeciesBroker.GetRecords(True, "")

        ' Create Marked ComboBox list 
        Dim mArray As String() = "Marked,Unmarked,Unknown,".Split(",")
        Dim kArray As String() = "True,False".Split(",")

        PopulateWeightTypeCB()
        PopulateDockHandsCB()
        ' The dock hand list must be filled first, so this selection has items to match against.
        DockHandComboBox.SelectedItem = ClientBroker.GetRecord(TabletFish.DockHand)

        Me.Text = Title
        DateEnteredTimePicker.Value = Me.TabletFish.DateEntered
        WeightTextBox.Text = Me.TabletFish.Weight
        WeightTypeComboBox.SelectedItem = TabletFish.WeighType

        Dim strMarked As String = ""
        Dim strKept As String = ""
        Dim i As Integer = 0
        Dim n As Integer = 0
        Dim s As Integer = 0

        ' Every match assigns SelectedIndex, so if more than one entry matches, the last one
        ' decides the selection.
        For i = 0 To mArray.Length - 1
            strMarked = mArray(i)
            MarkedComboBox.Items.Add(strMarked)
            If strMarked = TabletFish.Marked Then
                MarkedComboBox.SelectedIndex = i
            ElseIf TabletFish.Marked = "" And strMarked = "Unknown" Then
                MarkedComboBox.SelectedIndex = i
            End If
        Next

        For n = 0 To kArray.Length - 1
            strKept = kArray(n)
            KeptComboBox.Items.Add(strKept)
            ' CBool turns "True" or "False" into a Boolean, so the entry equal to the fish's Kept
            ' flag becomes selected.
            If CBool(strKept) = TabletFish.Kept Then
                KeptComboBox.SelectedIndex = n
            End If
        Next

        LocationComboBox.Items.Clear()

        ' Area1 is always listed, while Area2 and Area3 appear only when they are set. The fish's
        ' own location is appended if it is not already there, so a location outside the trip's
        ' areas can still be shown and selected.
        LocationComboBox.Items.Add(TabletTrip.Area1)

        If TabletTrip.Area2 <> "" Then LocationComboBox.Items.Add(TabletTrip.Area2)
        If TabletTrip.Area3 <> "" Then LocationComboBox.Items.Add(TabletTrip.Area3)
        If LocationComboBox.Items.Contains(TabletFish.LocationName) = False Then LocationComboBox.Items.Add(TabletFish.LocationName)

        LocationComboBox.Text = TabletFish.LocationName


        ' The loop index equals the item position only because this list starts empty, so
        ' selecting index s selects this species.
        For s = 0 To species.Count - 1
            SpeciesNameComboBox.Items.Add(species(s))
            If species(s).SpeciesName = TabletFish.SpeciesName Then
                SpeciesNameComboBox.SelectedIndex = s
            End If
        Next

        Dim counter As Integer = 0


        ' Only clients returned for the trip date are offered, and the one whose ClientID equals
        ' the fish's is selected.
        If CatchBy = "By Client" Then
            For counter = 0 To clients.Count - 1
                ClientNameComboBox.Items.Add(clients(counter))

                If clients(counter).ClientID = TabletFish.ClientID Then
                    ClientNameComboBox.SelectedIndex = counter
                End If

            Next
        ElseIf CatchBy = "By Guide" Then
            PopulateGuideCB()
            GuideNameCombobox.SelectedItem = TabletFish.GuideName
        ElseIf CatchBy = "By Lodge" Then
            ClientNameComboBox.Visible = False
            ClientNameLabel.Visible = False
            DateEnteredTimePicker.Location = New Point(5, 62)
            DateEnteredLabel.Location = New Point(2, 43)
            DockHandComboBox.Location = New Point(186, 62)
            DockHandLabel.Location = New Point(183, 42)
        Else
            PopulateRoomNumCB()
            ClientNameLabel.Text = "Room #"
            ClientNameComboBox.SelectedItem = TabletFish.RoomNumber
        End If

        ' Filling and selecting items above raises the change handlers, which enable Save.
        ' Disabling it last makes Save start off until the user actually edits something.
        SaveToolStripButton.Enabled = False

    End Sub

    Private Sub PopulateGuideCB()
        Dim Broker As New GuideBroker
        Dim Guides As Generic.List(Of Guide) = Broker.GetRecords

        GuideNameCombobox.Items.Clear()
        GuideNameCombobox.Items.AddRange(Guides.ToArray)
    End Sub

    Private Sub PopulateRoomNumCB()
        Dim Broker As New ClientBroker
        Dim RoomNums As Generic.List(Of String) = Broker.GetAvailableTagNumbers

        ClientNameComboBox.Items.Clear()
        ClientNameComboBox.Items.AddRange(RoomNums.ToArray)
    End Sub

    Private Sub PopulateWeightTypeCB()
        Dim WAry() As String = New String() {"Pounds", "Pieces", "Inches", "Centimeters"}

        WeightTypeComboBox.Items.Clear()
        WeightTypeComboBox.Items.AddRange(WAry)
    End Sub

    Private Sub PopulateDockHandsCB()
        Dim Broker As New ClientBroker
        Dim Hands As Generic.List(Of Client) = Broker.GetAvailableDockHands

        DockHandComboBox.Items.Clear()
        DockHandComboBox.Items.AddRange(Hands.ToArray)
    End Sub


    ''' <summary>
    ''' Every check runs, even after one fails, so all bad fields turn pink together. Passing fields
    ''' are reset to a normal color, clearing the marks from an earlier attempt.
    ''' </summary>
    Private Function IsValid()
        Dim Valid As Boolean = True

        ' Allows one to four digits, optionally followed by a point and one or two decimals:
        ' "12.5" and "1234.05" pass, while "12345", ".5" and "1.234" fail.
        Dim WeightRegex As New Regex("^\d{1,4}($|\.\d{1,2}$)")
        If Not WeightRegex.IsMatch(WeightTextBox.Text.Trim) Then
            WeightTextBox.BackColor = Color.Pink
            Valid = False
        Else
            WeightTextBox.BackColor = Color.FromKnownColor(KnownColor.Window)
        End If

        'SPECIESNAME MUST BE FILLED
        If SpeciesNameComboBox.SelectedItem Is Nothing Then
            SpeciesNameComboBox.BackColor = Color.Pink
            Valid = False
        Else
            SpeciesNameComboBox.BackColor = Color.White
        End If

        ' Text typed into the box that matches no item leaves SelectedItem as Nothing, so the
        ' location must be picked from the list.
        If LocationComboBox.SelectedItem Is Nothing OrElse LocationComboBox.Text.Trim = "" Then
            LocationComboBox.BackColor = Color.Pink
            Valid = False
        Else
            LocationComboBox.BackColor = Color.White
        End If

        ' A hidden name combo is not required and is reset to white. This is how lodge mode saves
        ' without a client and non-guide modes save without a guide.
        If ClientNameComboBox.Visible Then
            If ClientNameComboBox.SelectedItem Is Nothing OrElse ClientNameComboBox.Text.Trim = "" Then
                ClientNameComboBox.BackColor = Color.Pink
                Valid = False
            Else
                ClientNameComboBox.BackColor = Color.White
            End If
        Else
            ClientNameComboBox.BackColor = Color.White
        End If

        If GuideNameCombobox.Visible Then
            If GuideNameCombobox.SelectedItem Is Nothing OrElse GuideNameCombobox.Text.Trim = "" Then
                GuideNameCombobox.BackColor = Color.Pink
                Valid = False
            Else
                GuideNameCombobox.BackColor = Color.White
            End If
        Else
            GuideNameCombobox.BackColor = Color.White
        End If

        Return Valid
    End Function


    Private Function SaveForm()

        MessageForm.Icon = SystemIcons.Error
        ' IsValid has no declared return type, so its result arrives as an Object and is converted
        ' back with CBool.
        If CBool(IsValid()) Then

            Dim TabletFishBroker As New TabletFishBroker
            Dim TabletReleaseBroker As New TabletReleaseBroker
            Dim Result As Boolean = False
            Dim GuideName As String = ""
            If GuideNameCombobox.SelectedItem IsNot Nothing Then GuideName = CType(GuideNameCombobox.SelectedItem, Guide).GuideName

            ' ClientID and DockHandID keep NullInt when nothing is selected, which marks them as
            ' having no value for the broker.
            Dim ClientID As Integer = NullInt 'Nullable
            Dim DockHandID As Integer = NullInt 'Nullable
            Dim RoomNumStr As String = ""

            ' Outside room-number mode the selected item is a Client, so its ID is taken. In
            ' room-number mode it is a plain string, which is passed as RoomNumStr.
            If ClientNameComboBox.SelectedItem IsNot Nothing And Not ClientNameLabel.Text = "Room #" Then
                ClientID = CType(ClientNameComboBox.SelectedItem, Client).ClientID
            ElseIf ClientNameComboBox.SelectedItem IsNot Nothing Then
                RoomNumStr = ClientNameComboBox.SelectedItem
            End If

            If DockHandComboBox.SelectedItem IsNot Nothing Then
                DockHandID = CType(DockHandComboBox.SelectedItem, Client).ClientID
            End If

            With Me.TabletFish
                ' A catch counted in pieces and not kept is written as a release record instead of
                ' a fish update. The weight goes through CInt as a whole count, so "3.7" becomes
                ' 4.
                If WeightTypeComboBox.SelectedItem IsNot Nothing AndAlso WeightTypeComboBox.SelectedItem = "Pieces" AndAlso KeptComboBox.SelectedItem = "False" Then
                    Result = TabletReleaseBroker.InsertRecord(.TripID, TabletTrip.TotalFishers, TabletTrip.TotalGuides, _
                                                              TabletTrip.TotalBoats, TabletTrip.NoCatch, .DateEntered, ClientID, _
                                                              CType(SpeciesNameComboBox.SelectedItem, Species).SpeciesName, _
                                                              CInt(WeightTextBox.Text.Trim), LocationComboBox.Text, GuideName, RoomNumStr, DockHandID, .FishID, .Marked)
                    ' The form may close only if the insert succeeded, because Result is false
                    ' otherwise.
                    MoveToTabletRelease = Result
                Else
                    ' Any other combination updates the existing fish record by FishID. SideA and
                    ' SideB are taken unchanged from the fish, since this form does not edit them.
                    Result = TabletFishBroker.UpdateRecord(.TripID, TabletTrip.TotalFishers, TabletTrip.TotalGuides, _
                                                      TabletTrip.TotalBoats, TabletTrip.NoCatch, ClientID, _
                                                      CType(SpeciesNameComboBox.SelectedItem, Species).SpeciesName, _
                                                      CDec(WeightTextBox.Text.Trim), CBool(KeptComboBox.Text), MarkedComboBox.Text, _
                                                      LocationComboBox.Text, .SideA, .SideB, CStr(WeightTypeComboBox.SelectedItem), GuideName, _
                                                      RoomNumStr, DockHandID, .FishID)
                End If
            End With

            ' The home page is reloaded only after a successful write, so it shows the saved
            ' values.
            If Result Then
                HomePageForm.ReloadHomePage()
                Return True
            Else
                MessageForm.Message = "There was an error saving the data"
                MessageForm.Details = ""
                MessageForm.ShowDialog(Me)
                Return False
            End If
        Else
            MessageForm.Message = "There is an error with the required fields"
            MessageForm.Details = ""
            MessageForm.ShowDialog(Me)
            Return False
        End If
    End Function

    Private Sub SaveToolStripButton_Click(sender As Object, e As EventArgs) Handles SaveToolStripButton.Click
        ' After a successful save, Save stays off until the next edit. After a normal update the
        ' form stays open, and only a move to a release closes it.
        If SaveForm() Then
            SaveToolStripButton.Enabled = False

            If MoveToTabletRelease Then Me.Close()
        End If
    End Sub

    Private Sub LodgeNameTextBox_TextChanged(sender As Object, e As EventArgs)
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub DateEnteredTimePicker_ValueChanged(sender As Object, e As EventArgs) Handles DateEnteredTimePicker.ValueChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub DeviceTextBox_TextChanged(sender As Object, e As EventArgs)
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub ClientNameComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ClientNameComboBox.SelectedIndexChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub SpeciesNameComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SpeciesNameComboBox.SelectedIndexChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub WeightTextBox_TextChanged(sender As Object, e As EventArgs) Handles WeightTextBox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub KeptComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles KeptComboBox.SelectedIndexChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub MarkedComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MarkedComboBox.SelectedIndexChanged
        SaveToolStripButton.Enabled = True
    End Sub

    ''' <summary>
    ''' One handler covers the location, guide and dock hand combos, because any selection change
    ''' among them counts as an edit.
    ''' </summary>
    Private Sub LocationComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LocationComboBox.SelectedIndexChanged, GuideNameCombobox.SelectedIndexChanged, DockHandComboBox.SelectedIndexChanged
        SaveToolStripButton.Enabled = True
    End Sub

    ''' <summary>
    ''' This handler is tied to SelectedValueChanged rather than SelectedIndexChanged, but it still
    ''' marks the form as edited.
    ''' </summary>
    Private Sub WeightTypeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles WeightTypeComboBox.SelectedValueChanged
        SaveToolStripButton.Enabled = True
    End Sub
End Class
