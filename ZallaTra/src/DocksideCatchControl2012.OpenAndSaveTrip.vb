' Turns the catch screen into trip records and back. GetCatchKept, GetCatchRel and
' GetAnglerLicences read the salmon grid, the other-catch grid and the licence panel into lists of
' TabletFish, TabletRelease and TabletAnglerLicenceTabletTrip. OpenButton_Click and LoadForm do
' the reverse: they fetch a stored trip through the brokers and fill the same controls. ClearForm
' resets the screen in stages, and the New, Next Client/Room and No Catch buttons move the form
' between trips or clients. FormChanged and m_TabletTrip are shared between these paths, so the
' order of clearing, assigning and loading matters.
Imports System.Data.SqlServerCe

Partial Public Class DocksideCatchControl2012
    Inherits UserControl

#Region " View/Save Trip "


    ''' <summary>
    ''' Builds one kept-catch record for each filled count cell. Salmon column 1 is kept unmarked
    ''' and column 2 is kept marked. In the other grid, column 1 is kept and the Marked value is
    ''' blank. For example, a salmon row holding 2 in column 1 and 1 in column 2 gives two records:
    ''' "Unmarked" with Weight 2 and "Marked" with Weight 1. ClientID and RoomNumber are ByRef. The
    ''' caller gets back whatever the Guide/Client/Room selector resolves to, and keeps its own
    ''' values when the label matches none of the three.
    ''' </summary>
    Private Function GetCatchKept(ByRef ClientID As Integer, ByRef RoomNumber As String) As List(Of TabletFish)
        Dim fishList As New List(Of TabletFish)
        Dim fish As TabletFish

        Dim GuideName As String = ""
        ' Which kind of item the shared combobox holds depends on the label text, so the cast is
        ' picked from the label. With nothing selected, the client, guide and room all keep their
        ' incoming or empty values.
        If GuideClientRoomCombobox.SelectedItem IsNot Nothing Then
            If GuideClientRoomLabel.Text = "Client" Then
                ClientID = DirectCast(GuideClientRoomCombobox.SelectedItem, Client).ClientID
            ElseIf GuideClientRoomLabel.Text = "Guide" Then
                GuideName = DirectCast(GuideClientRoomCombobox.SelectedItem, Guide).GuideName
            ElseIf GuideClientRoomLabel.Text = "Room" Then
                RoomNumber = GuideClientRoomCombobox.SelectedItem
            End If
        End If
        ' Stays empty when no location is picked, so the records are still built with a blank
        ' location.
        Dim locationName As String = ""
        If FishingLocationCombobox.SelectedItem IsNot Nothing Then
            locationName = DirectCast(FishingLocationCombobox.SelectedItem, ZallaTra.Location).LocationName
        End If

        ' Cells that are empty or fail IntRegex are skipped. A non-numeric entry therefore gives
        ' no record rather than an error.
        For i As Integer = 0 To SalmonDataGridView.Rows.Count - 1
            If SalmonDataGridView.Rows(i).Cells(1).Value IsNot Nothing AndAlso IntRegex.IsMatch(SalmonDataGridView.Rows(i).Cells(1).Value) Then
                fish = New TabletFish
                With fish
                    .DateEntered = DateFishedPicker.Value
                    .ClientID = ClientID
                    .SpeciesName = SalmonDataGridView.Rows(i).Cells(0).Value
                    ' The count entered in the grid goes into Weight. WeighType "Pieces" marks it
                    ' as a number of fish, not a mass.
                    .Weight = SalmonDataGridView.Rows(i).Cells(1).Value
                    .Kept = True
                    .Marked = "Unmarked"
                    .LocationName = locationName
                    .GuideName = GuideName
                    .DockHand = NullInt
                    .WeighType = "Pieces"
                    .RoomNumber = RoomNumber
                End With
                fishList.Add(fish)
            End If
            If SalmonDataGridView.Rows(i).Cells(2).Value IsNot Nothing AndAlso IntRegex.IsMatch(SalmonDataGridView.Rows(i).Cells(2).Value) Then
                fish = New TabletFish
                With fish
                    .DateEntered = DateFishedPicker.Value
                    .ClientID = ClientID
                    .SpeciesName = SalmonDataGridView.Rows(i).Cells(0).Value
                    .Weight = SalmonDataGridView.Rows(i).Cells(2).Value
                    .Kept = True
                    .Marked = "Marked"
                    .LocationName = locationName
                    .GuideName = GuideName
                    .DockHand = NullInt
                    .WeighType = "Pieces"
                    .RoomNumber = RoomNumber
                End With
                fishList.Add(fish)
            End If
        Next
        For k As Integer = 0 To OtherCatchDataGridView.Rows.Count - 1
            ' Rows without a species are skipped even when they hold a count, since the species
            ' name is what identifies the record.
            If OtherCatchDataGridView.Rows(k).Cells(0).Value <> "" AndAlso Not OtherCatchDataGridView.Rows(k).Cells(1).Value Is Nothing Then
                If IntRegex.IsMatch(OtherCatchDataGridView.Rows(k).Cells(1).Value) Then
                    fish = New TabletFish
                    With fish

                        ' Only the date part is taken here, unlike the salmon records above, which
                        ' keep the picker's full value.
                        .DateEntered = DateFishedPicker.Value.Date
                        .ClientID = ClientID
                        .SpeciesName = OtherCatchDataGridView.Rows(k).Cells(0).Value
                        .Weight = OtherCatchDataGridView.Rows(k).Cells(1).Value
                        .Kept = True
                        .Marked = ""
                        .LocationName = locationName
                        .GuideName = GuideName
                        .DockHand = NullInt
                        .WeighType = "Pieces"
                        .RoomNumber = RoomNumber
                    End With
                    fishList.Add(fish)
                End If
            End If
        Next
        Return fishList
    End Function

    ''' <summary>
    ''' Mirrors GetCatchKept for released fish and reads salmon columns 3, 4 and 5 as unmarked,
    ''' marked and unknown. For the other grid it reads column 2. The count goes into Quantity.
    ''' Client, room and guide are resolved again into locals and are not handed back to the caller.
    ''' </summary>
    Private Function GetCatchRel() As List(Of TabletRelease)
        Dim ReleaseList As New List(Of TabletRelease)
        Dim TabletRelease As TabletRelease
        Dim ClientID As Integer = NullInt
        Dim RoomNumber As String = ""
        Dim GuideName As String = ""
        If GuideClientRoomLabel.Text = "Client" Then
            ClientID = DirectCast(GuideClientRoomCombobox.SelectedItem, Client).ClientID
        ElseIf GuideClientRoomLabel.Text = "Guide" Then
            GuideName = DirectCast(GuideClientRoomCombobox.SelectedItem, Guide).GuideName
        ElseIf GuideClientRoomLabel.Text = "Room" Then
            RoomNumber = GuideClientRoomCombobox.SelectedItem
        End If

        For i As Integer = 0 To SalmonDataGridView.Rows.Count - 1
            If SalmonDataGridView.Rows(i).Cells(3).Value IsNot Nothing AndAlso IntRegex.IsMatch(SalmonDataGridView.Rows(i).Cells(3).Value) Then
                TabletRelease = New TabletRelease
                With TabletRelease
                    .DateEntered = DateFishedPicker.Value
                    .ClientID = ClientID
                    .SpeciesName = SalmonDataGridView.Rows(i).Cells(0).Value
                    .Quantity = SalmonDataGridView.Rows(i).Cells(3).Value
                    .LocationName = DirectCast(FishingLocationCombobox.SelectedItem, ZallaTra.Location).LocationName
                    .GuideName = GuideName
                    .Marked = "Unmarked"
                    .DockHand = NullInt
                    .RoomNumber = RoomNumber
                End With
                ReleaseList.Add(TabletRelease)
            End If
            If SalmonDataGridView.Rows(i).Cells(4).Value IsNot Nothing AndAlso IntRegex.IsMatch(SalmonDataGridView.Rows(i).Cells(4).Value) Then
                TabletRelease = New TabletRelease
                With TabletRelease
                    .DateEntered = DateFishedPicker.Value
                    .ClientID = ClientID
                    .SpeciesName = SalmonDataGridView.Rows(i).Cells(0).Value
                    .Quantity = SalmonDataGridView.Rows(i).Cells(4).Value
                    .LocationName = DirectCast(FishingLocationCombobox.SelectedItem, ZallaTra.Location).LocationName
                    .GuideName = GuideName
                    .Marked = "Marked"
                    .DockHand = NullInt
                    .RoomNumber = RoomNumber
                End With
                ReleaseList.Add(TabletRelease)
            End If
            If SalmonDataGridView.Rows(i).Cells(5).Value IsNot Nothing AndAlso IntRegex.IsMatch(SalmonDataGridView.Rows(i).Cells(5).Value) Then
                TabletRelease = New TabletRelease
                With TabletRelease
                    .DateEntered = DateFishedPicker.Value
                    .ClientID = ClientID
                    .SpeciesName = SalmonDataGridView.Rows(i).Cells(0).Value
                    .Quantity = SalmonDataGridView.Rows(i).Cells(5).Value
                    .LocationName = DirectCast(FishingLocationCombobox.SelectedItem, ZallaTra.Location).LocationName
                    .GuideName = GuideName
                    .Marked = "Unknown"
                    .DockHand = NullInt
                    .RoomNumber = RoomNumber
                End With
                ReleaseList.Add(TabletRelease)
            End If
        Next
        For k As Integer = 0 To OtherCatchDataGridView.Rows.Count - 1
            If OtherCatchDataGridView.Rows(k).Cells(0).Value <> "" AndAlso Not OtherCatchDataGridView.Rows(k).Cells(2).Value Is Nothing Then
                If IntRegex.IsMatch(OtherCatchDataGridView.Rows(k).Cells(2).Value) Then
                    TabletRelease = New TabletRelease
                    With TabletRelease

                        .DateEntered = DateFishedPicker.Value
                        .ClientID = ClientID
                        .SpeciesName = OtherCatchDataGridView.Rows(k).Cells(0).Value
                        .Quantity = OtherCatchDataGridView.Rows(k).Cells(2).Value
                        .LocationName = DirectCast(FishingLocationCombobox.SelectedItem, ZallaTra.Location).LocationName
                        .GuideName = GuideName
                        .Marked = ""
                        .DockHand = NullInt
                        .RoomNumber = RoomNumber
                    End With
                    ReleaseList.Add(TabletRelease)
                End If
            End If
        Next

        Return ReleaseList
    End Function

    ''' <summary>
    ''' Collects the licence numbers from the text boxes named ANGLER_TEXTBOX_NAME plus an index,
    ''' taking half of the panel's control count as the number of boxes. With 6 controls it looks up
    ''' indexes 0 to 2. Blank boxes are skipped, but DisplayOrder keeps the box index. Licences
    ''' typed in boxes 0 and 2 are therefore stored with orders 0 and 2, and LoadForm uses that
    ''' order to put each one back in the same box.
    ''' </summary>
    Private Function GetAnglerLicences() As List(Of TabletAnglerLicenceTabletTrip)
        Dim AnglerList As New List(Of TabletAnglerLicenceTabletTrip)

        Dim count As Integer = AnglerLicencePanel.Controls.Count / 2
        Dim anglerTemp As TabletAnglerLicenceTabletTrip = Nothing
        Dim anglerLicence As TextBox

        For i As Integer = 0 To count - 1
            ' A missing name gives Nothing here, and the check below skips it.
            anglerLicence = AnglerLicencePanel.Controls(ANGLER_TEXTBOX_NAME & i)
            If anglerLicence IsNot Nothing AndAlso anglerLicence.Text.Trim() <> "" Then
                anglerTemp = New TabletAnglerLicenceTabletTrip
                anglerTemp.LicenceNumber = anglerLicence.Text.Trim()
                anglerTemp.DisplayOrder = i
                AnglerList.Add(anglerTemp)
            End If
        Next

        Return AnglerList
    End Function

    Private Sub OpenButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenButton.Click
        Dim form As New OpenTripForm

        ' The dialog is modal, so the selected trip is read only after it closes. A Nothing result
        ' means no trip was chosen and the form is left untouched.
        form.ShowDialog(Me)

        Dim TabletTrip As TabletTrip = form.GetSelectedTrip
        If TabletTrip IsNot Nothing Then
            NextClientRoomButton.Enabled = True
            ' Must come before m_TabletTrip is assigned, because a full clear sets m_TabletTrip to
            ' Nothing.
            ClearForm(False, False)
            m_TabletTrip = TabletTrip
            Dim clientID As Integer = NullInt
            Dim roomNumber As String = ""

            Dim fishBroker As New TabletFishBroker
            ' The trip itself does not store which client or room was recorded, so both are taken
            ' from the first fish record. A trip with no fish records loads with NullInt and an
            ' empty room.
            Dim fishList As List(Of TabletFish) = fishBroker.GetRecords(m_TabletTrip.TripID)
            If fishList IsNot Nothing AndAlso fishList.Count > 0 Then

                clientID = fishList(0).ClientID
                roomNumber = fishList(0).RoomNumber

            End If

            LoadForm(m_TabletTrip, clientID, roomNumber)


        End If

    End Sub

    ''' <summary>
    ''' Fills every control from a stored trip and its fish, bio-data and licence records. The whole
    ''' load is skipped while ChangingDate is set. The client or room filter only applies when catch
    ''' is recorded per client or room.
    ''' </summary>
    Private Sub LoadForm(ByVal TabletTrip As TabletTrip, ByVal ClientID As Integer, ByVal RoomNumber As String)

        If Not ChangingDate Then

            FishingLocationCombobox.SelectedItem = TabletTrip.Area1
            ' Setting the times below also fires TimeChanged, which recomputes the hours-fished
            ' box from them.
            DateFishedPicker.Value = TabletTrip.TripDate.Date

            StartTimeTextbox.Text = TabletTrip.StartTime.Hour.ToString.PadLeft(2, "0") & ":" & TabletTrip.StartTime.Minute.ToString.PadLeft(2, "0")
            StopTimeTextbox.Text = TabletTrip.StopTime.Hour.ToString.PadLeft(2, "0") & ":" & TabletTrip.StopTime.Minute.ToString.PadLeft(2, "0")

            ' The period label is derived from the exact times. For example, "12:00" to "18:00"
            ' gives "PM", and any pair other than the three preset ones shows "Period".
            If StartTimeTextbox.Text = "06:00" AndAlso StopTimeTextbox.Text = "12:00" Then
                PeriodButton.Text = "AM"
            ElseIf StartTimeTextbox.Text = "12:00" AndAlso StopTimeTextbox.Text = "18:00" Then
                PeriodButton.Text = "PM"
            ElseIf StartTimeTextbox.Text = "06:00" AndAlso StopTimeTextbox.Text = "18:00" Then
                PeriodButton.Text = "All day"
            Else
                PeriodButton.Text = "Period"
            End If

            TargetSpeciesCombobox.SelectedItem = TabletTrip.TargetSpecies

            ' A guide-recorded trip puts the guide in the shared selector. Otherwise the guide
            ' goes in the separate guide box, but only when that box is shown.
            If TabletTrip.RecordBy = "guide" Then
                GuideClientRoomCombobox.SelectedItem = TabletTrip.GuideName
            Else
                If GuideComboBox.Visible = True Then
                    GuideComboBox.SelectedItem = TabletTrip.GuideName
                End If
            End If

            ' NullInt means the count was never entered, so the box is left blank instead of
            ' showing the marker value.
            If TabletTrip.TotalBoats <> NullInt Then
                NumberOfBoatsTextbox.Text = TabletTrip.TotalBoats
            End If


            If TabletTrip.TotalGuides <> NullInt Then
                NumberOfGuidesTextbox.Text = TabletTrip.TotalGuides
            End If

            If TabletTrip.TotalFishers <> NullInt Then
                NumberOfAnglersTextbox.Text = TabletTrip.TotalFishers
            End If

            ' The handler is a toggle, so this only sets the no-catch state when the button starts
            ' unpressed, as ClearForm leaves it.
            If TabletTrip.NoCatch Then
                NoCatchButton_Click(Nothing, Nothing)
            End If

            Dim salmonFishList As New List(Of TabletFish)
            Dim otherFishList As New List(Of TabletFish)
            Dim fishBroker As New TabletFishBroker
            Dim otherSpeciesList As List(Of SetupTabletWeigh) = SetupTabletWeighBroker.GetOtherSpecies

            ' In guide or lodge mode, all of the trip's records are loaded without filtering. In
            ' client or room mode, nothing is loaded unless a client or room is known, and both
            ' lists stay empty.
            If CatchBy = "By Guide" Or CatchBy = "By Lodge" Then
                salmonFishList = fishBroker.GetCatchAllRecords(TabletTrip.TripID, True, NullInt, "")
                otherFishList = fishBroker.GetCatchAllRecords(TabletTrip.TripID, False, NullInt, "")
            Else
                If ClientID <> NullInt Or RoomNumber <> "" Then
                    salmonFishList = fishBroker.GetCatchAllRecords(TabletTrip.TripID, True, ClientID, RoomNumber)
                    otherFishList = fishBroker.GetCatchAllRecords(TabletTrip.TripID, False, ClientID, RoomNumber)
                End If
            End If

            ' Resets the salmon grid before its cells are filled from the records.
            PopulateSalmonDataGridView()

            If salmonFishList IsNot Nothing AndAlso salmonFishList.Count > 0 Then
                If salmonFishList(0).ClientID <> NullInt Then
                    GuideClientRoomCombobox.SelectedItem = salmonFishList(0).ClientID
                ElseIf salmonFishList(0).RoomNumber <> "" Then
                    GuideClientRoomCombobox.SelectedItem = salmonFishList(0).RoomNumber
                End If

                ' Each grid row is matched to its records by species name, and every count that is
                ' not NullInt goes into its column. Columns 1 to 5 are kept unmarked, kept marked,
                ' released unmarked, released marked and released unknown, the same layout
                ' GetCatchKept and GetCatchRel read.
                For i As Integer = 0 To SalmonDataGridView.Rows.Count - 1
                    For Each fish As TabletFish In salmonFishList
                        Select Case SalmonDataGridView.Rows(i).Cells(0).Value
                            Case fish.SpeciesName
                                If fish.KeptUnmarked <> NullInt Then
                                    SalmonDataGridView.Rows(i).Cells(1).Value = fish.KeptUnmarked
                                End If
                                If fish.KeptMarked <> NullInt Then
                                    SalmonDataGridView.Rows(i).Cells(2).Value = fish.KeptMarked
                                End If
                                If fish.RelUnmarked <> NullInt Then
                                    SalmonDataGridView.Rows(i).Cells(3).Value = fish.RelUnmarked
                                End If
                                If fish.RelMarked <> NullInt Then
                                    SalmonDataGridView.Rows(i).Cells(4).Value = fish.RelMarked
                                End If
                                If fish.RelUnknown <> NullInt Then
                                    SalmonDataGridView.Rows(i).Cells(5).Value = fish.RelUnknown
                                End If

                        End Select
                    Next
                Next


            End If

            PopulateOtherSpeciesDataGridView()

            If otherFishList IsNot Nothing AndAlso otherFishList.Count > 0 Then
                ' Halibut entry boxes from any earlier trip are removed before the other-catch
                ' rows are rebuilt.
                HalibutCatchPanel.Controls.Clear()
                For j As Integer = 0 To otherFishList.Count - 1

                    OtherCatchDataGridView.Rows.Add()

                    ' The combobox cell's item list is filled before its value is set, because a
                    ' combo cell can only show a value that is one of its items.
                    DirectCast(OtherCatchDataGridView.Rows(j).Cells(0), DataGridViewComboBoxCell).Items.AddRange(otherSpeciesList.ToArray)
                    OtherCatchDataGridView.Rows(j).Cells(0).Value = otherFishList(j).SpeciesName
                    If otherFishList(j).KeptUnknown <> NullInt Or otherFishList(j).HalibutKept <> NullInt Then
                        ' Halibut keeps its kept count in HalibutKept. Every other species uses
                        ' KeptUnknown.
                        If otherFishList(j).SpeciesName = "Halibut" Then
                            OtherCatchDataGridView.Rows(j).Cells(1).Value = otherFishList(j).HalibutKept
                            Dim bioBroker As New TabletBioDataBroker
                            ' The halibut bio-data records are loaded by trip. They are matched by
                            ' position k to the HalibutNumTB and MeasureUnitLabel controls with
                            ' the same index.
                            Dim bioList As List(Of TabletBioData) = bioBroker.GetHalibutRecords(otherFishList(j).TripID)

                            For k As Integer = 0 To bioList.Count - 1


                                ' Only boxes that exist in the panel are filled, so extra bio-data
                                ' records beyond them are ignored.
                                If HalibutCatchPanel.Controls("HalibutNumTB" & k) IsNot Nothing Then

                                    ' The unit label decides which measurement is shown. For
                                    ' example, "cm" shows LengthInCentimeter. A label with any
                                    ' other text leaves the box unchanged.
                                    If HalibutCatchPanel.Controls("MeasureUnitLabel" & k).Text = "lbs" Then
                                        HalibutCatchPanel.Controls("HalibutNumTB" & k).Text = bioList(k).WeightInPound.ToString
                                    ElseIf HalibutCatchPanel.Controls("MeasureUnitLabel" & k).Text = "In" Then
                                        HalibutCatchPanel.Controls("HalibutNumTB" & k).Text = bioList(k).LengthInInch.ToString
                                    ElseIf HalibutCatchPanel.Controls("MeasureUnitLabel" & k).Text = "cm" Then
                                        HalibutCatchPanel.Controls("HalibutNumTB" & k).Text = bioList(k).LengthInCentimeter.ToString
                                    End If

                                    ' The full bio-data record is kept in the box's Tag, so that
                                    ' later edits can refer back to it.
                                    HalibutCatchPanel.Controls("HalibutNumTB" & k).Tag = bioList(k)
                                End If
                            Next

                            If otherFishList(j).RelUnknown <> NullInt Then
                                OtherCatchDataGridView.Rows(j).Cells(2).Value = otherFishList(j).RelUnknown
                            End If

                        Else
                            If otherFishList(j).KeptUnknown <> NullInt Then
                                OtherCatchDataGridView.Rows(j).Cells(1).Value = otherFishList(j).KeptUnknown
                            End If
                        End If


                    End If

                    If otherFishList(j).RelUnknown <> NullInt Then
                        OtherCatchDataGridView.Rows(j).Cells(2).Value = otherFishList(j).RelUnknown
                    End If
                Next
                ' Mono opened an edit on the first added row before its species was set. It is
                ' dropped, so that leaving the cell does not write the blank back.
                OtherCatchDataGridView.CancelEdit()

            End If

            ' Each licence goes back into the text box numbered by its DisplayOrder, which
            ' GetAnglerLicences stored.
            Dim AnglerBroker As New TabletAnglerLicenceTabletTripBroker
            Dim AnglerLicenceList As List(Of TabletAnglerLicenceTabletTrip) = AnglerBroker.GetRecords(TabletTrip.TripID)
            Dim AnglerLicence As TextBox
            For i As Integer = 0 To AnglerLicenceList.Count - 1
                AnglerLicence = AnglerLicencePanel.Controls(ANGLER_TEXTBOX_NAME & AnglerLicenceList(i).DisplayOrder)
                AnglerLicence.Text = AnglerLicenceList(i).LicenceNumber
            Next

            ' Bio data can only be opened once the trip has some catch records.
            If salmonFishList.Count + otherFishList.Count > 0 Then
                BioDataButton.Enabled = True
            Else
                BioDataButton.Enabled = False
            End If

            ' Cleared last, after all of the assignments above, so that a freshly loaded trip
            ' counts as unchanged.
            FormChanged = False

        End If

    End Sub


    ''' <summary>
    ''' Recomputes hours fished whenever either time box changes. Both times are placed on the
    ''' fished date, and a stop time earlier than the start is taken as the next day. For example,
    ''' 22:30 to 01:15 is 165 minutes, which gives 2.75 hours. The result is rounded to two places,
    ''' so 50 minutes gives 0.83.
    ''' </summary>
    Private Sub TimeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopTimeTextbox.TextChanged, StartTimeTextbox.TextChanged

        Dim StartDateTime As Date
        Dim StopDateTime As Date
        Dim Minutes As Integer
        Dim Hours As Double

        If TimeRegex.IsMatch(StartTimeTextbox.Text) And TimeRegex.IsMatch(StopTimeTextbox.Text) Then

            Dim dateFished As Date = DateFishedPicker.Value
            ' The hour and minute are cut from fixed positions, so the "HH:MM" shape matched by
            ' TimeRegex is required here.
            StartDateTime = New Date(dateFished.Year, DateFishedPicker.Value.Month, DateFishedPicker.Value.Day,
                                     StartTimeTextbox.Text.Substring(0, 2),
                                     StartTimeTextbox.Text.Substring(3, 2), 0)

            StopDateTime = New Date(DateFishedPicker.Value.Year, DateFishedPicker.Value.Month,
                                    DateFishedPicker.Value.Day,
                                    StopTimeTextbox.Text.Substring(0, 2),
                                    StopTimeTextbox.Text.Substring(3, 2), 0)

            If StartDateTime > StopDateTime Then
                StopDateTime = DateAdd(DateInterval.Day, 1, StopDateTime)
            End If
            Minutes = DateDiff(DateInterval.Minute, StartDateTime, StopDateTime)
            Hours = 0
            If Minutes >= 0 Then
                Hours = Math.Round(Minutes / 60, 2, MidpointRounding.AwayFromZero)
            End If

            If Hours >= 0 Then

                HoursFishedTextbox.Text = Hours.ToString
            End If

        ElseIf StartTimeTextbox.Text.Replace(":", "").Trim() = "" AndAlso StopTimeTextbox.Text.Replace(":", "").Trim() = "" Then
            HoursFishedTextbox.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' The button's flat style is the no-catch state that ClearForm reads. Pressing it disables
    ''' both catch grids, and pressing it again restores them. LoadForm and ClearForm call this with
    ''' Nothing arguments to flip the state.
    ''' </summary>
    Private Sub NoCatchButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoCatchButton.Click
        If NoCatchButton.FlatStyle <> FlatStyle.Standard Then
            NoCatchButton.FlatStyle = FlatStyle.Standard
            NoCatchButton.BackColor = SystemColors.Control
            NoCatchButton.UseVisualStyleBackColor = True
            SalmonDataGridView.Enabled = True
            OtherCatchDataGridView.Enabled = True
        Else
            NoCatchButton.FlatStyle = FlatStyle.Flat
            NoCatchButton.BackColor = SystemColors.InactiveCaption
            SalmonDataGridView.Enabled = False
            OtherCatchDataGridView.Enabled = False
        End If

    End Sub

    Private Sub NewButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewButton.Click

        ' Unsaved changes need a Yes and a successful save before the form is cleared. Any other
        ' answer, or a failed save, keeps the current entries.
        If FormChanged = True Then
            DecisionForm.Message = "The information on the page has changed, do you want to save?"
            Dim dr As DialogResult = DecisionForm.ShowDialog(Me)

            If dr = Windows.Forms.DialogResult.Yes Then
                If SaveForm() Then
                    NextClientRoomButton.Enabled = True
                    ' Clears only when called with real event arguments.
                    If Not e Is Nothing Then
                        ClearForm(False, False)
                    End If

                End If
            End If
        Else
            NextClientRoomButton.Enabled = True
            ClearForm(False, False)
        End If

    End Sub

    ''' <summary>
    ''' OnlyCatchData keeps the trip header (location, date, times and counts) and only resets the
    ''' grids and halibut panel. KeepClientOrRoomNum keeps the current client or room selection. A
    ''' full clear also drops m_TabletTrip and releases the no-catch state.
    ''' </summary>
    Private Sub ClearForm(ByVal OnlyCatchData As Boolean, ByVal KeepClientOrRoomNum As Boolean)

        PopulateSalmonDataGridView()
        PopulateOtherSpeciesDataGridView()
        HalibutCatchPanel.Controls.Clear()

        m_TabletFish = Nothing
        m_TabletRelease = Nothing
        m_TabletBioDataList = Nothing
        SalmonDataGridView.Enabled = True
        OtherCatchDataGridView.Enabled = True

        Dim ClientBroker As New ClientBroker

        If Not OnlyCatchData Then

            ' The toggle is only flipped back when it is pressed, because calling it otherwise
            ' would turn no-catch on.
            If NoCatchButton.FlatStyle = FlatStyle.Flat Then
                NoCatchButton_Click(Nothing, Nothing)
            End If

            FishingLocationCombobox.SelectedItem = Nothing
            FishingLocationCombobox.BackColor = System.Drawing.Color.Empty
            DateFishedPicker.Value = Now.Date
            StartTimeTextbox.Text = ""
            StartTimeTextbox.BackColor = System.Drawing.Color.Empty
            StopTimeTextbox.Text = ""
            StopTimeTextbox.BackColor = System.Drawing.Color.Empty
            HoursFishedTextbox.Text = ""
            TargetSpeciesCombobox.SelectedItem = Nothing
            TargetSpeciesCombobox.BackColor = System.Drawing.Color.Empty

            NoCatchButton.Enabled = True
            LodgeTextbox.Text = Lodge.LodgeName
            NumberOfAnglersTextbox.Text = ""
            NumberOfAnglersTextbox.BackColor = System.Drawing.Color.Empty
            NumberOfBoatsTextbox.Text = ""
            NumberOfBoatsTextbox.BackColor = System.Drawing.Color.Empty
            NumberOfGuidesTextbox.Text = ""
            NumberOfGuidesTextbox.BackColor = System.Drawing.Color.Empty


            GuideComboBox.SelectedItem = Nothing
            ComboboxValid(GuideComboBox)

            m_TabletTrip = Nothing
        End If

        If Not KeepClientOrRoomNum Then
            GuideClientRoomCombobox.SelectedItem = Nothing

        End If
        ComboboxValid(GuideClientRoomCombobox)

        BioDataButton.Enabled = False

        ' Reset last, so the clearing above does not leave the form marked as changed.
        FormChanged = False

    End Sub

    Private Sub MainMenuButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainMenuButton.Click

        m_Mainform.LoadSplashScreen()

    End Sub

    Private Sub ExitButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitButton.Click

        m_Mainform.Close()

    End Sub

    ''' <summary>
    ''' Saves the current entries and then moves on in client or room mode. The trip header is kept,
    ''' the catch is cleared, and the selector moves to the next item, wrapping from the last back
    ''' to the first. With 3 items and index 2 selected, the selector goes to 0. Nothing moves if
    ''' the save fails or the handler is called with Nothing event arguments.
    ''' </summary>
    Private Sub NextClientButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextClientRoomButton.Click

        If SaveForm() AndAlso Not e Is Nothing Then
            If CatchBy = "By Client" Or CatchBy = "By Room" Then
                Dim index As Integer = GuideClientRoomCombobox.SelectedIndex
                ' With a single client or room there is no next entry, so the catch just saved is
                ' left on screen.
                If index = 0 AndAlso GuideClientRoomCombobox.Items.Count = 1 Then
                    'do nothing
                Else
                    HalibutCatchPanel.Controls.Clear()

                    ClearForm(True, True)


                End If

                If index + 1 < GuideClientRoomCombobox.Items.Count Then
                    GuideClientRoomCombobox.SelectedIndex = index + 1
                Else
                    GuideClientRoomCombobox.SelectedIndex = 0
                End If
            Else
                HalibutCatchPanel.Controls.Clear()
            End If

        End If

    End Sub

    ''' <summary>
    ''' The grid reuses its editing controls, so each handler is removed before it is added again.
    ''' Otherwise every edit would attach another copy. Text cells get digit filtering and the
    ''' change handler, and the species combobox gets the selection handler.
    ''' </summary>
    Private Sub OtherCatchDataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles OtherCatchDataGridView.EditingControlShowing

        Dim tb As TextBox = TryCast(e.Control, TextBox)

        If tb IsNot Nothing Then
            RemoveHandler tb.KeyPress, AddressOf OnlyDigits
            AddHandler tb.KeyPress, AddressOf OnlyDigits

            RemoveHandler tb.TextChanged, AddressOf OtherCatchData_TextChanged
            AddHandler tb.TextChanged, AddressOf OtherCatchData_TextChanged
        Else
            Dim cb As ComboBox = TryCast(e.Control, ComboBox)
            If cb IsNot Nothing Then
                RemoveHandler cb.SelectedValueChanged, AddressOf HalibutKeptValueChanged
                AddHandler cb.SelectedValueChanged, AddressOf HalibutKeptValueChanged
            End If

        End If

    End Sub
    Private Sub OnlyDigits(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        'allow only digits
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub


#End Region

End Class
