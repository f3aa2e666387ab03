' Moves a halibut logbook trip between this control's inputs and the database through
' HalibutTripInfoBroker. On save, the validated header fields and the second fishing area are
' normalised, and the three catch grids become lists of catch and biological-data objects. The
' trip is then inserted or updated, depending on whether m_HalibutTripInfo is already set. A
' successful insert appends the new record to m_TripVesselLogs and points m_LogIndex at it.
' Loading fills the header controls from one HalibutTripInfo and reloads the grids by trip ID,
' while clearing resets the inputs to a blank entry; both leave the save button disabled.
Partial Public Class HalibutLogbookControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' If valid add date to datbase.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SaveForm() As Boolean
        ' Returns False without touching the database or the message labels when IsValid rejects
        ' the form; otherwise it returns the broker's success flag and writes a message to either
        ' the success or the failure label.
        Dim Success As Boolean = False

        ' Everything below, including the DirectCast on the sub-area selection and the CDec and
        ' CInt conversions of typed text, depends on IsValid having accepted the inputs first.
        If IsValid() = True Then
            Dim SecondStatArea As Integer
            Dim SecondSubArea As String
            Dim FirstStatArea As Integer
            Dim FirstSubArea As String
            Dim HalibutTripInfoBroker As New HalibutTripInfoBroker
            Dim GearStart As DateTime
            Dim GearEnd As DateTime
            Dim FishingLocation As String
            Dim FishingLocation2 As String
            ' Both gear times share the fished date and take their hour and minute from GetHour
            ' and GetMinute applied to the trimmed text, with seconds at zero; LoadForm writes
            ' them back as zero-padded hours and minutes, so 7:05 reloads as "07:05".
            GearStart = New DateTime(DateFishedPicker.Value.Year, DateFishedPicker.Value.Month, DateFishedPicker.Value.Day, GetHour(GearStartTextbox.Text.Trim()), GetMinute(GearStartTextbox.Text.Trim()), 0)
            GearEnd = New DateTime(DateFishedPicker.Value.Year, DateFishedPicker.Value.Month, DateFishedPicker.Value.Day, GetHour(GearEndTextbox.Text.Trim()), GetMinute(GearEndTextbox.Text.Trim()), 0)
            FishingLocation = ""
            ' A selected Location supplies its LocationName; with no selection, whatever was typed
            ' into the combo box is saved, so a location that is not in the list is still kept.
            If FishingLocationComboBox.SelectedItem IsNot Nothing Then
                FishingLocation = DirectCast(FishingLocationComboBox.SelectedItem, Location).LocationName
            Else
                FishingLocation = FishingLocationComboBox.Text.Trim()
            End If

            ' Requires an Area to be selected in the first sub-area combo box; with no selection
            ' the DirectCast result is Nothing and reading StatArea throws.
            FirstStatArea = DirectCast(CreelSubAreaComboBox.SelectedItem, Area).StatArea
            FirstSubArea = DirectCast(CreelSubAreaComboBox.SelectedItem, Area).SubArea

            ' NullInt stands for no vessel when nothing is selected in the name list; LoadForm
            ' checks for the same value to decide whether to reselect a vessel.
            Dim VesselID As Integer = NullInt
            If NameCombobox.SelectedItem IsNot Nothing Then
                VesselID = DirectCast(NameCombobox.SelectedItem, VesselInfo).VesselID
            End If
            ' Always True here, both for the value sent to the broker and for the cached record's
            ' IsHalibutTrip.
            Dim HalibutTrip As Boolean = True


            ' The second area starts empty (NullInt and "") and is filled only when an Area is
            ' selected whose text is not "All"; the "All" entry that ClearForm selects therefore
            ' counts as no second area.
            SecondStatArea = NullInt
            SecondSubArea = ""
            If CreelSubArea2ComboBox.SelectedItem IsNot Nothing AndAlso _
           CreelSubArea2ComboBox.Text.Trim <> "All" Then
                SecondStatArea = DirectCast(CreelSubArea2ComboBox.SelectedItem, Area).StatArea
                SecondSubArea = DirectCast(CreelSubArea2ComboBox.SelectedItem, Area).SubArea
            End If


            FishingLocation2 = ""
            If FishingLocation2ComboBox.SelectedItem IsNot Nothing Then
                FishingLocation2 = DirectCast(FishingLocation2ComboBox.SelectedItem, Location).LocationName
            Else
                FishingLocation2 = FishingLocation2ComboBox.Text.Trim()
            End If

            ' With no second area, the second location is dropped and any biological row tagged
            ' with location "2" loses its location, so no sample refers to an area that is not
            ' being saved.
            If SecondStatArea = NullInt AndAlso SecondSubArea = "" Then
                FishingLocation2 = ""
                For i = 0 To BiologicalDataDataGridView.Rows.Count - 1
                    If BiologicalDataDataGridView.Rows(i).Cells(1).Value = "2" Then
                        BiologicalDataDataGridView.Rows(i).Cells(1).Value = ""
                    End If
                Next
            End If

            ' A second area that matches the first in stat area, sub-area and location is folded
            ' into the first: the second fields are emptied and rows tagged "2" are retagged "1".
            ' For example, a first and second area both 13/A with "Bay" save only the first area,
            ' and every sample moves to location 1.
            If SecondStatArea = FirstStatArea AndAlso _
                SecondSubArea = FirstSubArea AndAlso _
                FishingLocation2 = FishingLocation Then
                SecondStatArea = NullInt
                SecondSubArea = ""
                FishingLocation2 = ""
                For i = 0 To BiologicalDataDataGridView.Rows.Count - 1
                    If BiologicalDataDataGridView.Rows(i).Cells(1).Value = "2" Then
                        BiologicalDataDataGridView.Rows(i).Cells(1).Value = "1"
                    End If
                Next
            End If

            ' m_HalibutTripInfo is Nothing for a trip that has not been stored, so this branch
            ' inserts; once it is set, later saves of the same form update the record identified
            ' by its TripID.
            If m_HalibutTripInfo Is Nothing Then
                'Insert.
                Success = HalibutTripInfoBroker.InsertTripVesselCatchInfo(VesselID, OperatorsNameTextbox.Text.Trim(), DateFishedPicker.Value.Date, InterviewedYesRadioButton.Checked, GearStart, GearEnd, CDec(HoursFishedTextbox.Text.Trim()), CInt(NumberAnglersTextbox.Text.Trim()), GuidedYesRadioButton.Checked, FirstStatArea, FirstSubArea, FishingLocation, SecondStatArea, SecondSubArea, FishingLocation2, False, "", "", False, "", "", "", HalibutTrip, MammalEncountersTextBox.Text.Trim(), EnvironmentalConditionsTextBox.Text.Trim(), EcologicalConditionsTextBox.Text.Trim(), GetSalmonCatch(), GetCatch(), GetBioData())

                If Success = True Then
                    ' The broker's last record is read back and cached as the trip just inserted,
                    ' so a second save of this form goes through the update branch instead of
                    ' inserting again.
                    m_HalibutTripInfo = HalibutTripInfoBroker.GetLastRecord()
                    m_TripVesselLogs.Add(m_HalibutTripInfo)
                    ' Points the log index at the appended trip; with three trips already listed,
                    ' Count becomes 4 and m_LogIndex becomes 3.
                    m_LogIndex = m_TripVesselLogs.Count() - 1
                End If
            Else
                ' As in the insert call, the arguments are evaluated before the broker runs, so
                ' non-numeric hours or angler text would throw here before any database work.
                ' GetBioData is evaluated after the location relabelling above, so the relabelled
                ' values are the ones saved.
                Success = HalibutTripInfoBroker.UpdateTripVesselInfo(VesselID, OperatorsNameTextbox.Text.Trim(), DateFishedPicker.Value.Date, InterviewedYesRadioButton.Checked, GearStart, GearEnd, CDec(HoursFishedTextbox.Text.Trim()), CInt(NumberAnglersTextbox.Text.Trim()), GuidedYesRadioButton.Checked, FirstStatArea, FirstSubArea, FishingLocation, SecondStatArea, SecondSubArea, FishingLocation2, False, "", "", False, "", "", "", HalibutTrip, MammalEncountersTextBox.Text.Trim(), EnvironmentalConditionsTextBox.Text.Trim(), EcologicalConditionsTextBox.Text.Trim(), GetSalmonCatch(), GetCatch(), GetBioData(), m_HalibutTripInfo.TripID)
                If Success = True Then
                    ' Only after a successful update is the cached trip changed to mirror the
                    ' values just sent, including the fixed empty strings and False flags, so the
                    ' in-memory list matches the database without being reloaded.
                    With m_HalibutTripInfo
                        .VesselID = VesselID
                        .OperatorsName = OperatorsNameTextbox.Text.Trim()
                        .DateFished = DateFishedPicker.Value.Date
                        .Interviewed = InterviewedYesRadioButton.Checked
                        .GearStart = GearStart
                        .GearPulled = GearEnd
                        .HoursFished = CDec(HoursFishedTextbox.Text.Trim())
                        .NumberOfAnglers = CInt(NumberAnglersTextbox.Text.Trim())
                        .Guided = GuidedYesRadioButton.Checked
                        .StatArea = FirstStatArea
                        .SubArea = FirstSubArea
                        .FishingLocation = FishingLocation
                        .StatArea2 = SecondStatArea
                        .SubArea2 = SecondSubArea
                        .FishingLocation2 = FishingLocation2
                        .Uploaded = False
                        .BookNumber = ""
                        .PageNumber = ""
                        .ShellfishOnly = False
                        .TargetSpecies = ""
                        .Comments = ""
                        .VesselLodgeMarina = ""
                        .IsHalibutTrip = HalibutTrip

                        .MammalEncounters = MammalEncountersTextBox.Text.Trim()
                        .EnvironmentalConditions = EnvironmentalConditionsTextBox.Text.Trim()
                        .EcologicalConditions = EcologicalConditionsTextBox.Text.Trim()


                    End With

                End If
            End If
            ' Only the label text is set here; when validation fails, neither message is written.
            If Success Then
                VesselSummaryInfoSuccessLabel.Text = "The information was saved successully."
            Else
                VesselSummaryInfoFailureLabel.Text = "There was an error saving the information."
            End If
        End If

        Return Success
    End Function

#Region "Save Grid Info"

    ''' <summary>
    ''' Builds one HalibutCatch for each row of the other-catch grid that names a species and has a
    ''' kept or a released count. A row with a species but both counts blank is skipped, as is a row
    ''' with no species. Blank counts are saved as NullInt, so a row with 3 kept and nothing
    ''' released gives Kept 3 and Released NullInt.
    ''' </summary>
    Private Function GetCatch() As List(Of HalibutCatch)
        Dim AllCatchSaved As New List(Of HalibutCatch)
        Dim singleCatch As HalibutCatch = Nothing
        For Each dgvRow As DataGridViewRow In OtherCatchDataGridView.Rows
            If dgvRow.Cells(0).Value IsNot Nothing AndAlso dgvRow.Cells(0).Value.ToString <> "" Then
                If dgvRow.Cells(1).Value IsNot Nothing AndAlso dgvRow.Cells(1).Value.ToString <> "" Then
                    'Something was input for the row.
                Else
                    If dgvRow.Cells(2).Value IsNot Nothing AndAlso dgvRow.Cells(2).Value.ToString <> "" Then
                        'Something was input for the row.
                    Else
                        'Nothing was input so ignore the row.
                        Continue For
                    End If
                End If
                singleCatch = New HalibutCatch


                'The tag is only created when data is loaded from the database.
                If dgvRow.Cells(0).Tag IsNot Nothing Then
                    ' Tagged rows take the name from the Species object and untagged rows take the
                    ' cell text as shown.
                    singleCatch.SpeciesName = CType(dgvRow.Cells(0).Tag, Species).SpeciesName
                Else
                    singleCatch.SpeciesName = dgvRow.Cells(0).Value.ToString
                End If


                'Note if there is no tag then the value needed to be written to the database can't be found and 
                'a hardcoded value must be used (see how it currently handles it in the next if then).
                If dgvRow.Cells(0).Tag IsNot Nothing Then
                    ' Each branch assigns "pcs", so the saved unit is the same whether the species
                    ' is shellfish, fish or untagged.
                    If CType(dgvRow.Cells(0).Tag, Species).SpeciesType = "Shellfish" Then
                        singleCatch.WeighType = "pcs"
                    Else
                        'This is a fish.
                        singleCatch.WeighType = "pcs"
                    End If
                Else
                    singleCatch.WeighType = "pcs"
                End If


                'Kept.
                If dgvRow.Cells(1).Value IsNot Nothing AndAlso dgvRow.Cells(1).Value.ToString <> "" Then
                    ' CType from the cell text to Integer throws on non-numeric text, so the count
                    ' cells must hold whole numbers by the time this runs.
                    singleCatch.Kept = CType(dgvRow.Cells(1).Value.ToString, Integer)
                Else
                    singleCatch.Kept = NullInt
                End If

                'Released.
                If dgvRow.Cells(2).Value IsNot Nothing AndAlso dgvRow.Cells(2).Value.ToString <> "" Then
                    singleCatch.Released = CType(dgvRow.Cells(2).Value.ToString, Integer)
                Else
                    singleCatch.Released = NullInt
                End If

                AllCatchSaved.Add(singleCatch)

            End If
        Next

        Return AllCatchSaved
    End Function

    ''' <summary>
    ''' Builds one HalibutSalmonCatch for each salmon grid row in which at least one of the five
    ''' count cells (columns 1 to 5) has a value; fully blank rows are skipped. Each blank count
    ''' becomes NullInt, so a row with only 2 present-released gives PresentReleased 2 and NullInt
    ''' for the other four counts.
    ''' </summary>
    Private Function GetSalmonCatch() As List(Of HalibutSalmonCatch)
        Dim AllCatchSaved As New List(Of HalibutSalmonCatch)
        Dim singleCatch As HalibutSalmonCatch = Nothing
        For Each dgvRow As DataGridViewRow In SalmonDataGridView.Rows
            'presentkept,absentkept, presentrel, absentrel unkrel
            If dgvRow.Cells(1).Value IsNot Nothing AndAlso dgvRow.Cells(1).Value.ToString <> "" Then
                'Something was input for the row.
            Else
                If dgvRow.Cells(2).Value IsNot Nothing AndAlso dgvRow.Cells(2).Value.ToString <> "" Then
                    'Something was input for the row.
                ElseIf dgvRow.Cells(3).Value IsNot Nothing AndAlso dgvRow.Cells(3).Value.ToString <> "" Then
                    'Something was input for the row.
                ElseIf dgvRow.Cells(4).Value IsNot Nothing AndAlso dgvRow.Cells(4).Value.ToString <> "" Then
                    'Something was input for the row.
                ElseIf dgvRow.Cells(5).Value IsNot Nothing AndAlso dgvRow.Cells(5).Value.ToString <> "" Then
                    'Something was input for the row.
                Else
                    'Nothing was input so ignore the row.
                    Continue For
                End If
            End If

            singleCatch = New HalibutSalmonCatch

            ' The species comes only from the row's Species tag, so every salmon row that reaches
            ' this point needs a Species in its first cell's Tag.
            singleCatch.SpeciesName = CType(dgvRow.Cells(0).Tag, Species).SpeciesName
            'Note if there is no tag then the value needed to be written to the database can't be found and 
            'a hardcoded value must be used (see how it currently handles it in the next if then).

            'Present kept.
            If dgvRow.Cells(1).Value IsNot Nothing AndAlso dgvRow.Cells(1).Value.ToString <> "" Then
                singleCatch.PresentKept = CType(dgvRow.Cells(1).Value.ToString, Integer)
            Else
                singleCatch.PresentKept = NullInt
            End If

            'Absent kept.
            If dgvRow.Cells(2).Value IsNot Nothing AndAlso dgvRow.Cells(2).Value.ToString <> "" Then
                singleCatch.AbsentKept = CType(dgvRow.Cells(2).Value.ToString, Integer)
            Else
                singleCatch.AbsentKept = NullInt
            End If

            'Present released.
            If dgvRow.Cells(3).Value IsNot Nothing AndAlso dgvRow.Cells(3).Value.ToString <> "" Then
                singleCatch.PresentReleased = CType(dgvRow.Cells(3).Value.ToString, Integer)
            Else
                singleCatch.PresentReleased = NullInt
            End If

            'Absent released.
            If dgvRow.Cells(4).Value IsNot Nothing AndAlso dgvRow.Cells(4).Value.ToString <> "" Then
                singleCatch.AbsentReleased = CType(dgvRow.Cells(4).Value.ToString, Integer)
            Else
                singleCatch.AbsentReleased = NullInt
            End If

            'unknown released.
            If dgvRow.Cells(5).Value IsNot Nothing AndAlso dgvRow.Cells(5).Value.ToString <> "" Then
                singleCatch.UnknownReleased = CType(dgvRow.Cells(5).Value.ToString, Integer)
            Else
                singleCatch.UnknownReleased = NullInt
            End If


            AllCatchSaved.Add(singleCatch)
        Next

        Return AllCatchSaved
    End Function

    ''' <summary>
    ''' Builds one HalibutBioData for each biological grid row whose species cell is not empty; the
    ''' other columns may be blank and are stored as NullInt, NullDec or "" as each field requires.
    ''' </summary>
    Private Function GetBioData() As List(Of HalibutBioData)
        Dim AllBioDataSaved As New List(Of HalibutBioData)
        Dim singleBioData As HalibutBioData = Nothing
        For Each bioDataGridRow As DataGridViewRow In BiologicalDataDataGridView.Rows
            If bioDataGridRow.Cells(0).Value IsNot Nothing AndAlso bioDataGridRow.Cells(0).Value.ToString <> "" Then
                singleBioData = New HalibutBioData
                'Species name.
                Dim BioDataSpeciesCell As DataGridViewComboBoxCell = CType(bioDataGridRow.Cells(0), DataGridViewComboBoxCell)
                ' The combo cell's value is looked up among the cell's items. A match yields the
                ' Species object and its SpeciesName, while a value that is not in the list (index
                ' -1) falls back to the value's own text.
                Dim BioDataSpeciesCellIndex As Integer = BioDataSpeciesCell.Items.IndexOf(BioDataSpeciesCell.Value)
                Dim BioDataSpecies As Species = Nothing
                If BioDataSpeciesCellIndex > -1 Then
                    BioDataSpecies = BioDataSpeciesCell.Items(BioDataSpeciesCellIndex)
                End If
                If BioDataSpecies IsNot Nothing Then
                    singleBioData.SpeciesName = BioDataSpecies.SpeciesName
                Else
                    singleBioData.SpeciesName = bioDataGridRow.Cells(0).Value.ToString()
                End If


                ' QuotaCatch is set by an exact match of the resolved name against
                ' HALIBUT_QUOTA_STRING, so the quota flag follows the species choice rather than a
                ' separate column.
                If singleBioData.SpeciesName = HALIBUT_QUOTA_STRING Then
                    singleBioData.QuotaCatch = True
                Else
                    singleBioData.QuotaCatch = False
                End If


                'Fishing location index.
                If bioDataGridRow.Cells(1).Value Is Nothing Then
                    ' The location column holds the "1" or "2" that SaveForm may have rewritten
                    ' just before this method runs; Nothing or empty text is saved as NullInt.
                    singleBioData.FishingLocationIndex = NullInt
                ElseIf bioDataGridRow.Cells(1).Value.ToString() = "" Then
                    singleBioData.FishingLocationIndex = NullInt
                Else
                    singleBioData.FishingLocationIndex = CInt(bioDataGridRow.Cells(1).Value)
                End If

                'Retained/released.
                If bioDataGridRow.Cells(2).Value IsNot Nothing Then
                    ' Only the exact text "R" counts as released, and any other text, including
                    ' "", gives False; a Nothing cell leaves Released at whatever value a new
                    ' HalibutBioData starts with.
                    singleBioData.Released = CBool(IIf(bioDataGridRow.Cells(2).Value.ToString() = "R", True, False))
                End If

                'Fork length.
                If bioDataGridRow.Cells(3).Value IsNot Nothing AndAlso bioDataGridRow.Cells(3).Value.ToString <> "" Then
                    ' The unit is read from the next column only when a length is present, and
                    ' with no length both the value and the unit are stored empty; weight below
                    ' follows the same pairing.
                    singleBioData.ForkLength = CType(bioDataGridRow.Cells(3).Value.ToString, Decimal)
                    singleBioData.ForkLengthUnit = bioDataGridRow.Cells(4).Value.ToString
                Else
                    singleBioData.ForkLength = NullDec
                    singleBioData.ForkLengthUnit = ""
                End If

                'Weight.
                If bioDataGridRow.Cells(5).Value IsNot Nothing AndAlso bioDataGridRow.Cells(5).Value.ToString <> "" Then
                    singleBioData.Weight = CType(bioDataGridRow.Cells(5).Value.ToString, Decimal)
                    singleBioData.WeightUnit = bioDataGridRow.Cells(6).Value.ToString
                Else
                    singleBioData.Weight = NullDec
                    singleBioData.WeightUnit = ""
                End If

                'Sex.
                If bioDataGridRow.Cells(7).Value Is Nothing Then
                    singleBioData.Sex = ""
                Else
                    singleBioData.Sex = bioDataGridRow.Cells(7).Value.ToString()
                End If

                'Adipose FIN.
                If bioDataGridRow.Cells(8).Value Is Nothing Then
                    singleBioData.AdiposeFIN = ""
                Else
                    singleBioData.AdiposeFIN = bioDataGridRow.Cells(8).Value.ToString()
                End If

                'Head tag number.
                If bioDataGridRow.Cells(9).Value Is Nothing Then
                    singleBioData.HeadTagNumber = ""
                Else
                    singleBioData.HeadTagNumber = bioDataGridRow.Cells(9).Value.ToString()
                End If

                'Flesh color.
                If bioDataGridRow.Cells(10).Value Is Nothing OrElse bioDataGridRow.Cells(10).Value.ToString() = "" Then
                    ' Nothing or empty text means no flesh colour; ClearBioDataLine leaves this
                    ' cell as Nothing, so a cleared row lands here.
                    singleBioData.FleshColor = NullInt
                Else
                    ' A non-empty flesh colour value must be a FleshColor object; its ID is what
                    ' gets saved.
                    singleBioData.FleshColor = CType(bioDataGridRow.Cells(Me.FleshColorColumn.Index).Value, FleshColor).FleshColorID
                End If

                'Otolith.
                If bioDataGridRow.Cells(11).Value Is Nothing Then
                    singleBioData.Otolith = ""
                Else
                    singleBioData.Otolith = bioDataGridRow.Cells(11).Value.ToString()
                End If

                'Don't need to ever save these.
                singleBioData.DNANumber = NullInt
                singleBioData.SampleBookNumber = NullInt
                singleBioData.ScaleNumber = NullInt

                AllBioDataSaved.Add(singleBioData)
            End If
        Next

        Return AllBioDataSaved
    End Function

#End Region

#Region "Load Form"


    ''' <summary>
    ''' Resets the control to a blank trip. ClearPKInfo also clears the vessel, operator, licence
    ''' year and date and repopulates the vessel list. ResetCalendar sets the date to that of the
    ''' record GetLastRecord(True) returns, or to the picker's maximum when there is none. With both
    ''' flags set, ClearPKInfo sets MaxDate first, SetupCalendar runs next, and ResetCalendar may
    ''' then overwrite the date.
    ''' </summary>
    Private Sub ClearForm(ByVal ClearPKInfo As Boolean, ByVal ResetCalendar As Boolean)
        'Clear form.
        SalmonDataGridView.EndEdit()
        ' Pending edits in all three grids are committed before any cell is overwritten, so an
        ' active editing cell does not keep its old value.
        BiologicalDataDataGridView.EndEdit()
        OtherCatchDataGridView.EndEdit()

        Dim SalmonDataGridRow As DataGridViewRow
        Dim OtherCatchDataGridRow As DataGridViewRow
        Dim CreelSubAreaCB As ComboBox
        Dim FishingLocationCB As ComboBox
        Dim AllArea As Area
        Dim LastTrip As HalibutTripInfo
        Dim MyBroker As HalibutTripInfoBroker
        Dim j As Integer

        If ClearPKInfo = True Then
            NameCombobox.SelectedItem = Nothing
            NameCombobox.BackColor = Color.White
            OperatorsNameTextbox.Text = ""
            OperatorsNameTextbox.BackColor = Nothing
            LicenceYearTextbox.Text = ""
            DateFishedPicker.Value = DateFishedPicker.MaxDate
            NameCombobox.Text = ""
            PopulateNameCB()
        End If
        ' SetupCalendar runs on every clear: after the date may have been set to MaxDate, and
        ' before the optional reset to the last trip's date.
        SetupCalendar()
        If ResetCalendar Then
            MyBroker = New HalibutTripInfoBroker
            LastTrip = MyBroker.GetLastRecord(True)
            If LastTrip Is Nothing Then
                DateFishedPicker.Value = DateFishedPicker.MaxDate
            Else
                DateFishedPicker.Value = LastTrip.DateFished
            End If
        End If
        GuidedYesRadioButton.Checked = False
        GuidedYesRadioButton.BackColor = Nothing
        GuidedYesRadioButton.TabStop = True
        GuidedNoRadioButton.Checked = False
        GuidedNoRadioButton.BackColor = Nothing
        GuidedNoRadioButton.TabStop = True
        NumberAnglersTextbox.Text = ""
        NumberAnglersTextbox.BackColor = Nothing
        CreelSubAreaCB = Nothing
        FishingLocationCB = Nothing
        ' The same "All" area is assigned to both sub-area combo boxes; SaveForm reads "All" in
        ' the second one as no second area.
        AllArea = New Area()
        AllArea.SubArea = "All"

        '2 mapzone combo boxes cleared
        For i = 1 To 2
            'Clear location combo boxes.
            CreelSubAreaCB = DirectCast(Panel1.Controls.Item("CreelSubArea" & IIf(i = 1, "", i) & "ComboBox"), ComboBox)
            ' Both sets of combo boxes are found by name in Panel1: i = 1 gives
            ' "CreelSubAreaComboBox" and "FishingLocationComboBox", and i = 2 gives
            ' "CreelSubArea2ComboBox" and "FishingLocation2ComboBox".
            FishingLocationCB = DirectCast(Panel1.Controls.Item("FishingLocation" & IIf(i = 1, "", i) & "ComboBox"), ComboBox)
            CreelSubAreaCB.SelectedItem = AllArea
            CreelSubAreaCB.BackColor = Color.White
            FishingLocationCB.SelectedItem = Nothing
            FishingLocationCB.BackColor = Nothing
            ' The text is cleared as well as the selection because SaveForm falls back to the
            ' typed text when nothing is selected.
            FishingLocationCB.Text = ""

        Next i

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
        MammalEncountersTextBox.Text = ""
        EnvironmentalConditionsTextBox.Text = ""
        EcologicalConditionsTextBox.Text = ""
        ' Only the count columns are blanked; column 0, which holds the species, is left alone, so
        ' the fixed salmon rows stay in place.
        For Each SalmonDataGridRow In SalmonDataGridView.Rows
            SalmonDataGridRow.Cells(1).Value = ""
            SalmonDataGridRow.Cells(1).Style.BackColor = Nothing
            SalmonDataGridRow.Cells(2).Value = ""
            SalmonDataGridRow.Cells(2).Style.BackColor = Nothing
            SalmonDataGridRow.Cells(3).Value = ""
            SalmonDataGridRow.Cells(3).Style.BackColor = Nothing
            SalmonDataGridRow.Cells(4).Value = ""
            SalmonDataGridRow.Cells(4).Style.BackColor = Nothing
            SalmonDataGridRow.Cells(5).Value = ""
            SalmonDataGridRow.Cells(5).Style.BackColor = Nothing
        Next

        ' Counts are blanked before the loop below removes user-added rows, so the read-only rows
        ' that remain also end up empty.
        For Each OtherCatchDataGridRow In OtherCatchDataGridView.Rows
            OtherCatchDataGridRow.Cells(1).Value = ""
            OtherCatchDataGridRow.Cells(1).Style.BackColor = Nothing
            OtherCatchDataGridRow.Cells(2).Value = ""
            OtherCatchDataGridRow.Cells(2).Style.BackColor = Nothing
        Next

        OtherCatchDataGridView.EndEdit()

        ' Rows are removed from the last index down, so a removal does not shift the rows still to
        ' be visited; rows whose species cell is read-only are kept as permanent entries.
        For j = OtherCatchDataGridView.RowCount - 1 To 0 Step -1
            With OtherCatchDataGridView.Rows(j)
                'Need to check if the row is the permanent one that cannot be edited or deleted.
                If .Cells(0).ReadOnly = False Then
                    OtherCatchDataGridView.Rows.RemoveAt(j)
                End If
            End With
        Next

        ' A fresh row is added to the other-catch grid, and the biological grid is emptied down to
        ' one new row, so both grids still offer an entry line.
        AddOtherSpeciesRow()
        BiologicalDataDataGridView.Rows.Clear()
        AddBiologicalDataRow(Nothing)
        ' The save button stays off after a clear; LoadForm does the same after filling the form.
        VesselSaveToolStripButton.Enabled = False

        'If vesselSummaryPanel is present than delete it and adjust everything else.
        If VesselSummaryInfoSuccessPanel.Visible = True Then
            ' Every child control, including the hidden panel itself, is then moved up by the
            ' panel's height, closing the gap the panel occupied.
            VesselSummaryInfoSuccessPanel.Visible = False
            For i = 0 To Me.Controls.Count() - 1
                Me.Controls(i).Location = New System.Drawing.Point(Me.Controls(i).Location.X, Me.Controls(i).Location.Y - VesselSummaryInfoSuccessPanel.Height)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Blanks every cell of one biological row and sets each background to white; an index at or
    ''' beyond RowCount is ignored, so a call for a missing row does nothing.
    ''' </summary>
    Private Sub ClearBioDataLine(ByVal RowIndex As Integer)
        Dim BioDataGridRow As DataGridViewRow
        Dim Cell As DataGridViewButtonCell
        If BiologicalDataDataGridView.RowCount > RowIndex Then
            BioDataGridRow = BiologicalDataDataGridView.Rows(RowIndex)
            'Species.
            BioDataGridRow.Cells(0).Value = ""
            BioDataGridRow.Cells(0).Style.BackColor = Color.White
            'Fishing location.
            BioDataGridRow.Cells(1).Value = ""
            BioDataGridRow.Cells(1).Style.BackColor = Color.White
            'Retained/released.
            BioDataGridRow.Cells(2).Value = ""
            BioDataGridRow.Cells(2).Style.BackColor = Color.White
            ' The released button cell's FlatStyle is set back to Standard along with its text.
            Cell = CType(BioDataGridRow.Cells(2), DataGridViewButtonCell)
            Cell.FlatStyle = FlatStyle.Standard
            'Fork length.
            BioDataGridRow.Cells(3).Value = ""
            BioDataGridRow.Cells(3).Style.BackColor = Color.White
            'Fork length units.
            BioDataGridRow.Cells(4).Value = ""
            BioDataGridRow.Cells(4).Style.BackColor = Color.White
            'Weight.
            BioDataGridRow.Cells(5).Value = ""
            BioDataGridRow.Cells(5).Style.BackColor = Color.White
            'Weight units.
            BioDataGridRow.Cells(6).Value = ""
            BioDataGridRow.Cells(6).Style.BackColor = Color.White
            'Sex.
            BioDataGridRow.Cells(7).Value = ""
            BioDataGridRow.Cells(7).Style.BackColor = Color.White
            'Adipose Fin.
            BioDataGridRow.Cells(8).Value = ""
            BioDataGridRow.Cells(8).Style.BackColor = Color.White
            'Head Tag Number.
            BioDataGridRow.Cells(9).Value = ""
            BioDataGridRow.Cells(9).Style.BackColor = Color.White
            'Flesh colour.
            BioDataGridRow.Cells(10).Value = Nothing
            BioDataGridRow.Cells(10).Style.BackColor = Color.White
            'Otolith.
            BioDataGridRow.Cells(11).Value = ""
            BioDataGridRow.Cells(11).Style.BackColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' Fills the header controls from one stored trip, then reloads the salmon, other-catch and
    ''' biological grids from the database by its TripID. Fields are copied as saved, so a trip
    ''' saved with no second area reloads with the second sub-area box at its first entry.
    ''' </summary>
    Private Sub LoadForm(ByVal HalibutTripInfo As HalibutTripInfo)
        Dim HalibutTripInfoIn As HalibutTripInfo
        Dim FirstArea As Area
        Dim SecondArea As Area

        HalibutTripInfoIn = HalibutTripInfo

        If HalibutTripInfo.VesselID <> NullInt Then
            ' The vessel is first selected by its ID. When that leaves no selection, the vessel
            ' record is fetched by ID, appended to the list and selected, so a trip whose vessel
            ' is not in the current list still shows it.
            NameCombobox.SelectedItem = HalibutTripInfo.VesselID


            If NameCombobox.SelectedItem Is Nothing Then
                Dim VesselInfoBroker As New VesselInfoBroker()
                Dim Vessel As VesselInfo = VesselInfoBroker.GetRecord(HalibutTripInfo.VesselID)

                NameCombobox.Items.Add(Vessel)
                NameCombobox.SelectedItem = Vessel
            End If
        Else
            ' With no vessel, the quota licence box is unchecked and its CheckedChanged handler is
            ' called directly with Nothing arguments, so the handler's effects apply even when the
            ' box was already unchecked and no event fires.
            HalibutQuotaLicenceCheckBox.Checked = False
            HalibutQuotaLicenceCheckBox_CheckedChanged(Nothing, Nothing)
        End If

        OperatorsNameTextbox.Text = HalibutTripInfo.OperatorsName
        GuidedYesRadioButton.Checked = HalibutTripInfoIn.Guided
        GuidedNoRadioButton.Checked = Not HalibutTripInfoIn.Guided
        NumberAnglersTextbox.Text = HalibutTripInfoIn.NumberOfAnglers

        FirstArea = New Area()
        FirstArea.StatArea = HalibutTripInfoIn.StatArea
        FirstArea.SubArea = HalibutTripInfoIn.SubArea
        CreelSubAreaComboBox.SelectedItem = FirstArea
        FishingLocationComboBox.SelectedItem = HalibutTripInfoIn.FishingLocation

        SecondArea = New Area()
        SecondArea.StatArea = HalibutTripInfoIn.StatArea2
        SecondArea.SubArea = HalibutTripInfoIn.SubArea2
        ' The saved second area is selected only when both its stat area and sub-area are set,
        ' which is the opposite of the empty pair SaveForm writes when there is no second area;
        ' otherwise index 0 is selected.
        If SecondArea.StatArea <> NullInt AndAlso SecondArea.SubArea.ToString <> "" Then
            CreelSubArea2ComboBox.SelectedItem = SecondArea
        Else
            CreelSubArea2ComboBox.SelectedIndex = 0
        End If
        FishingLocation2ComboBox.SelectedItem = HalibutTripInfoIn.FishingLocation2
        InterviewedYesRadioButton.Checked = HalibutTripInfoIn.Interviewed
        InterviewedNoRadioButton.Checked = Not HalibutTripInfoIn.Interviewed
        DateFishedPicker.Value = HalibutTripInfoIn.DateFished

        ' Hours and minutes are padded to two digits, so 6:30 becomes "06:30" and 14:05 stays
        ' "14:05", which is the text SaveForm turns back into gear times.
        GearStartTextbox.Text = HalibutTripInfoIn.GearStart.Hour.ToString.PadLeft(2, "0"c) & ":" & HalibutTripInfoIn.GearStart.Minute.ToString.PadLeft(2, "0"c)
        GearEndTextbox.Text = HalibutTripInfoIn.GearPulled.Hour.ToString.PadLeft(2, "0"c) & ":" & HalibutTripInfoIn.GearPulled.Minute.ToString.PadLeft(2, "0"c)

        MammalEncountersTextBox.Text = HalibutTripInfoIn.MammalEncounters
        EnvironmentalConditionsTextBox.Text = HalibutTripInfoIn.EnvironmentalConditions
        EcologicalConditionsTextBox.Text = HalibutTripInfoIn.EcologicalConditions

        'Need to go into the database and add all of the catch information.
        LoadSalmonCatch(HalibutTripInfoIn.TripID())
        LoadOtherCatch(HalibutTripInfoIn.TripID())
        LoadBiologicalData(HalibutTripInfoIn.TripID())

        HalibutTripInfoIn = Nothing

        ' Disabled last, after every control has been filled, matching the state ClearForm leaves.
        VesselSaveToolStripButton.Enabled = False
    End Sub

#End Region

End Class
