Partial Public Class LogbookControl
    Inherits System.Windows.Forms.UserControl

#Region " Member Variables "
#End Region

#Region " Controls "
#End Region

#Region " Private Methods "

    ''' <summary>
    ''' ClearAll also clears trip-level fields and takes the page number from the last stored
    ''' record. Otherwise the page shown on screen is used. In both cases the page is then
    ''' incremented. ResetCalendar moves the date to the last stored trip, or to MaxDate if there is
    ''' none.
    ''' </summary>
    Private Sub ClearForm(ByVal ClearAll As Boolean, ByVal ResetCalendar As Boolean)

        ' End any open cell edit first, so that no cell is still in edit mode while its value is
        ' reset below.
        SalmonDataGridView.EndEdit()
        BiologicalDataDataGridView.EndEdit()
        OtherCatchDataGridView.EndEdit()

        ' Get pointer to a broker to get the last record in our database
        Dim ThisHalibutTripInfoBroker As New HalibutTripInfoBroker()

        ' We start with an empty string page number in case there are no 
        ' existing logbooks in our database.  We will index off that.
        Dim thisPageNumber As String = ""
        Dim ThisHalibutTripInfo As HalibutTripInfo

        ' Does calling code ask for all data points to be cleared including NEW TRIP only
        ' information such as Operator's Name, Book Number, etc.?
        If ClearAll Then

            ' Yes, clear all fields.
            OperatorsNameTextbox.Text = ""
            ' Nothing here is Color.Empty, which returns the control to its default back colour
            ' and removes any highlight set earlier.
            OperatorsNameTextbox.BackColor = Nothing
            BookNumberTextbox.Text = ""
            BookNumberTextbox.BackColor = Nothing

            PageNumberTextBox.Text = ""
            PageNumberTextBox.BackColor = Nothing
            VesselLodgeMarinaTextbox.Text = ""
            VesselLodgeMarinaTextbox.BackColor = Nothing

            ThisHalibutTripInfo = ThisHalibutTripInfoBroker.GetLastRecord()

            If Not ThisHalibutTripInfo Is Nothing Then
                thisPageNumber = ThisHalibutTripInfo.PageNumber
            End If
        Else
            ' Otherwise continue from the page number currently shown.
            thisPageNumber = PageNumberTextBox.Text.Trim()
        End If

        ' If the current page number is not blank, attempt to increment it.
        If thisPageNumber = "" Then
        Else

            ' Take page number from before and separate it into any leading alpha chars
            ' and trailing numerals.
            Dim NumCharArray() As Char = thisPageNumber.ToString.Trim().ToCharArray()
            ' Digits are collected only from the end of the string, so "12A" yields none and the
            ' page number is left alone. With ClearAll that means a blank page; without it, the
            ' page keeps its current text.
            Dim TrailingNum As String = ""

            ' Loop through all characters from the back to the front and pull out
            ' the trailing numerals.
            For i As Integer = NumCharArray.Count - 1 To 0 Step -1
                If IsNumeric(NumCharArray(i)) Then
                    TrailingNum = NumCharArray(i) & TrailingNum
                Else
                    ' Once we find that our character is no longer a number, 
                    ' we are done.
                    Exit For
                End If
            Next

            ' If the trailing number section is blank after pulling out the number
            ' then we ignore incrementing logic.
            ' Otherwise, if we pulled out a trailing number at the end of the string
            ' we default on that data.
            If Not TrailingNum.Trim() = "" And IsNumeric(TrailingNum) Then
                ' Pull out the trailing number section and increment by one.
                Dim ThisNum As Integer = CInt(TrailingNum) + 1
                ' Increment and pad to the left to keep the format.
                PageNumberTextBox.Text = thisPageNumber.TrimEnd(TrailingNum.ToCharArray()) & ThisNum.ToString.PadLeft(TrailingNum.Count(), "0")
            End If

        End If

        ' Set up the calendar if we have multiple gears and some may have been pulled on
        ' after midnight.
        Call Me.SetupCalendar()

        ' Reset date fished to most recently entered date?
        If ResetCalendar Then
            ' Yes
            ' Pull out last trip ignoring any actively being edited trips from the UI.
            Dim ThisLastHalibutTripInfo As HalibutTripInfo = ThisHalibutTripInfoBroker.GetLastRecord(False)

            ' Did we find a last trip record?
            If (ThisLastHalibutTripInfo Is Nothing) Then
                ' Failed to find last trip record, set date picker to MaxDate value
                DateFishedPicker.Value = DateFishedPicker.MaxDate()
            Else
                ' Successfully found a last trip record.  Set date picker to that date
                DateFishedPicker.Value = ThisLastHalibutTripInfo.DateFished
            End If
        End If

        ' Clear out all remaining fields.
        ShellfishOnlyTripCheckbox.Checked = False
        ShellfishOnlyTripCheckbox.TabStop = True

        TargetSpeciesCombobox.SelectedItem = Nothing
        TargetSpeciesCombobox.BackColor = Color.White

        CommentsTextbox.Text = ""
        CommentsTextbox.BackColor = Nothing

        GuidedYesRadioButton.Checked = False
        GuidedYesRadioButton.BackColor = Nothing
        GuidedYesRadioButton.TabStop = True

        GuidedNoRadioButton.Checked = False
        GuidedNoRadioButton.BackColor = Nothing
        GuidedNoRadioButton.TabStop = True

        NumberAnglersTextbox.Text = ""
        NumberAnglersTextbox.BackColor = Nothing

        ' Clean up variables used as ComboBox pointers
        Dim CreelAreaComboBox As ComboBox = Nothing
        ' These locals share names with the form's fields, so later uses of these names in this
        ' method refer to the locals, not the fields.
        Dim SubAreaComboBox As ComboBox = Nothing
        Dim FishingLocationComboBox As ComboBox = Nothing

        ' Clear out any simple dropdowns
        Dim ThisArea As New Area
        ThisArea.SubArea = "All"

        For gear As Integer = 1 To 2

            ' Controls are found by name, so gear 1 maps to "CreelAreaComboBox" and gear 2 to
            ' "CreelArea2ComboBox". Each must be a direct child of ControlsPanel with that exact
            ' name, or the lookup gives Nothing and the next line throws.
            CreelAreaComboBox = DirectCast(ControlsPanel.Controls.Item("CreelArea" & IIf(gear = 1, "", gear) & "ComboBox"), ComboBox)
            SubAreaComboBox = DirectCast(ControlsPanel.Controls.Item("SubArea" & IIf(gear = 1, "", gear) & "ComboBox"), ComboBox)
            FishingLocationComboBox = DirectCast(ControlsPanel.Controls.Item("FishingLocation" & IIf(gear = 1, "", gear) & "ComboBox"), ComboBox)

            ' The loop always runs for gears 1 and 2, so both sets of area controls must exist.
            CreelAreaComboBox.SelectedItem = "All"
            CreelAreaComboBox.BackColor = Color.White

            SubAreaComboBox.SelectedItem = ThisArea
            SubAreaComboBox.BackColor = Nothing

            FishingLocationComboBox.SelectedItem = Nothing
            FishingLocationComboBox.BackColor = Nothing
            FishingLocationComboBox.Text() = ""

        Next

        InterviewedYesRadioButton.Checked = False
        InterviewedYesRadioButton.BackColor = Nothing
        InterviewedYesRadioButton.TabStop = True

        InterviewedNoRadioButton.Checked = False
        InterviewedNoRadioButton.BackColor = Nothing
        InterviewedNoRadioButton.TabStop = True

        GearStartTextbox.Text = ""
        GearStartTextbox.BackColor = Nothing

        GearEndTextbox.Text = ""
        GearEndTextbox.BackColor = Nothing

        HoursFishedTextbox.Text = ""
        HoursFishedTextbox.BackColor = Nothing

        MammalEncountersTextBox.Text = ""
        EnvironmentalConditionsTextBox.Text = ""
        EcologicalConditionsTextBox.Text = ""

        ' BEGIN - Salmon GridView Reset
        For Each ThisRow As DataGridViewRow In SalmonDataGridView.Rows
            ' Only the count cells 1 to 5 are cleared; the salmon rows and their species cell 0
            ' stay.
            ThisRow.Cells(1).Value = ""
            ThisRow.Cells(1).Style.BackColor = Nothing
            ThisRow.Cells(2).Value = ""
            ThisRow.Cells(2).Style.BackColor = Nothing

            ThisRow.Cells(3).Value = ""
            ThisRow.Cells(3).Style.BackColor = Nothing
            ThisRow.Cells(4).Value = ""
            ThisRow.Cells(4).Style.BackColor = Nothing

            ThisRow.Cells(5).Value = ""
            ThisRow.Cells(5).Style.BackColor = Nothing
        Next
        ' END - Salmon GridView Reset

        ' BEGIN - Other Catch GridView Reset
        For Each ThisRow As DataGridViewRow In OtherCatchDataGridView.Rows
            ThisRow.Cells(1).Value = ""
            ThisRow.Cells(1).Style.BackColor = Nothing
            ThisRow.Cells(2).Value = ""
            ThisRow.Cells(2).Style.BackColor = Nothing
        Next

        ' End any active edits so that our get row count doesn't include 
        ' in-edit rows.
        OtherCatchDataGridView.EndEdit()

        ' Walk backwards so that RemoveAt does not shift the indexes still to be visited. Rows
        ' with a read-only species cell are the fixed rows and stay; every other row is removed.
        For i As Integer = OtherCatchDataGridView.RowCount - 1 To 0 Step -1
            With OtherCatchDataGridView.Rows(i)
                If Not .Cells(0).ReadOnly() Then
                    OtherCatchDataGridView.Rows.RemoveAt(i)
                End If
            End With
        Next

        ' BEGIN - Finally, we add back our last, empty row for the other catch
        AddOtherSpeciesRow()
        ' END - Other Catch GridView Reset

        ' BEGIN - Biological Data GridView Reset

        ' Reset to now be blank
        BiologicalDataDataGridView.Rows.Clear()
        ' The biological grid keeps one blank row, which LoadBiologicalData fills first before it
        ' adds more rows.
        AddBiologicalDataRow(Nothing)
        ' END - Biological Data GridView Reset

        VesselSaveToolStripButton.Enabled = False

        ' Controls move up by the panel height only when the panel really goes from visible to
        ' hidden. This mirrors the move down in VesselSaveToolStripButton_Click, so repeated calls
        ' do not drift the layout.
        If LogbookSummaryInfoSuccessPanel.Visible Then
            LogbookSummaryInfoSuccessPanel.Visible = False

            For count As Integer = 0 To Me.Controls.Count - 1
                Dim c As Control = Me.Controls.Item(count)
                c.Location = New Point(Me.Controls.Item(count).Location.X, (Me.Controls.Item(count).Location.Y - LogbookSummaryInfoSuccessPanel.Height))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Only rows below RowCount are cleared; a larger index does nothing.
    ''' </summary>
    Private Sub ClearBioDataLine(ByVal RowIndex As Integer)

        If BiologicalDataDataGridView.RowCount > RowIndex Then
            With BiologicalDataDataGridView.Rows(RowIndex)

                ' BEGIN - Clear out Bio Data Line
                .Cells(0).Value = ""
                .Cells(0).Style.BackColor = Color.White

                .Cells(1).Value = ""
                .Cells(1).Style.BackColor = Color.White

                .Cells(2).Value = ""
                .Cells(2).Style.BackColor = Color.White
                ' Column 2 must be a button column for this cast to succeed.
                CType(.Cells(2), DataGridViewButtonCell).FlatStyle = FlatStyle.Standard

                .Cells(3).Value = ""
                .Cells(3).Style.BackColor = Color.White

                .Cells(4).Value = ""
                .Cells(4).Style.BackColor = Color.White

                .Cells(5).Value = ""
                .Cells(5).Style.BackColor = Color.White

                .Cells(6).Value = ""
                .Cells(6).Style.BackColor = Color.White

                .Cells(7).Value = ""
                .Cells(7).Style.BackColor = Color.White
                .Cells(8).Value = ""
                .Cells(8).Style.BackColor = Color.White
                .Cells(9).Value = ""
                .Cells(9).Style.BackColor = Color.White
                .Cells(10).Value = ""
                .Cells(10).Style.BackColor = Color.White

                .Cells(11).Value = ""
                .Cells(11).Style.BackColor = Color.White

                .Cells(12).Value = ""
                .Cells(12).Style.BackColor = Color.White

                .Cells(13).Value = Nothing
                .Cells(13).Style.BackColor = Color.White

                .Cells(14).Value = ""
                .Cells(14).Style.BackColor = Color.White

                ' END - Clear out Bio Data Line
            End With
        End If

    End Sub

    ''' <summary>
    ''' Expects a cleared form from ClearForm. TargetSpecies is skipped when it is empty, so the
    ''' previous selection would otherwise stay.
    ''' </summary>
    Private Sub LoadForm(ByVal HalibutTripInfo As HalibutTripInfo)
        With HalibutTripInfo

            ' Basic Form Fields
            BookNumberTextbox.Text = HalibutTripInfo.BookNumber
            PageNumberTextBox.Text = HalibutTripInfo.PageNumber
            ShellfishOnlyTripCheckbox.Checked = HalibutTripInfo.ShellfishOnly

            If HalibutTripInfo.TargetSpecies <> "" Then
                TargetSpeciesCombobox.SelectedItem = HalibutTripInfo.TargetSpecies
            End If

            CommentsTextbox.Text = HalibutTripInfo.Comments
            VesselLodgeMarinaTextbox.Text = HalibutTripInfo.VesselLodgeMarina

            OperatorsNameTextbox.Text = HalibutTripInfo.OperatorsName
            GuidedYesRadioButton.Checked = .Guided
            GuidedNoRadioButton.Checked = Not .Guided

            NumberAnglersTextbox.Text = .NumberOfAnglers

            ' Area Selection Fields
            ' Pull our (Stat Area & Sub Area) into an object to 
            ' normalize grabbing the data.
            Dim TempArea As New Area()
            TempArea.StatArea = .StatArea
            TempArea.SubArea = .SubArea

            ' Set our Creel Area to just the Stat Area number
            CreelAreaComboBox.SelectedItem = TempArea.StatArea.ToString()
            ' Our Sub Area is fully qualified
            SubAreaComboBox.SelectedItem = TempArea

            FishingLocationComboBox.SelectedItem = .FishingLocation
            ' A location not in the list is still shown as typed text, and the typed text only
            ' replaces the selection when no item matched.
            If FishingLocationComboBox.SelectedItem Is Nothing Then FishingLocationComboBox.Text = .FishingLocation

            ' Pull our second (Stat Area & Sub Area) into an object to 
            ' normalize grabbing the data.
            Dim TempArea2 As New Area()
            TempArea2.StatArea = .StatArea2
            TempArea2.SubArea = .SubArea2

            ' Set our Creel Area to just the Stat Area number
            If TempArea2.StatArea <> NullInt Then
                ' A StatArea2 of -9999 means no second area, so the first entry is selected.
                CreelArea2ComboBox.SelectedItem = TempArea2.StatArea.ToString()
            Else : CreelArea2ComboBox.SelectedIndex = 0
            End If
            ' Our Sub Area is fully qualified
            If TempArea2.StatArea <> NullInt AndAlso TempArea2.SubArea.ToString() <> "" Then
                ' The second sub area is selected only when both the stat area and the sub area
                ' are set.
                SubArea2ComboBox.SelectedItem = TempArea2
            Else : SubArea2ComboBox.SelectedIndex = 0
            End If

            '  Second Area's fishing location
            FishingLocation2ComboBox.SelectedItem = .FishingLocation2
            If FishingLocation2ComboBox.SelectedItem Is Nothing Then FishingLocation2ComboBox.Text = .FishingLocation2

            InterviewedYesRadioButton.Checked = .Interviewed
            InterviewedNoRadioButton.Checked = Not .Interviewed

            ' DateTimePicker throws if the value is outside MinDate to MaxDate.
            Me.DateFishedPicker.Value = .DateFished

            ' The gear pull times are stored as pure date times.  To pull out the 
            ' Gear Start time we just want the Time portion of our DateTime object.
            GearStartTextbox.Text = .GearStart.Hour().ToString.PadLeft(2, "0") & ":" & .GearStart.Minute().ToString.PadLeft(2, "0")
            GearEndTextbox.Text = .GearPulled.Hour().ToString.PadLeft(2, "0") & ":" & HalibutTripInfo.GearPulled.Minute().ToString.PadLeft(2, "0")
            ' END - Tab 2 data

            ' BEGIN - Tab 3, 4, & 5 data
            HoursFishedTextbox.Text = .HoursFished

            ' BEGIN - Tab 3 data
            MammalEncountersTextBox.Text = .MammalEncounters
            EnvironmentalConditionsTextBox.Text = .EnvironmentalConditions
            EcologicalConditionsTextBox.Text = .EcologicalConditions
            ' End Tab 3 data
            LoadSalmonCatch(.TripID)
            ' These loads fill grids that ClearForm reset; each uses TripID to fetch that trip's
            ' rows.
            LoadOtherCatch(.TripID)
            LoadBiologicalData(.TripID)
            ' END - Tab 3, 4, & 5 data

        End With

        ' Set our focus on initial load to a harmless control
        BookNumberLabel.Focus()

        ' Force our UI to refresh immediately.
        Me.Refresh()

        ' Now that we are done loading the form and don't consider ourselves dirty, 
        ' set our save button back to false.
        VesselSaveToolStripButton.Enabled = False
    End Sub

    Private Sub LoadSalmonCatch(ByVal TripID As Integer)

        Dim HalibutSalmonCatchCol As List(Of HalibutSalmonCatch)
        Dim ThisHalibutSalmonCatchBroker As New HalibutSalmonCatchBroker()
        HalibutSalmonCatchCol = ThisHalibutSalmonCatchBroker.GetRecords(TripID)

        For count As Integer = 0 To HalibutSalmonCatchCol.Count - 1
            With HalibutSalmonCatchCol.Item(count)

                For Each Row As DataGridViewRow In SalmonDataGridView.Rows
                    ' Every salmon row must have a non-Nothing Tag, because GetType is called on
                    ' it. Records whose species matches no row are not shown.
                    If Row.Cells(0).Tag.GetType() Is GetType(Species) AndAlso Row.Cells(0).Tag.Equals( _
                            New Species(.SpeciesName, "")) Then
                        ' -9999 marks a count that was not entered, and it is shown as a blank
                        ' cell.
                        If .PresentKept <> NullInt Then
                            Row.Cells(1).Value = .PresentKept
                        Else : Row.Cells(1).Value = ""
                        End If
                        If .AbsentKept = NullInt Then
                            Row.Cells(2).Value = ""
                        Else : Row.Cells(2).Value = .AbsentKept
                        End If
                        If .PresentReleased = NullInt Then
                            Row.Cells(3).Value = ""
                        Else : Row.Cells(3).Value = .PresentReleased
                        End If
                        If .AbsentReleased = NullInt Then
                            Row.Cells(4).Value = ""
                        Else : Row.Cells(4).Value = .AbsentReleased
                        End If
                        If .UnknownReleased = NullInt Then
                            Row.Cells(5).Value = ""
                        Else : Row.Cells(5).Value = .UnknownReleased
                        End If
                        Exit For
                    End If
                Next
            End With
        Next

    End Sub

    Private Sub LoadOtherCatch(ByVal TripID As Integer)

        Dim HalibutCatchCol As List(Of HalibutCatch)
        Dim ThisHalibutCatchBroker As New HalibutCatchBroker()
        HalibutCatchCol = ThisHalibutCatchBroker.GetRecords(TripID)
        Dim RowFound As Boolean = False

        For count As Integer = 0 To HalibutCatchCol.Count - 1
            RowFound = False
            With HalibutCatchCol.Item(count)

                For Each Row As DataGridViewRow In OtherCatchDataGridView.Rows

                    If Not Row.Cells(0).Tag Is Nothing AndAlso Row.Cells(0).Tag.Equals( _
                            New Species(.SpeciesName, "")) Then
                        If .Kept = NullInt Then
                            Row.Cells(1).Value = ""
                        Else : Row.Cells(1).Value = .Kept
                        End If

                        If .Released = NullInt Then
                            Row.Cells(2).Value = ""
                        Else : Row.Cells(2).Value = .Released
                        End If

                        RowFound = True
                        Exit For
                    End If
                Next

                ' A species with no fixed row goes into the last grid row, and its cell 0 gets the
                ' Species as both Tag and Value, because that species is not in the database.
                If Not RowFound Then
                    If .Kept = NullInt Then
                        OtherCatchDataGridView.Rows.Item(OtherCatchDataGridView.RowCount - 1).Cells(1).Value = ""
                    Else : OtherCatchDataGridView.Rows.Item(OtherCatchDataGridView.RowCount - 1).Cells(1).Value = .Kept
                    End If

                    If .Released = NullInt Then
                        OtherCatchDataGridView.Rows.Item(OtherCatchDataGridView.RowCount - 1).Cells(2).Value = ""
                    Else : OtherCatchDataGridView.Rows.Item(OtherCatchDataGridView.RowCount - 1).Cells(2).Value = .Released
                    End If

                    ' Exception:  Need to set our Species differently:
                    ' Here we expect to see a Species passed back that is 
                    ' not in our database.
                    OtherCatchDataGridView.Rows.Item(OtherCatchDataGridView.RowCount - 1).Cells(0).Tag = New Species(.SpeciesName, "")
                    OtherCatchDataGridView.Rows.Item(OtherCatchDataGridView.RowCount - 1).Cells(0).Value = New Species(.SpeciesName, "")
                End If

            End With
        Next

    End Sub

    Private Sub LoadBiologicalData(ByVal TripID As Integer)

        Dim ThisHalibutBioDataBroker As New HalibutBioDataBroker()

        Dim HalibutBioDataCol As List(Of HalibutBioData)
        HalibutBioDataCol = ThisHalibutBioDataBroker.GetRecords(TripID)

        Dim ThisSpeciesBroker As New SpeciesBroker()
        Dim ThisSpecies As Species = Nothing

        ' Clear the current cell of our data grid view
        BiologicalDataDataGridView.CurrentCell = Nothing

        For count As Integer = 0 To HalibutBioDataCol.Count - 1
            With HalibutBioDataCol.Item(count)

                ' First we try to load the species from the database
                ThisSpecies = ThisSpeciesBroker.GetRecord(.SpeciesName)

                ' Row i of the grid holds record i, and a row is added only when the grid is too
                ' short. The next lines index Rows(count), so this call must leave at least count
                ' + 1 rows. Rows beyond the record count keep their contents.
                If BiologicalDataDataGridView.RowCount <= count Then
                    AddBiologicalDataRow(Nothing)
                End If

                ' Handle unknown species special case
                If ThisSpecies Is Nothing Then
                    BiologicalDataDataGridView.Rows(count).Cells(0).Value = .SpeciesName
                Else : BiologicalDataDataGridView.Rows(count).Cells(0).Value = ThisSpecies.ToString()
                End If

                If .FishingLocationIndex = NullInt Then
                    BiologicalDataDataGridView.Rows(count).Cells(1).Value = ""
                Else : BiologicalDataDataGridView.Rows(count).Cells(1).Value = .FishingLocationIndex
                End If

                ' Released True shows "R", anything else "K".
                BiologicalDataDataGridView.Rows(count).Cells(2).Value = IIf(.Released, "R", "K")
                ' A kept halibut row is locked: species and kept/released cells become read-only
                ' and the species cell is drawn flat. Every other row is explicitly unlocked,
                ' because rows are reused across loads and could still be locked from an earlier
                ' trip.
                If (BiologicalDataDataGridView.Rows(count).Cells(0).Value = LogbookControl.HALIBUT_QUOTA_STRING OrElse _
                    BiologicalDataDataGridView.Rows(count).Cells(0).Value = LogbookControl.HALIBUT_REC_STRING) AndAlso _
                    BiologicalDataDataGridView.Rows(count).Cells(2).Value = "K" Then
                    BiologicalDataDataGridView.Rows(count).Cells(0).ReadOnly() = True
                    CType(BiologicalDataDataGridView.Rows(count).Cells(0), DataGridViewComboBoxCell).FlatStyle() = FlatStyle.Flat
                    BiologicalDataDataGridView.Rows(count).Cells(2).ReadOnly() = True
                Else
                    BiologicalDataDataGridView.Rows(count).Cells(0).ReadOnly() = False
                    CType(BiologicalDataDataGridView.Rows(count).Cells(0), DataGridViewComboBoxCell).FlatStyle() = FlatStyle.Standard
                    BiologicalDataDataGridView.Rows(count).Cells(2).ReadOnly() = False
                End If

                ' The unit is shown only together with a length; -9999.9999 marks a missing value.
                If .ForkLength <> NullDec Then
                    BiologicalDataDataGridView.Rows(count).Cells(3).Value = .ForkLength
                    BiologicalDataDataGridView.Rows(count).Cells(4).Value = .ForkLengthUnit
                Else
                    BiologicalDataDataGridView.Rows(count).Cells(3).Value = ""
                    BiologicalDataDataGridView.Rows(count).Cells(4).Value = ""
                End If

                If .Weight <> NullDec Then
                    BiologicalDataDataGridView.Rows(count).Cells(6).Value = .WeightUnit
                    BiologicalDataDataGridView.Rows(count).Cells(5).Value = .Weight

                    If BiologicalDataDataGridView.Rows(count).Cells(0).Value.ToString = LogbookControl.HALIBUT_QUOTA_STRING OrElse _
                           BiologicalDataDataGridView.Rows(count).Cells(0).Value.ToString = LogbookControl.HALIBUT_REC_STRING Then
                        ' Only halibut rows get this tag, which records whether the weight was
                        ' entered.
                        BiologicalDataDataGridView.Rows(count).Cells(5).Tag = LogbookControl.RoundWtValueType.UserEnterd
                    End If
                Else
                    BiologicalDataDataGridView.Rows(count).Cells(6).Value = ""
                    BiologicalDataDataGridView.Rows(count).Cells(5).Value = ""

                    If BiologicalDataDataGridView.Rows(count).Cells(0).Value.ToString = LogbookControl.HALIBUT_QUOTA_STRING OrElse _
                           BiologicalDataDataGridView.Rows(count).Cells(0).Value.ToString = LogbookControl.HALIBUT_REC_STRING Then
                        BiologicalDataDataGridView.Rows(count).Cells(5).Tag = LogbookControl.RoundWtValueType.NotEntered
                    End If
                End If


                BiologicalDataDataGridView.Rows(count).Cells(7).Value = .Sex

                BiologicalDataDataGridView.Rows(count).Cells(8).Value = .AdiposeFIN

                ' A head tag counts as missing when it is empty or the text "-9999".
                If .HeadTagNumber = "" OrElse .HeadTagNumber = NullInt.ToString() Then
                    BiologicalDataDataGridView.Rows(count).Cells(9).Value = ""
                Else : BiologicalDataDataGridView.Rows(count).Cells(9).Value = .HeadTagNumber

                End If

                If .DNANumber = NullInt Then
                    BiologicalDataDataGridView.Rows(count).Cells(10).Value = ""
                Else : BiologicalDataDataGridView.Rows(count).Cells(10).Value = .DNANumber

                End If

                If .SampleBookNumber = NullInt Then
                    BiologicalDataDataGridView.Rows(count).Cells(11).Value = ""
                Else : BiologicalDataDataGridView.Rows(count).Cells(11).Value = .SampleBookNumber

                End If

                If .ScaleNumber = NullInt Then
                    BiologicalDataDataGridView.Rows(count).Cells(12).Value = ""
                Else : BiologicalDataDataGridView.Rows(count).Cells(12).Value = .ScaleNumber

                End If

                If .FleshColor = NullInt Then
                    ' FleshColor is stored 1-based, so code 1 maps to m_FleshColorList(0). The
                    ' list must be loaded, in stored-code order, before this runs; 0 or a code
                    ' above the list count throws.
                    BiologicalDataDataGridView.Rows(count).Cells(Me.FleshColorColumn.Index).Value = Nothing
                Else : BiologicalDataDataGridView.Rows(count).Cells(Me.FleshColorColumn.Index).Value = m_FleshColorList( _
                        .FleshColor - 1)
                End If

                BiologicalDataDataGridView.Rows(count).Cells(14).Value = .Otolith
            End With
        Next

    End Sub

#End Region

#Region " Tab 6 Vessel Save - Alter Records "

    Private Sub VesselSaveToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VesselSaveToolStripButton.Click
        Dim count As Integer

        ' End all editing so returning true or false as to whether or not this record save
        ' succeeded includes the last cell being edited.  Additionally, in case the last
        ' cell editing step fails validation, the cell shows from view and provides the 
        ' end user the ability to correct that issue and try again.
        SalmonDataGridView.EndEdit()
        OtherCatchDataGridView.EndEdit()
        BiologicalDataDataGridView.EndEdit()

        ' The grids were ended above, so SaveForm sees the last edited cell.
        If SaveForm() Then

            ' Controls are pushed down only when the panel is first shown, so repeated saves do
            ' not move them again. The move is undone in ClearForm.
            If Not LogbookSummaryInfoSuccessPanel.Visible Then

                For count = 0 To Me.Controls.Count - 1
                    Dim c As Control = Me.Controls.Item(count)
                    c.Location = New Point(Me.Controls.Item(count).Location.X, Me.Controls.Item(count).Location.Y + LogbookSummaryInfoSuccessPanel.Height)
                Next
                LogbookSummaryInfoSuccessPanel.Visible = True
            End If

            LogbookSummaryInfoSuccessLabel.Visible = True
            LogbookSummaryInfoFailureLabel.Visible = False

            NewVesselToolStripButton.Visible = True

            ' On success, we clear the save button and now leave it cleared until the 
            ' next time we have dirty data.
            VesselSaveToolStripButton.Enabled = False
            ' The next log can be started only after a successful save.
            NextLogToolStripButton.Enabled = True

        Else
            ' Failure - Display error message
            If Not LogbookSummaryInfoSuccessPanel.Visible Then
                For count = 0 To Me.Controls.Count - 1
                    Dim c As Control = Me.Controls.Item(count)
                    c.Location = New Point(Me.Controls.Item(count).Location.X, Me.Controls.Item(count).Location.Y + LogbookSummaryInfoSuccessPanel.Height)
                Next
                LogbookSummaryInfoSuccessPanel.Visible = True
            End If

            ' The save button is left as it is on failure, so the user can correct the data and
            ' save again.
            LogbookSummaryInfoSuccessLabel.Visible = False
            LogbookSummaryInfoFailureLabel.Visible = True

        End If

    End Sub

#End Region

End Class
