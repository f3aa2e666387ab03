' Checks the biological-data grid and turns the logbook form's controls and three grids into trip
' records for the database. BioDataIsValid walks every bio row that has a species and turns
' offending cells pink. It may add missing species to the other-catch grid, and it records a
' message in m_ErrorMessage only when that is still empty. SaveForm runs only after IsValid
' returns True; it builds gear times, areas and locations and rewrites bio-row location codes to
' match. It then calls the broker, which evaluates GetSalmonCatch, GetCatch and GetBioData at that
' moment, so they read the already-normalized grids. m_HalibutTripInfo decides the branch: Nothing
' means insert and then adopt the broker's last record, otherwise update that trip by its TripID.
Option Strict Off
Imports System.Data.SQLite
Imports CREST.API

Partial Public Class LogbookControl
    Inherits UserControl

    ''' <summary>
    ''' Returns False if any row breaks a rule, but keeps looping so every bad cell in every row is
    ''' highlighted at once. Cells that pass are reset, so earlier pink marks clear on the next
    ''' call.
    ''' </summary>
    Private Function BioDataIsValid() As Boolean

        ' Never assigned, so it stays Color.Empty; assigning an empty colour to a cell style
        ' leaves the cell on the grid's inherited colours, which is how a passing cell loses its
        ' pink.
        Dim normalBackColor As Color
        Dim CurrentCell As DataGridViewCell = BiologicalDataDataGridView.CurrentCell
        BiologicalDataDataGridView.CurrentCell = Nothing

        ' Starts True and only ever moves to False, so one failing check anywhere makes the whole
        ' grid invalid.
        Dim valid As Boolean = True
        Dim speciesName As String = ""

        'Loop throught the rows of the datagrid
        For Each R As DataGridViewRow In BiologicalDataDataGridView.Rows
            'If the species cell is not empty
            If Not (R.Cells(0).Value Is Nothing) AndAlso Not R.Cells(0).Value.ToString = "" Then

                '#Start Length
                If (Not R.Cells(3).Value Is Nothing AndAlso IsNumeric(R.Cells(3).Value)) And _
                 CType(R.Cells(4), DataGridViewButtonCell).Value = "" Then
                    ' A numeric length with an empty unit marks the unit button. With Option
                    ' Strict Off a Nothing value compares equal to "", so an unset unit counts as
                    ' empty; `And` evaluates both sides, which is harmless because the cast does
                    ' not read the value.
                    CType(R.Cells(4), DataGridViewButtonCell).FlatStyle = System.Windows.Forms.FlatStyle.Popup
                    R.Cells(4).Style.BackColor = Color.Pink
                    R.Cells(4).Style.SelectionBackColor = Color.Pink
                    valid = False
                Else
                    CType(R.Cells(4), DataGridViewButtonCell).FlatStyle = System.Windows.Forms.FlatStyle.Standard
                    R.Cells(4).Style.BackColor = normalBackColor

                    R.Cells(4).Style.SelectionBackColor = normalBackColor
                End If

                ' The reverse pairing: a unit chosen with a missing or non-numeric length marks
                ' the length cell. Example: length "52", unit "" pinks cell 4; length "abc", unit
                ' "cm" pinks cell 3; both blank leaves both normal.
                If (R.Cells(3).Value Is Nothing OrElse Not IsNumeric(R.Cells(3).Value)) And _
                    CType(R.Cells(4), DataGridViewButtonCell).Value <> "" Then
                    R.Cells(3).Style.BackColor = Color.Pink
                    R.Cells(3).Style.SelectionBackColor = Color.Pink
                    valid = False
                Else
                    R.Cells(3).Style.BackColor = normalBackColor
                    R.Cells(3).Style.SelectionBackColor = normalBackColor
                End If

                '#Weight
                If (Not R.Cells(5).Value Is Nothing AndAlso IsNumeric(R.Cells(5).Value)) And _
                 CType(R.Cells(6), DataGridViewButtonCell).Value = "" Then
                    ' Same length/unit pairing rule as above, applied to weight (cell 5) and its
                    ' unit button (cell 6).
                    CType(R.Cells(6), DataGridViewButtonCell).FlatStyle = System.Windows.Forms.FlatStyle.Popup
                    R.Cells(6).Style.BackColor = Color.Pink
                    R.Cells(6).Style.SelectionBackColor = Color.Pink
                    valid = False
                Else
                    CType(R.Cells(6), DataGridViewButtonCell).FlatStyle = System.Windows.Forms.FlatStyle.Standard
                    R.Cells(6).Style.BackColor = normalBackColor
                    R.Cells(6).Style.SelectionBackColor = normalBackColor
                End If

                ' A weight unit with no numeric weight marks the weight cell, mirroring the length
                ' check.
                If (R.Cells(5).Value Is Nothing OrElse Not IsNumeric(R.Cells(5).Value)) And _
                    CType(R.Cells(6), DataGridViewButtonCell).Value <> "" Then
                    R.Cells(5).Style.BackColor = Color.Pink
                    R.Cells(5).Style.SelectionBackColor = Color.Pink
                    valid = False
                Else
                    R.Cells(5).Style.BackColor = normalBackColor
                    R.Cells(5).Style.SelectionBackColor = normalBackColor
                End If

                ' Recreational halibut rows skip this lookup. Any other listed species that is neither
                ' salmon nor in OtherSpeciesCodes gets added to the other catch grid if it is not
                ' already there, so each sampled species also has a catch row.
                If Not R.Cells(0).Value.ToString = HALIBUT_REC_STRING Then
                    ' Finds the Species object behind the displayed value by comparing each combo
                    ' item's ToString to the cell text. If several items match, the last one wins;
                    ' if none match, selectedSpecies stays Nothing and nothing is added to the
                    ' other catch grid.
                    Dim selectedSpecies As Species = Nothing
                    For i As Integer = 0 To CType(R.Cells(0), DataGridViewComboBoxCell).Items.Count - 1 Step 1
                        If CType(R.Cells(0), DataGridViewComboBoxCell).Items(i).ToString = R.Cells(0).Value.ToString Then
                            selectedSpecies = CType(CType(R.Cells(0), DataGridViewComboBoxCell).Items(i), Species)
                        End If
                    Next
                    If Not selectedSpecies Is Nothing AndAlso (Not SalmonSpecies.Contains(selectedSpecies.SpeciesName) And Not OtherSpeciesCodes.Contains(selectedSpecies.SpeciesName)) Then
                        If Not OtherCatchContains(R.Cells(0).Value.ToString) Then
                            SelectOtherSpecies(R.Cells(0).Value.ToString)
                        End If
                    End If

                End If

                If R.Cells(0).Value.ToString = HALIBUT_QUOTA_STRING OrElse R.Cells(0).Value.ToString = HALIBUT_REC_STRING Then
                    If R.Cells(5).Value Is Nothing OrElse R.Cells(5).Value.ToString = "" Then
                        If R.Cells(6).Value Is Nothing OrElse R.Cells(6).Value.ToString = "" Then
                            R.Cells(5).Style.BackColor = Color.Pink
                            R.Cells(5).Style.SelectionBackColor = Color.Pink
                            CType(R.Cells(6), DataGridViewButtonCell).FlatStyle = System.Windows.Forms.FlatStyle.Popup
                            R.Cells(6).Style.BackColor = Color.Pink
                            R.Cells(6).Style.SelectionBackColor = Color.Pink
                            valid = False
                            ' Only the first specific message is kept; later rows or checks never
                            ' overwrite it.
                            If m_ErrorMessage = "" Then
                                m_ErrorMessage = "Round weight is required for halibut."
                            End If
                        End If
                    End If
                End If

                '#Adipose
                'Adipose fin clip is only required for chinook and coho salmon. It is not 
                '  required for pink or sockeye salmon
                speciesName = R.Cells(0).Value.ToString

                'If we are dealing with Chinook or Coho salmon species
                If speciesName.IndexOf("Chinook") = 0 OrElse speciesName.IndexOf("Coho") = 0 Then
                    ' IndexOf = 0 is a prefix test, so "Coho Salmon" needs an adipose value while
                    ' "Jack Chinook" (index 5) does not. The test is case-sensitive.
                    If R.Cells(8).Value Is Nothing OrElse R.Cells(8).Value.ToString = "" Then
                        'Highlight the adipose cell and return false
                        CType(R.Cells(8), DataGridViewButtonCell).FlatStyle = System.Windows.Forms.FlatStyle.Popup
                        R.Cells(8).Style.BackColor = Color.Pink
                        R.Cells(8).Style.SelectionBackColor = Color.Pink
                        valid = False
                    Else
                        CType(R.Cells(8), DataGridViewButtonCell).FlatStyle = System.Windows.Forms.FlatStyle.Standard
                        R.Cells(8).Style.BackColor = normalBackColor
                        R.Cells(8).Style.SelectionBackColor = normalBackColor
                    End If
                Else
                    ' Every other species has its adipose cell reset, so a mark left from a
                    ' previous Chinook or Coho selection disappears.
                    CType(R.Cells(8), DataGridViewButtonCell).FlatStyle = System.Windows.Forms.FlatStyle.Standard
                    R.Cells(8).Style.BackColor = normalBackColor
                    R.Cells(8).Style.SelectionBackColor = normalBackColor
                End If

                ' Cell 13 may be empty or Nothing, but its trimmed text may not exceed 32
                ' characters; 33 or more marks it.
                If Not R.Cells(13).Value Is Nothing AndAlso R.Cells(13).Value.ToString.Trim.Length > 32 Then
                    R.Cells(13).Style.BackColor = Color.Pink
                    R.Cells(13).Style.SelectionBackColor = Color.Pink
                    valid = False
                Else
                    R.Cells(13).Style.BackColor = normalBackColor
                    R.Cells(13).Style.SelectionBackColor = normalBackColor
                End If

                ' Cell 14, saved as Otolith by GetBioData, is limited to 16 trimmed characters;
                ' Nothing passes.
                If Not R.Cells(14).Value Is Nothing AndAlso R.Cells(14).Value.ToString.Trim.Length > 16 Then
                    R.Cells(14).Style.BackColor = Color.Pink
                    R.Cells(14).Style.SelectionBackColor = Color.Pink
                    valid = False
                Else
                    R.Cells(14).Style.BackColor = normalBackColor
                    R.Cells(14).Style.SelectionBackColor = normalBackColor
                End If

                ' Every species row needs cell 2 filled; GetBioData treats "R" there as released
                ' and any other value as not released.
                If R.Cells(2).Value Is Nothing OrElse R.Cells(2).Value.ToString = "" Then
                    CType(R.Cells(2), DataGridViewButtonCell).FlatStyle = System.Windows.Forms.FlatStyle.Popup
                    R.Cells(2).Style.BackColor = Color.Pink
                    R.Cells(2).Style.SelectionBackColor = Color.Pink
                    valid = False
                Else
                    CType(R.Cells(2), DataGridViewButtonCell).FlatStyle = System.Windows.Forms.FlatStyle.Standard
                    R.Cells(2).Style.BackColor = normalBackColor
                    R.Cells(2).Style.SelectionBackColor = normalBackColor
                End If


            End If
        Next

        ' Restores the cell the user was on, so validating does not move the selection.
        BiologicalDataDataGridView.CurrentCell = CurrentCell

        ' The generic text is used only when no specific message was set. This method never clears
        ' m_ErrorMessage, so whatever it held beforehand takes precedence.
        If valid = False AndAlso m_ErrorMessage = "" Then
            m_ErrorMessage = "There is an error with the required fields."
        End If
        Return valid

    End Function

#Region "Save"

    ''' <summary>
    ''' Returns False without touching the database or labels when IsValid fails; otherwise returns
    ''' the broker's insert or update result.
    ''' </summary>
    Private Function SaveForm() As Boolean

        Dim returnValue As Boolean = False
        If (IsValid()) Then
            Dim fishingLocation As String
            Dim secondFishingLocation As String
            Dim gearPulled As DateTime
            Dim gearStart As DateTime
            Dim targetSpecies As String

            ' A new broker is made on each save; after an insert, GetLastRecord is read from this
            ' same instance.
            Dim logbookBroker As New HalibutTripInfoBroker

            'Get the gear start and pulled time
            gearStart = New DateTime(DateFishedPicker.Value.Year, _
                                     DateFishedPicker.Value.Month, _
                                     DateFishedPicker.Value.Day, _
                                     Globals.GetHour(GearStartTextbox.Text.Trim), _
                                     Globals.GetMinute(GearStartTextbox.Text.Trim), 0)

            ' Both times use the date in DateFishedPicker with hour and minute from the textboxes
            ' and seconds fixed at 0, so they can only differ by time of day until the next step.
            gearPulled = New DateTime(DateFishedPicker.Value.Year, _
                                      DateFishedPicker.Value.Month, _
                                      DateFishedPicker.Value.Day, _
                                      Globals.GetHour(GearEndTextbox.Text.Trim), _
                                      Globals.GetMinute(GearEndTextbox.Text.Trim), 0)

            'If the gear pulled is before the time gear started then assume it is the next day
            If gearPulled < gearStart Then
                ' Example: start 22:30, pulled 01:15 gives pulled = next day 01:15. Equal times
                ' are not shifted, and at most one day is added.
                gearPulled = DateAdd(DateInterval.Day, 1, gearPulled)
            End If

            fishingLocation = ""
            If Not FishingLocationComboBox.SelectedItem Is Nothing Then
                ' A selected Location supplies its LocationName; otherwise the typed text is
                ' saved, so free-text locations also persist.
                fishingLocation = CType(FishingLocationComboBox.SelectedItem, Location).LocationName
            Else
                fishingLocation = FishingLocationComboBox.Text.Trim
            End If

            ' Never changed in this method, so both the insert and the update send False and the
            ' stored object is set to False.
            Dim isHalibutTrip As Boolean = False

            'If the target species is not blank then get the target species name
            If Not TargetSpeciesCombobox.SelectedItem Is Nothing Then
                ' No selection gives an empty target species rather than the combo's text, unlike
                ' the location fields.
                targetSpecies = CType(TargetSpeciesCombobox.SelectedItem, Species).SpeciesName
            Else
                targetSpecies = ""
            End If

            'Get the geographic locations (location area was named sub area incorrectly)
            Dim statArea As Integer = CType(SubAreaComboBox.SelectedItem, Area).StatArea
            ' Expects SubAreaComboBox to hold a selected Area; both the primary stat area and sub
            ' area come from that one object.
            Dim subArea As String = CType(SubAreaComboBox.SelectedItem, Area).SubArea
            ' NullInt and "" together mean "no second area" and are what the checks below look
            ' for.
            Dim statArea2 As Integer = NullInt
            Dim subArea2 As String = ""

            ' The second area counts only when both second-area combos have a selection and
            ' neither shows "All"; otherwise the NullInt/"" defaults remain.
            If Not CreelArea2ComboBox.SelectedItem Is Nothing AndAlso _
               Not CreelArea2ComboBox.Text = "All" AndAlso _
               Not SubArea2ComboBox.SelectedItem Is Nothing AndAlso _
               Not SubArea2ComboBox.Text = "All" Then

                statArea2 = CType(SubArea2ComboBox.SelectedItem, Area).StatArea
                subArea2 = CType(SubArea2ComboBox.SelectedItem, Area).SubArea
            End If

            'Get the second fishing location
            secondFishingLocation = ""
            If Not FishingLocation2ComboBox.SelectedItem Is Nothing Then
                secondFishingLocation = CType(FishingLocation2ComboBox.SelectedItem, Location).LocationName
            Else
                secondFishingLocation = FishingLocation2ComboBox.Text.Trim
            End If

            Dim row As Integer
            'if the Area2 code is invalid, then clear it out by setting it to its original setting, and clear out the fishing location2 code
            If statArea2 = NullInt AndAlso subArea2 = "" Then
                secondFishingLocation = ""
                ' Comparing Value = "2" on an Object under Option Strict Off; a Nothing cell
                ' compares unequal and is left alone.
                For row = 0 To BiologicalDataDataGridView.Rows.Count - 1 Step 1
                    'If the catch is from the second fishing location then clear the catch location
                    If BiologicalDataDataGridView.Rows(row).Cells(1).Value = "2" Then
                        BiologicalDataDataGridView.Rows(row).Cells(1).Value = ""
                    End If
                Next
            End If

            ' A second area identical to the first in stat area, sub area and location is
            ' collapsed, and its rows are moved to location "1". Example: both set to 12 / "12-3"
            ' / "Bay" leaves only the first, with every "2" row becoming "1".
            If (statArea2 = statArea AndAlso subArea2 = subArea) AndAlso (secondFishingLocation = fishingLocation) Then
                statArea2 = NullInt
                subArea2 = ""
                secondFishingLocation = ""

                For row = 0 To BiologicalDataDataGridView.Rows.Count - 1 Step 1
                    'If the catch is from the second fishing location then change the catch location to the main fishing location
                    If BiologicalDataDataGridView.Rows(row).Cells(1).Value = "2" Then
                        BiologicalDataDataGridView.Rows(row).Cells(1).Value = "1"
                    End If
                Next
            End If


            'Save the logbook summary information
            'If the summary info does not yet exist then insert it
            If m_HalibutTripInfo Is Nothing Then

                ' The grid helper functions run here as arguments, after the location rewrites
                ' above, so the saved bio rows carry the normalized "1"/"2" values. CDec and CInt
                ' on the hours and anglers text throw on non-numeric input.
                returnValue = logbookBroker.InsertTripVesselCatchInfo(NullInt, _
                                                                      OperatorsNameTextbox.Text.Trim, _
                                                                      DateFishedPicker.Value.Date, _
                                                                      InterviewedYesRadioButton.Checked, _
                                                                      gearStart, _
                                                                      gearPulled, _
                                                                      CDec(HoursFishedTextbox.Text.Trim), _
                                                                      CInt(NumberAnglersTextbox.Text.Trim), _
                                                                      GuidedYesRadioButton.Checked, _
                                                                      statArea, _
                                                                      subArea, _
                                                                      fishingLocation, _
                                                                      statArea2, _
                                                                      subArea2, _
                                                                      secondFishingLocation, _
                                                                      False, _
                                                                      BookNumberTextbox.Text.Trim, _
                                                                      PageNumberTextBox.Text.Trim, _
                                                                      ShellfishOnlyTripCheckbox.Checked, _
                                                                      targetSpecies, _
                                                                      CommentsTextbox.Text.Trim, _
                                                                      VesselLodgeMarinaTextbox.Text.Trim, _
                                                                      isHalibutTrip, _
                                                                      MammalEncountersTextBox.Text.Trim, _
                                                                      EnvironmentalConditionsTextBox.Text.Trim, _
                                                                      EcologicalConditionsTextBox.Text.Trim, _
                                                                      GetSalmonCatch, GetCatch, GetBioData)

                'If the record was successfully added
                '  Get the record back from the database
                '  The newly created Id is necessary for adding the other information
                '  Always Set the m_LogIndex to the last index of the list when it is updated
                If returnValue Then
                    ' The returned record replaces m_HalibutTripInfo, so the next SaveForm call
                    ' takes the update branch for the same trip.
                    m_HalibutTripInfo = logbookBroker.GetLastRecord
                    m_TripVesselLogs.Add(m_HalibutTripInfo)
                    ' The new trip is appended, so its position is the last index of
                    ' m_TripVesselLogs.
                    m_LogIndex = m_TripVesselLogs.Count - 1
                End If
            Else

                ' Same argument list as the insert, plus the current TripID at the end to pick the
                ' row to update.
                returnValue = logbookBroker.UpdateTripVesselInfo(NullInt, _
                                                                 OperatorsNameTextbox.Text.Trim, _
                                                                 DateFishedPicker.Value.Date, _
                                                                 InterviewedYesRadioButton.Checked, _
                                                                 gearStart, _
                                                                 gearPulled, _
                                                                 CDec(HoursFishedTextbox.Text.Trim), _
                                                                 CInt(NumberAnglersTextbox.Text.Trim), _
                                                                 GuidedYesRadioButton.Checked, _
                                                                 statArea, _
                                                                 subArea, _
                                                                 fishingLocation, _
                                                                 statArea2, _
                                                                 subArea2, _
                                                                 secondFishingLocation, _
                                                                 False, _
                                                                 BookNumberTextbox.Text.Trim, _
                                                                 PageNumberTextBox.Text.Trim, _
                                                                 ShellfishOnlyTripCheckbox.Checked, _
                                                                 targetSpecies, _
                                                                 CommentsTextbox.Text.Trim, _
                                                                 VesselLodgeMarinaTextbox.Text.Trim, _
                                                                 isHalibutTrip, _
                                                                 MammalEncountersTextBox.Text.Trim, _
                                                                 EnvironmentalConditionsTextBox.Text.Trim, _
                                                                 EcologicalConditionsTextBox.Text.Trim, _
                                                                 GetSalmonCatch, GetCatch, GetBioData, m_HalibutTripInfo.TripID)

                ' On failure the in-memory trip keeps its previous values, so it still matches
                ' what the database last accepted.
                If returnValue Then
                    'update the record m_HalibutTripInfo points at, changing just the fields which you can set with the UI
                    With m_HalibutTripInfo
                        ' The values are re-read from the same controls and locals passed to the
                        ' broker, so the object matches the saved row; VesselID and Uploaded are
                        ' reset exactly as the update sent them.
                        .VesselID = NullInt
                        .OperatorsName = OperatorsNameTextbox.Text.Trim
                        .DateFished = DateFishedPicker.Value.Date
                        .Interviewed = InterviewedYesRadioButton.Checked
                        .GearStart = gearStart
                        .GearPulled = gearPulled
                        .HoursFished = CDec(HoursFishedTextbox.Text.Trim)
                        .NumberOfAnglers = CInt(NumberAnglersTextbox.Text.Trim)
                        .Guided = GuidedYesRadioButton.Checked
                        .StatArea = statArea
                        .SubArea = subArea
                        .FishingLocation = fishingLocation
                        .StatArea2 = statArea2
                        .SubArea2 = subArea2
                        .FishingLocation2 = secondFishingLocation
                        .Uploaded = False
                        .BookNumber = BookNumberTextbox.Text.Trim
                        .PageNumber = PageNumberTextBox.Text.Trim
                        .ShellfishOnly = ShellfishOnlyTripCheckbox.Checked
                        .TargetSpecies = targetSpecies
                        .Comments = CommentsTextbox.Text.Trim
                        .VesselLodgeMarina = VesselLodgeMarinaTextbox.Text.Trim
                        .IsHalibutTrip = isHalibutTrip
                        .MammalEncounters = MammalEncountersTextBox.Text.Trim()
                        .EnvironmentalConditions = EnvironmentalConditionsTextBox.Text.Trim()
                        .EcologicalConditions = EcologicalConditionsTextBox.Text.Trim()
                    End With
                End If
            End If

            'Update the logbook summary information success label
            If returnValue Then
                ' Only one label is written per save; neither method clears the other label, so an
                ' earlier message can remain visible.
                LogbookSummaryInfoSuccessLabel.Text = "The information was saved successully."
            Else
                LogbookSummaryInfoFailureLabel.Text = "There was an error saving the information."
            End If
        End If
        ' False both when validation fails and when the broker reports failure.
        Return returnValue

    End Function


    ''' <summary>
    ''' Builds one HalibutCatch per other-catch row that has a species and at least a kept or a
    ''' released count; rows with neither are skipped.
    ''' </summary>
    Private Function GetCatch() As List(Of HalibutCatch)

        Dim halibutCatchList As New List(Of HalibutCatch)
        Dim catchItem As HalibutCatch = Nothing

        For Each row As DataGridViewRow In OtherCatchDataGridView.Rows

            ' If the cell is not empty and not a blank string
            If Not row.Cells(0).Value Is Nothing AndAlso _
                     Not row.Cells(0).Value.ToString = "" Then

                'If the row does not have either kept or released then do not save it
                If Not row.Cells(1).Value Is Nothing AndAlso Not row.Cells(1).Value.ToString = "" Then
                    'Just continue (there is nothing to skip)
                ElseIf row.Cells(2).Value Is Nothing OrElse row.Cells(2).Value.ToString = "" Then
                    ' Reached only when kept is blank and released is blank too. Example: kept "",
                    ' released "3" is saved with Kept = NullInt and Released = 3.
                    Continue For
                End If

                catchItem = New HalibutCatch
                'set the catch item's name to the species' name, if a species object is tagged in the spesifies cell, else use the text of the spesifies control
                If Not row.Cells(0).Tag Is Nothing Then
                    ' A Species in the cell's Tag takes priority over the displayed text, so the
                    ' stored name is the catalogue name when one is attached.
                    catchItem.SpeciesName() = (CType(row.Cells(0).Tag, Species).SpeciesName)
                Else
                    catchItem.SpeciesName() = (row.Cells(0).Value.ToString)
                End If
                'Set the weigh type based on the species type, or pieces
                If Not row.Cells(0).Tag Is Nothing Then
                    ' Every branch assigns "pcs", so shellfish and all other species currently get
                    ' the same weigh type.
                    If (CType(row.Cells(0).Tag, Species).SpeciesType) = "Shellfish" Then
                        catchItem.WeighType() = "pcs"
                    Else
                        catchItem.WeighType() = "pcs"
                    End If
                Else
                    catchItem.WeighType() = "pcs"
                End If

                If Not row.Cells(1).Value Is Nothing AndAlso row.Cells(1).Value.ToString <> "" Then
                    ' CInt on the cell text rounds fractional input and raises
                    ' InvalidCastException on non-numeric text; blank becomes NullInt.
                    catchItem.Kept = CInt(row.Cells(1).Value.ToString)
                Else
                    catchItem.Kept = NullInt
                End If

                If Not row.Cells(2).Value Is Nothing AndAlso row.Cells(2).Value.ToString <> "" Then
                    catchItem.Released = CInt(row.Cells(2).Value.ToString)
                Else
                    catchItem.Released = NullInt
                End If
                halibutCatchList.Add(catchItem)
            End If
        Next
        Return halibutCatchList
    End Function

    ''' <summary>
    ''' Builds one HalibutSalmonCatch per salmon row that has any of the five count cells filled;
    ''' blank counts become NullInt.
    ''' </summary>
    Private Function GetSalmonCatch() As List(Of HalibutSalmonCatch)
        Dim salmonCatchList As New List(Of HalibutSalmonCatch)
        Dim catchItem As HalibutSalmonCatch = Nothing

        ' In the test below, AndAlso binds tighter than OrElse, so each null check pairs with its
        ' own empty-string check. The ElseIf then skips only rows where cell 5 is also blank.
        For Each row As DataGridViewRow In SalmonDataGridView.Rows

            'If the present kept, absent kept, present released, absent released or unknown released is not null and it is not an empty string
            If Not row.Cells(1).Value Is Nothing AndAlso row.Cells(1).Value.ToString <> "" OrElse
                Not row.Cells(2).Value Is Nothing AndAlso row.Cells(2).Value.ToString <> "" OrElse
                Not row.Cells(3).Value Is Nothing AndAlso row.Cells(3).Value.ToString <> "" OrElse
                Not row.Cells(4).Value Is Nothing AndAlso row.Cells(4).Value.ToString <> "" Then
                'Store the Data
            ElseIf row.Cells(5).Value Is Nothing OrElse row.Cells(5).Value.ToString = "" Then
                'This row has no catch values (atleast one of the catch values should be selected)
                Continue For

            End If

            catchItem = New HalibutSalmonCatch
            ' The species comes only from the row's Tag, so every salmon row that has a count must
            ' carry a Species there; the visible cell text is not used.
            catchItem.SpeciesName = CType(row.Cells(0).Tag, Species).SpeciesName

            If Not row.Cells(1).Value Is Nothing AndAlso row.Cells(1).Value.ToString <> "" Then
                catchItem.PresentKept = CInt(row.Cells(1).Value.ToString)
            Else
                catchItem.PresentKept = NullInt
            End If

            If Not row.Cells(2).Value Is Nothing AndAlso row.Cells(2).Value.ToString <> "" Then
                catchItem.AbsentKept = CInt(row.Cells(2).Value.ToString)
            Else
                catchItem.AbsentKept = NullInt
            End If

            If Not row.Cells(3).Value Is Nothing AndAlso row.Cells(3).Value.ToString <> "" Then
                catchItem.PresentReleased = CInt(row.Cells(3).Value.ToString)
            Else
                catchItem.PresentReleased = NullInt
            End If

            If Not row.Cells(4).Value Is Nothing AndAlso row.Cells(4).Value.ToString <> "" Then
                catchItem.AbsentReleased = CInt(row.Cells(4).Value.ToString)
            Else
                catchItem.AbsentReleased = NullInt
            End If

            If Not row.Cells(5).Value Is Nothing AndAlso row.Cells(5).Value.ToString <> "" Then
                ' Unknown released alone is enough for a row to be saved; the other four counts
                ' are then NullInt.
                catchItem.UnknownReleased = CInt(row.Cells(5).Value.ToString)
            Else
                catchItem.UnknownReleased = NullInt
            End If

            salmonCatchList.Add(catchItem)

        Next
        Return salmonCatchList

    End Function


    ''' <summary>
    ''' Produces one HalibutBioData per bio row whose species cell is not blank, mapping each column
    ''' to a field; blank numeric cells become NullInt or NullDec.
    ''' </summary>
    Private Function GetBioData() As List(Of HalibutBioData)
        Dim biologicalDataList As New List(Of HalibutBioData)
        Dim bioDataitem As HalibutBioData = Nothing

        For Each row As DataGridViewRow In BiologicalDataDataGridView.Rows

            'If the species cell is not empty
            If Not row.Cells(0).Value Is Nothing AndAlso _
                row.Cells(0).Value.ToString <> "" Then

                bioDataitem = New HalibutBioData
                '#Species
                'Code to get the species name (Without converting unreported species)
                Dim currCellAsComboBoxCell As DataGridViewComboBoxCell = CType(row.Cells(0), DataGridViewComboBoxCell)
                ' IndexOf finds the combo item equal to the cell value. A value that is not one of
                ' the items gives -1, and the raw text is saved instead.
                Dim itemIndex As Integer = currCellAsComboBoxCell.Items.IndexOf(currCellAsComboBoxCell.Value)
                Dim selectedItem As Species = Nothing
                If itemIndex > -1 Then
                    selectedItem = CType(currCellAsComboBoxCell.Items(itemIndex), Species)
                End If

                If Not selectedItem Is Nothing Then
                    bioDataitem.SpeciesName() = selectedItem.SpeciesName
                Else
                    bioDataitem.SpeciesName() = row.Cells(0).Value.ToString
                End If

                ' Only the quota string sets QuotaCatch; recreational halibut rows are saved with
                ' False.
                If bioDataitem.SpeciesName = HALIBUT_QUOTA_STRING Then
                    bioDataitem.QuotaCatch = True
                Else
                    bioDataitem.QuotaCatch = False
                End If

                If row.Cells(1).Value Is Nothing OrElse row.Cells(1).Value.ToString = "" Then
                    bioDataitem.FishingLocationIndex = NullInt
                Else
                    ' Holds the "1"/"2" location codes as rewritten by SaveForm before this runs;
                    ' blank becomes NullInt.
                    bioDataitem.FishingLocationIndex = CInt(row.Cells(1).Value)
                End If

                If Not row.Cells(2).Value Is Nothing Then
                    ' A Nothing cell leaves Released at the object's default; otherwise only "R"
                    ' means released.
                    bioDataitem.Released = IIf(row.Cells(2).Value.ToString = "R", True, False)
                End If

                '#Length
                'Length is saved as a decimal
                If Not row.Cells(3).Value Is Nothing AndAlso _
                      row.Cells(3).Value.ToString <> "" Then

                    ' The unit is read together with the length, matching the length/unit pairing
                    ' BioDataIsValid enforces.
                    bioDataitem.ForkLength = CDec(row.Cells(3).Value.ToString)
                    bioDataitem.ForkLengthUnit = row.Cells(4).Value.ToString
                Else
                    bioDataitem.ForkLength = NullDec
                    bioDataitem.ForkLengthUnit = ""
                End If

                '#Weight
                If Not row.Cells(5).Value Is Nothing AndAlso _
                      row.Cells(5).Value.ToString <> "" Then

                    ' Same as length: a weight is stored only with its unit, and a blank weight
                    ' stores NullDec and an empty unit.
                    bioDataitem.Weight = CDec(row.Cells(5).Value.ToString)
                    bioDataitem.WeightUnit = row.Cells(6).Value.ToString
                Else
                    bioDataitem.Weight = NullDec
                    bioDataitem.WeightUnit = ""
                End If

                '#Sex
                If row.Cells(7).Value Is Nothing Then
                    bioDataitem.Sex = ""
                Else
                    bioDataitem.Sex = row.Cells(7).Value.ToString
                End If

                '#Adipose
                If row.Cells(8).Value Is Nothing Then
                    bioDataitem.AdiposeFIN = ""
                Else
                    bioDataitem.AdiposeFIN = row.Cells(8).Value.ToString
                End If

                '#Head Tag
                If row.Cells(9).Value Is Nothing Then
                    bioDataitem.HeadTagNumber = ""
                Else
                    bioDataitem.HeadTagNumber = row.Cells(9).Value.ToString
                End If

                '#DNA Number
                If row.Cells(10).Value Is Nothing OrElse row.Cells(10).Value.ToString = "" Then
                    ' DNA, sample book and scale numbers are integers; blank cells store NullInt
                    ' and non-numeric text makes CInt throw.
                    bioDataitem.DNANumber = NullInt
                Else
                    bioDataitem.DNANumber = CInt(row.Cells(10).Value.ToString)
                End If

                '#Sample Book Number
                If row.Cells(11).Value Is Nothing OrElse row.Cells(11).Value.ToString = "" Then
                    bioDataitem.SampleBookNumber = NullInt
                Else
                    bioDataitem.SampleBookNumber = CInt(row.Cells(11).Value.ToString)
                End If

                '#Scale Number
                If row.Cells(12).Value Is Nothing OrElse row.Cells(12).Value.ToString = "" Then
                    bioDataitem.ScaleNumber = NullInt
                Else
                    bioDataitem.ScaleNumber = CInt(row.Cells(12).Value.ToString)
                End If

                '#Flesh Color
                If row.Cells(FleshColorColumn.Index).Value Is Nothing Then
                    bioDataitem.FleshColor = NullInt
                Else
                    ' The flesh colour cell is found through its column object rather than a fixed
                    ' index, and holds a FleshColor object whose ID is stored.
                    bioDataitem.FleshColor = CType(row.Cells(FleshColorColumn.Index).Value, FleshColor).FleshColorID
                End If

                '#Otolith Number
                If row.Cells(14).Value Is Nothing Then
                    bioDataitem.Otolith = ""
                Else
                    ' Otolith is kept as text, limited to 16 characters by BioDataIsValid.
                    bioDataitem.Otolith = row.Cells(14).Value.ToString
                End If

                biologicalDataList.Add(bioDataitem)

            End If
        Next
        ' Rows are returned in grid order, and blank species rows are left out.
        Return biologicalDataList

    End Function


#End Region

End Class
