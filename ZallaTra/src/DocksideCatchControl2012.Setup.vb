' Sets up a dockside catch entry control whose layout and lists depend on the CatchBy mode string
' ("By Guide", "By Room", "By Client", or anything else). The constructor arranges the controls,
' loads the first lodge record, works out the halibut measurement unit and adds a KeyPress filter
' to the count and time boxes. The Load handler then fills the combo boxes and species grids. When
' an existing TabletFish or TabletRelease is being edited, it also loads that record's trip and
' selects the grid cell that matches the record. PopulateGuideCB picks its target combobox from
' GuideComboBox.Visible, so ArrangeControl must run before it. Changing the date reloads the
' client, room or guide list and tries to restore the previous selection, with ChangingDate raised
' while this happens.
Partial Public Class DocksideCatchControl2012
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Class-level broker shared by PopulateSpeciesCB and both grid fillers; the constructor
    ''' declares a local of the same name that shadows it.
    ''' </summary>
    Dim SetupTabletWeighBroker As New SetupTabletWeighBroker
    Dim LocationBroker As New LocationBroker

    Dim m_ClientID As Integer = NullInt
    Dim m_RoomNumber As String = ""
    Dim HalibutNumTBWidth As Integer = 50

    ''' <summary>
    ''' True only while DateFishedPicker_ValueChanged rebuilds and reselects the client, room or
    ''' guide list.
    ''' </summary>
    Dim ChangingDate As Boolean = False
    ''' <summary>
    ''' Last non-empty room selection, kept across date changes so it can be reapplied after
    ''' PopulateRoomCB clears the list.
    ''' </summary>
    Dim OldSelectedRoom As String = ""
    ''' <summary>
    ''' Cleared at the end of Load, but only when Load runs to its last lines.
    ''' </summary>
    Dim FormChanged As Boolean = False

    ''' <summary>
    ''' Either edit record may be Nothing; when either one is supplied, the form is editing an
    ''' existing entry rather than moving through clients or rooms.
    ''' </summary>
    Public Sub New(ByVal Mainform As DocksideMainform, ByVal TabletFish As TabletFish, ByVal TabletRelease As TabletRelease)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        m_Mainform = Mainform
        ' Runs straight after InitializeComponent so the designer positions exist; it reads
        ' CatchBy, which therefore has to be set before the control is constructed.
        ArrangeControl()

        ' Get Lodge record
        Dim LodgeBroker As New LodgeBroker
        ' Indexing with (0) assumes GetRecords returns at least one lodge; an empty list makes
        ' this line throw.
        Lodge = LodgeBroker.GetRecords()(0)

        m_TabletFish = TabletFish
        m_TabletRelease = TabletRelease
        ' Editing a single fish or release disables stepping to the next client or room.
        If m_TabletFish IsNot Nothing Or m_TabletRelease IsNot Nothing Then
            NextClientRoomButton.Enabled = False
        End If

        Dim SetupTabletWeighBroker As New SetupTabletWeighBroker
        ' Reduces the halibut WeighType text to a short unit by a case-insensitive substring test,
        ' e.g. "Length in Inches" gives "in" and "Weight (Pounds)" gives "lbs"; any other text
        ' gives "cm", and text containing both words gives "in" because inches is checked first.
        HalibutMeasureUnit = SetupTabletWeighBroker.GetRecord("Halibut").WeighType
        If HalibutMeasureUnit.ToUpper.Contains("INCHES") Then
            HalibutMeasureUnit = "in"
        ElseIf HalibutMeasureUnit.ToUpper.Contains("POUNDS") Then
            HalibutMeasureUnit = "lbs"
        Else
            HalibutMeasureUnit = "cm"
        End If

        ' The three count boxes and the two time boxes share the same KeyPress filter.
        AddHandler NumberOfAnglersTextbox.KeyPress, AddressOf OnlyDigits
        AddHandler NumberOfBoatsTextbox.KeyPress, AddressOf OnlyDigits
        AddHandler NumberOfGuidesTextbox.KeyPress, AddressOf OnlyDigits
        AddHandler StartTimeTextbox.KeyPress, AddressOf OnlyDigits
        AddHandler StopTimeTextbox.KeyPress, AddressOf OnlyDigits
    End Sub

    ''' <summary>
    ''' Lays out one of four arrangements from CatchBy, chaining the controls left to right with
    ''' 25-pixel gaps and placing each label 2 pixels left of its box.
    ''' </summary>
    Private Sub ArrangeControl()

        If CatchBy = "By Guide" Then
            GuideClientRoomLabel.Text = "Guide"

            GuideLabel.Visible = False
            GuideComboBox.Visible = False

            ' Example: a combobox at X=100 with width 150 puts the anglers box at X=275 and its
            ' label at X=273; the boats box then starts 25 pixels past the anglers box's right
            ' edge.
            NumberOfAnglersTextbox.Location = New Point(GuideClientRoomCombobox.Location.X + GuideClientRoomCombobox.Width + 25, GuideClientRoomCombobox.Location.Y)
            NumberOfAnglersLabel.Location = New Point(NumberOfAnglersTextbox.Location.X - 2, GuideClientRoomLabel.Location.Y)

            NumberOfBoatsTextbox.Location = New Point(NumberOfAnglersTextbox.Location.X + NumberOfAnglersTextbox.Width + 25, NumberOfAnglersTextbox.Location.Y)
            NumberOfBoatsLabel.Location = New Point(NumberOfBoatsTextbox.Location.X - 2, NumberOfAnglersLabel.Location.Y)

            NumberOfGuidesTextbox.Visible = False
            NumberOfGuidesLabel.Visible = False
            ' By Guide has no next-entry step, so the next button is hidden and Main Menu and Exit
            ' slide into the X positions of Save and New.
            NextClientRoomButton.Visible = False

            MainMenuButton.Location = New Point(SaveButton.Location.X, MainMenuButton.Location.Y)
            ExitButton.Location = New Point(NewButton.Location.X, ExitButton.Location.Y)
        ElseIf CatchBy = "By Room" Then
            GuideClientRoomLabel.Text = "Room"

            GuideLabel.Visible = True
            GuideComboBox.Visible = True

            ' Room mode keeps the guide picker visible, so the counts start after GuideComboBox
            ' rather than after the main combobox.
            NumberOfAnglersTextbox.Location = New Point(GuideComboBox.Location.X + GuideComboBox.Width + 25, GuideClientRoomCombobox.Location.Y)
            NumberOfAnglersLabel.Location = New Point(NumberOfAnglersTextbox.Location.X - 2, GuideClientRoomLabel.Location.Y)

            NumberOfBoatsTextbox.Location = New Point(NumberOfAnglersTextbox.Location.X + NumberOfAnglersTextbox.Width + 25, NumberOfAnglersTextbox.Location.Y)
            NumberOfBoatsLabel.Location = New Point(NumberOfBoatsTextbox.Location.X - 2, NumberOfAnglersLabel.Location.Y)

            NumberOfGuidesTextbox.Visible = False
            NumberOfGuidesLabel.Visible = False

            ' The Angler Licence Panel overlaps the Halibut Catch Panel
            ' This takes the difference in height of the two panels
            Dim OverlapHeight As Integer = HalibutCatchPanel.Location.Y - AnglerLicenceNumberLabel.Location.Y
            ' Move the Angler Licence Label up so that it doesn't overlap the Halibut Catch gb
            AnglerLicenceNumberLabel.Location = New Point(AnglerLicencePanel.Location.X, HalibutCatchPanel.Location.Y)
            ' Move the Angler Licence Panel up so that it doesn't overlap the Halibut Catch gb
            AnglerLicencePanel.Location = New Point(AnglerLicencePanel.Location.X, AnglerLicencePanel.Location.Y + OverlapHeight)
            ' Shift everything down to keep control from overlapping the Angler Licence Panel
            OtherCatchLabel.Location = New Point(OtherCatchLabel.Location.X, OtherCatchLabel.Location.Y + OverlapHeight)
            OtherKeptLabel.Location = New Point(OtherKeptLabel.Location.X, OtherKeptLabel.Location.Y + OverlapHeight)
            OtherReleasedLabel.Location = New Point(OtherReleasedLabel.Location.X, OtherReleasedLabel.Location.Y + OverlapHeight)
            OtherCatchDataGridView.Location = New Point(OtherCatchDataGridView.Location.X, OtherCatchDataGridView.Location.Y + OverlapHeight)
            ' The grid's top moves by OverlapHeight and its height changes by minus that amount,
            ' so its bottom edge stays where the designer put it; with -40 the grid becomes 40
            ' pixels taller.
            OtherCatchDataGridView.Size = New Size(OtherCatchDataGridView.Width, OtherCatchDataGridView.Height - OverlapHeight)

            ' Set tab index so that the controls are focused in the right order
            HalibutCatchPanel.TabIndex = 11
            AnglerLicencePanel.TabIndex = 12

            ' Room and client modes differ in ArrangeControl only in the label text and this
            ' button text.
            NextClientRoomButton.Text = "Next Room"
        ElseIf CatchBy = "By Client" Then
            GuideClientRoomLabel.Text = "Client"

            GuideLabel.Visible = True
            GuideComboBox.Visible = True

            NumberOfAnglersTextbox.Location = New Point(GuideComboBox.Location.X + GuideComboBox.Width + 25, GuideClientRoomCombobox.Location.Y)
            NumberOfAnglersLabel.Location = New Point(NumberOfAnglersTextbox.Location.X - 2, GuideClientRoomLabel.Location.Y)

            NumberOfBoatsTextbox.Location = New Point(NumberOfAnglersTextbox.Location.X + NumberOfAnglersTextbox.Width + 25, NumberOfAnglersTextbox.Location.Y)
            NumberOfBoatsLabel.Location = New Point(NumberOfBoatsTextbox.Location.X - 2, NumberOfAnglersLabel.Location.Y)

            NumberOfGuidesTextbox.Visible = False
            NumberOfGuidesLabel.Visible = False

            ' The Angler Licence Panel overlaps the Halibut Catch Panel
            ' This takes the difference in height of the two panels
            Dim OverlapHeight As Integer = HalibutCatchPanel.Location.Y - AnglerLicenceNumberLabel.Location.Y
            ' Move the Angler Licence Label up so that it doesn't overlap the Halibut Catch gb
            AnglerLicenceNumberLabel.Location = New Point(AnglerLicencePanel.Location.X, HalibutCatchPanel.Location.Y)
            ' Move the Angler Licence Panel up so that it doesn't overlap the Halibut Catch gb
            AnglerLicencePanel.Location = New Point(AnglerLicencePanel.Location.X, AnglerLicencePanel.Location.Y + OverlapHeight)
            ' Shift everything down to keep control from overlapping the Angler Licence Panel
            OtherCatchLabel.Location = New Point(OtherCatchLabel.Location.X, OtherCatchLabel.Location.Y + OverlapHeight)
            OtherKeptLabel.Location = New Point(OtherKeptLabel.Location.X, OtherKeptLabel.Location.Y + OverlapHeight)
            OtherReleasedLabel.Location = New Point(OtherReleasedLabel.Location.X, OtherReleasedLabel.Location.Y + OverlapHeight)
            OtherCatchDataGridView.Location = New Point(OtherCatchDataGridView.Location.X, OtherCatchDataGridView.Location.Y + OverlapHeight)
            OtherCatchDataGridView.Size = New Size(OtherCatchDataGridView.Width, OtherCatchDataGridView.Height - OverlapHeight)

            ' Set tab index so that the controls are focused in the right order
            HalibutCatchPanel.TabIndex = 11
            AnglerLicencePanel.TabIndex = 12

            NextClientRoomButton.Text = "Next Client"
        Else
            ' Any CatchBy value other than the three named modes hides all the guide, client and
            ' room pickers. The counts, including the number of guides, are chained after the
            ' lodge textbox; only this branch does not hide the guides count.
            GuideClientRoomCombobox.Visible = False
            GuideComboBox.Visible = False
            GuideClientRoomLabel.Visible = False
            GuideLabel.Visible = False

            NumberOfAnglersTextbox.Location = New Point(LodgeTextbox.Location.X + LodgeTextbox.Width + 25, LodgeTextbox.Location.Y)
            NumberOfAnglersLabel.Location = New Point(NumberOfAnglersTextbox.Location.X - 2, LodgeLabel.Location.Y)

            NumberOfBoatsTextbox.Location = New Point(NumberOfAnglersTextbox.Location.X + NumberOfAnglersTextbox.Width + 25, NumberOfAnglersTextbox.Location.Y)
            NumberOfBoatsLabel.Location = New Point(NumberOfBoatsTextbox.Location.X - 2, NumberOfAnglersLabel.Location.Y)

            NumberOfGuidesTextbox.Location = New Point(NumberOfBoatsTextbox.Location.X + NumberOfBoatsTextbox.Width + 25, NumberOfAnglersTextbox.Location.Y)
            NumberOfGuidesLabel.Location = New Point(NumberOfGuidesTextbox.Location.X - 2, NumberOfAnglersLabel.Location.Y)
            NextClientRoomButton.Visible = False

            MainMenuButton.Location = New Point(SaveButton.Location.X, MainMenuButton.Location.Y)
            ExitButton.Location = New Point(NewButton.Location.X, ExitButton.Location.Y)
        End If
    End Sub

    ''' <summary>
    ''' Fills the lists before LoadForm runs so that the stored values in an edit record have items
    ''' to select.
    ''' </summary>
    Private Sub DocksideCatchControl2012_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LodgeTextbox.Text = Lodge.LodgeName
        PopulateLocationCB()

        PopulateSpeciesCB()
        PopulateSalmonDataGridView()
        PopulateOtherSpeciesDataGridView()

        ' The picker cannot go past the moment the form loads, so future trip dates cannot be
        ' picked.
        DateFishedPicker.MaxDate = DateTime.Now

        ' By Guide loads only guides, which land in the main combobox because GuideComboBox is
        ' hidden in that mode; the default mode loads neither list.
        If CatchBy = "By Client" Then
            PopulateClientCB(DateFishedPicker.Value)
            PopulateGuideCB()
        ElseIf CatchBy = "By Guide" Then
            PopulateGuideCB()
        ElseIf CatchBy = "By Room" Then
            PopulateRoomCB(DateFishedPicker.Value)
            PopulateGuideCB()
        End If

        Dim tripBroker As New TabletTripBroker
        Dim fishBroker As New TabletFishBroker

        Dim SalmonRowIndex As Integer
        Dim OtherSpeciesRowIndex As Integer
        Dim HalibutIndex As Integer

        If m_TabletFish IsNot Nothing Then
            m_TabletTrip = tripBroker.GetRecord(m_TabletFish.TripID)
            LoadForm(m_TabletTrip, m_TabletFish.ClientID, m_TabletFish.RoomNumber)

            ' Takes the first salmon row whose name cell equals the record's species. Column 2 is
            ' selected for "Marked" and column 1 for "Unmarked"; any other value selects nothing.
            ' Any salmon match ends Load here, so the other-species search and the final resets do
            ' not run.
            For SalmonRowIndex = 0 To SalmonDataGridView.Rows.Count - 1
                If SalmonDataGridView.Rows(SalmonRowIndex).Cells(0).Value = m_TabletFish.SpeciesName Then
                    If m_TabletFish.Marked = "Marked" Then
                        SalmonDataGridView.Rows(SalmonRowIndex).Cells(2).Selected = True
                        Exit Sub
                    ElseIf m_TabletFish.Marked = "Unmarked" Then
                        SalmonDataGridView.Rows(SalmonRowIndex).Cells(1).Selected = True
                        Exit Sub
                    End If
                    Exit Sub
                End If
            Next
            ' For halibut not recorded as "Pieces", the count in column 1 sets how many
            ' HalibutNumTB controls are scanned, e.g. a count of 3 checks HalibutNumTB0 to
            ' HalibutNumTB2. The one whose Tag equals the FishID gets focus, and then the count
            ' cell is selected.
            For OtherSpeciesRowIndex = 0 To OtherCatchDataGridView.Rows.Count - 1
                If OtherCatchDataGridView.Rows(OtherSpeciesRowIndex).Cells(0).Value = m_TabletFish.SpeciesName Then
                    If m_TabletFish.SpeciesName = "Halibut" Then
                        If m_TabletFish.WeighType <> "Pieces" Then
                            ' CInt of an empty cell gives 0, so the loop runs to -1 and scans
                            ' nothing.
                            For HalibutIndex = 0 To CInt(OtherCatchDataGridView.Rows(OtherSpeciesRowIndex).Cells(1).Value) - 1
                                If HalibutCatchPanel.Controls("HalibutNumTB" & HalibutIndex).Tag = m_TabletFish.FishID Then
                                    HalibutCatchPanel.Controls("HalibutNumTB" & HalibutIndex).Focus()
                                End If
                            Next

                        End If
                    End If

                    OtherCatchDataGridView.Rows(OtherSpeciesRowIndex).Cells(1).Selected = True
                    Exit Sub
                End If
            Next
        ElseIf m_TabletRelease IsNot Nothing Then
            m_TabletTrip = tripBroker.GetRecord(m_TabletRelease.TripID)
            LoadForm(m_TabletTrip, m_TabletRelease.ClientID, m_TabletRelease.RoomNumber)

            ' Releases use columns 3 ("Unmarked") and 4 ("Marked"); any other Marked value falls
            ' to column 5, so every salmon match selects a cell and exits.
            For SalmonRowIndex = 0 To SalmonDataGridView.Rows.Count - 1
                If SalmonDataGridView.Rows(SalmonRowIndex).Cells(0).Value = m_TabletRelease.SpeciesName Then
                    If m_TabletRelease.Marked = "Marked" Then
                        SalmonDataGridView.Rows(SalmonRowIndex).Cells(4).Selected = True
                        Exit Sub
                    ElseIf m_TabletRelease.Marked = "Unmarked" Then
                        SalmonDataGridView.Rows(SalmonRowIndex).Cells(3).Selected = True
                        Exit Sub
                    Else
                        SalmonDataGridView.Rows(SalmonRowIndex).Cells(5).Selected = True
                        Exit Sub
                    End If
                End If
            Next
            For OtherSpeciesRowIndex = 0 To OtherCatchDataGridView.Rows.Count - 1
                If OtherCatchDataGridView.Rows(OtherSpeciesRowIndex).Cells(0).Value = m_TabletRelease.SpeciesName Then
                    ' A released fish of another species selects column 2 of its row, next to the
                    ' count column used for fish records.
                    OtherCatchDataGridView.Rows(OtherSpeciesRowIndex).Cells(2).Selected = True
                    Exit Sub
                End If
            Next

        End If

        ' Reached when there is no edit record, or when the record's species matched no row in
        ' either grid.
        BioDataButton.Enabled = False
        FormChanged = False
    End Sub

    Private Sub PopulateLocationCB()
        ' Only locations assigned to "Tablet" are listed; the combobox holds the Location objects
        ' themselves.
        Dim LocationList As List(Of Location) = LocationBroker.GetAssignedRecords("Tablet")
        FishingLocationCombobox.Items.Clear()
        FishingLocationCombobox.Items.AddRange(LocationList.ToArray)
    End Sub

    Private Sub PopulateSpeciesCB()

        Dim SetupTabletWeighList As List(Of SetupTabletWeigh) = SetupTabletWeighBroker.GetDisplayRecords()
        TargetSpeciesCombobox.Items.Clear()
        TargetSpeciesCombobox.Items.AddRange(SetupTabletWeighList.ToArray)
    End Sub

    ''' <summary>
    ''' In By Guide mode the date is ignored and guide-tracked clients are listed; every other mode
    ''' lists the clients for TripDate.
    ''' </summary>
    Private Sub PopulateClientCB(ByVal TripDate As Date)
        If CatchBy = "By Guide" Then
            Dim ClientBroker As New ClientBroker
            Dim TabletClientList As List(Of Client) = ClientBroker.GetTrackByGuideClients()
            GuideClientRoomCombobox.Items.Clear()
            GuideClientRoomCombobox.Items.AddRange(TabletClientList.ToArray)
        Else
            Dim ClientBroker As New ClientBroker
            Dim TabletClientList As List(Of Client) = ClientBroker.GetTabletClients(TripDate)
            GuideClientRoomCombobox.Items.Clear()
            GuideClientRoomCombobox.Items.AddRange(TabletClientList.ToArray)
        End If
    End Sub

    Private Sub PopulateRoomCB(ByVal TripDate As Date)
        Dim ClientBroker As New ClientBroker
        ' Room items are plain strings, so a later SelectedItem assignment matches them by value.
        Dim TabletRoomList As List(Of String) = ClientBroker.GetTabletRooms(TripDate)
        GuideClientRoomCombobox.Items.Clear()
        GuideClientRoomCombobox.Items.AddRange(TabletRoomList.ToArray)
    End Sub

    Private Sub PopulateGuideCB()
        Dim GuideBroker As New GuideBroker
        Dim TabletGuideList As List(Of Guide) = GuideBroker.GetTabletGuides()
        ' GuideComboBox is hidden in By Guide and in the default mode, so there the guides fill
        ' the main combobox instead.
        If GuideComboBox.Visible Then
            GuideComboBox.Items.Clear()
            GuideComboBox.Items.AddRange(TabletGuideList.ToArray)
        Else
            GuideClientRoomCombobox.Items.Clear()
            GuideClientRoomCombobox.Items.AddRange(TabletGuideList.ToArray)
        End If
    End Sub

    Private Sub PopulateSalmonDataGridView()
        Dim SalmonList As List(Of SetupTabletWeigh) = SetupTabletWeighBroker.GetSalmonSpecies
        Dim RowIndex As Integer

        ' Clearing first keeps each added row at the same index as its species in SalmonList;
        ' Rows.Add inserts ahead of any new-row placeholder.
        SalmonDataGridView.Rows.Clear()

        For RowIndex = 0 To SalmonList.Count - 1
            SalmonDataGridView.Rows.Add()
            ' Only the name column is filled and locked; the count columns start empty.
            SalmonDataGridView.Rows(RowIndex).Cells(0).Value = SalmonList(RowIndex).SpeciesName
            SalmonDataGridView.Rows(RowIndex).Cells(0).ReadOnly = True
            SalmonDataGridView.Rows(RowIndex).Cells(0).Selected = False
        Next
    End Sub

    Private Sub PopulateOtherSpeciesDataGridView()
        Dim OtherSpeciesList As List(Of SetupTabletWeigh) = SetupTabletWeighBroker.GetOtherSpecies
        ' After Clear, Rows(0) exists only as the grid's new-row placeholder, so this needs
        ' AllowUserToAddRows on and a combo-box column at index 0.
        OtherCatchDataGridView.Rows.Clear()

        CType(OtherCatchDataGridView.Rows(0).Cells(0), DataGridViewComboBoxCell).Items.Clear()
        ' The species choices are loaded into the placeholder row's combo cell.
        CType(OtherCatchDataGridView.Rows(0).Cells(0), DataGridViewComboBoxCell).Items.AddRange(OtherSpeciesList.ToArray)
    End Sub

    Private Sub DateFishedPicker_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateFishedPicker.ValueChanged
        ChangingDate = True
        If CatchBy = "By Client" Then
            ' A selection that is Nothing leaves OldSelectedClient as it was, so the client from
            ' an earlier date can still be restored.
            If GuideClientRoomCombobox.SelectedItem IsNot Nothing Then
                OldSelectedClient = GuideClientRoomCombobox.SelectedItem
            End If
            PopulateClientCB(DateFishedPicker.Value)
            GuideClientRoomCombobox.SelectedItem = OldSelectedClient
        ElseIf CatchBy = "By Guide" Then
            PopulateGuideCB()
        ElseIf CatchBy = "By Room" Then
            ' With no room selected, SelectedItem is Nothing, which compares equal to "", so the
            ' previously saved room is kept and reapplied.
            If GuideClientRoomCombobox.SelectedItem <> "" Then
                OldSelectedRoom = GuideClientRoomCombobox.SelectedItem
            End If
            PopulateRoomCB(DateFishedPicker.Value)
            ' Restores the room if it is still in the reloaded list for the new date.
            GuideClientRoomCombobox.SelectedItem = OldSelectedRoom
        End If
        ' Reset after the reload so later selection changes count as normal user choices.
        ChangingDate = False
    End Sub

End Class
