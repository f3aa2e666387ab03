' Fills the halibut logbook's three catch grids from broker records fetched by trip ID, handles
' the vessel save button, keeps the licence textboxes in step with the vessel name combo, and
' steps biological-data cells through fixed value cycles on click. The salmon and other-catch
' loaders match each record to an existing grid row by comparing the first cell's Tag with a
' Species built from the record's species name. The biological loader instead writes record n into
' row n. Wherever a field equals NullInt or NullDec, the loaders show an empty string. Saving
' commits pending edits in all three grids before SaveForm runs, then shows the status panel.
Partial Public Class HalibutLogbookControl
    Inherits System.Windows.Forms.UserControl

#Region " Population Methods "
    ''' <summary>
    ''' For each salmon record, the first row whose first-cell Tag is a Species equal to one built
    ''' from the record's species name receives the five counts. Columns 1 to 5 take present kept,
    ''' absent kept, present released, absent released and unknown released. A record with no
    ''' matching row is skipped silently.
    ''' </summary>
    Private Sub LoadSalmonCatch(ByVal TripID As Integer)
        Dim SalmonBroker As New HalibutSalmonCatchBroker
        Dim SalmonList As List(Of HalibutSalmonCatch) = SalmonBroker.GetRecords(TripID)

        For Count As Integer = 0 To SalmonList.Count - 1
            With SalmonList(Count)
                'iterative search

                For Each Row As DataGridViewRow In SalmonDataGridView.Rows

                    ' Every row examined before a match needs a non-Nothing Tag, because GetType
                    ' is called on it directly. The type check keeps Equals from being applied to
                    ' tags that are not Species.
                    If Row.Cells(0).Tag.GetType Is GetType(Species) AndAlso Row.Cells(0).Tag.Equals(New Species(.SpeciesName, "")) Then

                        ' NullInt marks a count that was never entered, so it is shown as an empty
                        ' cell rather than a number.
                        If .PresentKept <> NullInt Then
                            Row.Cells(1).Value = .PresentKept
                        Else
                            Row.Cells(1).Value = ""
                        End If

                        If .AbsentKept <> NullInt Then
                            Row.Cells(2).Value = .AbsentKept
                        Else
                            Row.Cells(2).Value = ""
                        End If

                        If .PresentReleased <> NullInt Then
                            Row.Cells(3).Value = .PresentReleased
                        Else
                            Row.Cells(3).Value = ""
                        End If

                        If .AbsentReleased <> NullInt Then
                            Row.Cells(4).Value = .AbsentReleased
                        Else
                            Row.Cells(4).Value = ""
                        End If

                        If .UnknownReleased <> NullInt Then
                            Row.Cells(5).Value = .UnknownReleased
                        Else
                            Row.Cells(5).Value = ""
                        End If

                        ' Only the first matching row is filled. A later record for the same
                        ' species overwrites that same row's counts.
                        Exit For
                    End If
                Next
            End With
        Next
    End Sub

    ''' <summary>
    ''' Matches other-catch records to rows the same way as LoadOtherCatch's salmon counterpart, but
    ''' rows without a Tag are skipped rather than compared. A record with no matching row has its
    ''' species and kept/released counts written into the grid's last row.
    ''' </summary>
    Private Sub LoadOtherCatch(ByVal TripID As Integer)
        Dim CatchList As List(Of HalibutCatch)
        Dim OtherCatchBroker As New HalibutCatchBroker

        CatchList = OtherCatchBroker.GetRecords(TripID)

        Dim bFound As Boolean = False

        For Count As Integer = 0 To CatchList.Count - 1
            ' The flag is reset for each record, so one found species does not suppress the
            ' fallback for the next record.
            bFound = False
            With CatchList(Count)
                'iterative search
                For Each Row As DataGridViewRow In OtherCatchDataGridView.Rows
                    ' Rows added without a species Tag, such as a blank entry row, cannot match
                    ' and are passed over.
                    If Row.Cells(0).Tag Is Nothing Then Continue For

                    If Row.Cells(0).Tag.Equals(New Species(.SpeciesName, "")) Then

                        If .Kept <> NullInt Then
                            Row.Cells(1).Value = .Kept
                        Else
                            Row.Cells(1).Value = ""
                        End If

                        If .Released <> NullInt Then
                            Row.Cells(2).Value = .Released
                        Else
                            Row.Cells(2).Value = ""
                        End If

                        bFound = True
                        Exit For
                    End If
                Next

                ' For an unmatched record, the kept count goes to column 1, the released count to
                ' column 2, and a new Species to column 0 of the row at RowCount - 1.
                If bFound = False Then
                    If .Kept <> NullInt Then
                        OtherCatchDataGridView.Rows(OtherCatchDataGridView.RowCount - 1).Cells(1).Value = .Kept
                    Else
                        OtherCatchDataGridView.Rows(OtherCatchDataGridView.RowCount - 1).Cells(1).Value = ""
                    End If

                    If .Released <> NullInt Then
                        OtherCatchDataGridView.Rows(OtherCatchDataGridView.RowCount - 1).Cells(2).Value = .Released
                    Else
                        OtherCatchDataGridView.Rows(OtherCatchDataGridView.RowCount - 1).Cells(2).Value = ""
                    End If

                    OtherCatchDataGridView.Rows(OtherCatchDataGridView.RowCount - 1).Cells(0).Value = New Species(.SpeciesName, "")
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Places biological records by position: record 0 goes to row 0, record 1 to row 1, and so on.
    ''' Each record's species name is looked up through SpeciesBroker, and the raw name is shown
    ''' when no Species is returned. Lock state, weight tags and flesh colour are then derived per
    ''' row.
    ''' </summary>
    Private Sub LoadBiologicalData(ByVal TripID As Integer)

        Dim BioDataList As List(Of HalibutBioData)
        Dim BioDataBroker As New HalibutBioDataBroker

        BioDataList = BioDataBroker.GetRecords(TripID)
        Dim mySpecies As Species = Nothing
        Dim mySpeciesBroker As New SpeciesBroker

        ' Clearing the current cell means no cell is the active one while values are written from
        ' code.
        BiologicalDataDataGridView.CurrentCell = Nothing
        For Count As Integer = 0 To BioDataList.Count - 1
            With BioDataList(Count)
                mySpecies = mySpeciesBroker.GetRecord(.SpeciesName)

                'This is just to ensure that a cell will be available.
                If (BiologicalDataDataGridView.RowCount <= Count) Then
                    ' AddBiologicalDataRow is called whenever RowCount is not greater than Count.
                    ' For example, with one existing row it is called at Count = 1 before row 1 is
                    ' written.
                    AddBiologicalDataRow(Nothing)
                End If

                If (mySpecies Is Nothing) Then
                    BiologicalDataDataGridView.Rows(Count).Cells(0).Value = .SpeciesName
                Else
                    BiologicalDataDataGridView.Rows(Count).Cells(0).Value = mySpecies.ToString
                End If

                If .FishingLocationIndex <> NullInt Then
                    BiologicalDataDataGridView.Rows(Count).Cells(1).Value = .FishingLocationIndex
                Else
                    BiologicalDataDataGridView.Rows(Count).Cells(1).Value = ""
                End If

                ' The stored Released flag is shown as "R", and anything else as "K", in the same
                ' column that the click handler cycles.
                BiologicalDataDataGridView.Rows(Count).Cells(2).Value = IIf(.Released = True, "R", "K")
                ' Kept halibut rows (quota or recreational) get a read-only, flat species combo
                ' and a read-only K/R cell. Every other row is made editable with the standard
                ' style, which undoes any lock left from a previous load. Column 0 must be a
                ' DataGridViewComboBoxCell for the casts to succeed.
                If BiologicalDataDataGridView.Rows(Count).Cells(0).Value = HALIBUT_QUOTA_STRING OrElse BiologicalDataDataGridView.Rows(Count).Cells(0).Value = HALIBUT_REC_STRING Then
                    If BiologicalDataDataGridView.Rows(Count).Cells(2).Value = "K" Then
                        BiologicalDataDataGridView.Rows(Count).Cells(0).ReadOnly = True
                        CType(BiologicalDataDataGridView.Rows(Count).Cells(0), DataGridViewComboBoxCell).FlatStyle = FlatStyle.Flat
                        BiologicalDataDataGridView.Rows(Count).Cells(2).ReadOnly = True
                    Else
                        BiologicalDataDataGridView.Rows(Count).Cells(0).ReadOnly = False
                        CType(BiologicalDataDataGridView.Rows(Count).Cells(0), DataGridViewComboBoxCell).FlatStyle = FlatStyle.Standard
                        BiologicalDataDataGridView.Rows(Count).Cells(2).ReadOnly = False
                    End If
                Else
                    BiologicalDataDataGridView.Rows(Count).Cells(0).ReadOnly = False
                    CType(BiologicalDataDataGridView.Rows(Count).Cells(0), DataGridViewComboBoxCell).FlatStyle = FlatStyle.Standard
                    BiologicalDataDataGridView.Rows(Count).Cells(2).ReadOnly = False
                End If

                ' Length and its unit are written or blanked together, so a unit never appears
                ' without a length.
                If .ForkLength <> NullDec Then
                    BiologicalDataDataGridView.Rows(Count).Cells(3).Value = .ForkLength
                    BiologicalDataDataGridView.Rows(Count).Cells(4).Value = .ForkLengthUnit
                Else
                    BiologicalDataDataGridView.Rows(Count).Cells(3).Value = ""
                    BiologicalDataDataGridView.Rows(Count).Cells(4).Value = ""
                End If

                ' For halibut rows only, the weight cell's Tag records whether a weight was
                ' entered. Other species rows keep whatever Tag the cell already had.
                If .Weight <> NullDec Then
                    BiologicalDataDataGridView.Rows(Count).Cells(6).Value = .WeightUnit
                    BiologicalDataDataGridView.Rows(Count).Cells(5).Value = .Weight
                    ' Cells(0).Value was set just above from the species name or the Species text,
                    ' so ToString is called on that value.
                    If BiologicalDataDataGridView.Rows(Count).Cells(0).Value.ToString = HALIBUT_QUOTA_STRING OrElse BiologicalDataDataGridView.Rows(Count).Cells(0).Value.ToString = HALIBUT_REC_STRING Then
                        BiologicalDataDataGridView.Rows(Count).Cells(5).Tag = RoundWtValueType.UserEnterd
                    End If
                Else
                    BiologicalDataDataGridView.Rows(Count).Cells(6).Value = ""
                    BiologicalDataDataGridView.Rows(Count).Cells(5).Value = ""
                    If BiologicalDataDataGridView.Rows(Count).Cells(0).Value.ToString = HALIBUT_QUOTA_STRING OrElse BiologicalDataDataGridView.Rows(Count).Cells(0).Value.ToString = HALIBUT_REC_STRING Then
                        BiologicalDataDataGridView.Rows(Count).Cells(5).Tag = RoundWtValueType.NotEntered
                    End If
                End If

                BiologicalDataDataGridView.Rows(Count).Cells(7).Value = .Sex
                BiologicalDataDataGridView.Rows(Count).Cells(8).Value = .AdiposeFIN

                ' A head tag stored as an empty string or as the text of NullInt is treated as
                ' absent and leaves the cell as Nothing.
                If .HeadTagNumber = "" OrElse .HeadTagNumber = NullInt.ToString Then
                    BiologicalDataDataGridView.Rows(Count).Cells(9).Value = Nothing
                Else
                    BiologicalDataDataGridView.Rows(Count).Cells(9).Value = .HeadTagNumber
                End If

                If .FleshColor = NullInt Then
                    BiologicalDataDataGridView.Rows(Count).Cells(FleshColorColumn.Index).Value = Nothing
                Else
                    ' FleshColor is stored 1-based: a stored 1 selects m_FleshColorList(0), and a
                    ' stored 3 selects m_FleshColorList(2).
                    BiologicalDataDataGridView.Rows(Count).Cells(FleshColorColumn.Index).Value = m_FleshColorList(.FleshColor - 1)
                End If

                BiologicalDataDataGridView.Rows(Count).Cells(11).Value = .Otolith

            End With
        Next
    End Sub

#End Region
#Region " Toolstrip Button Click Events "

    ''' <summary>
    ''' EndEdit commits any value still in an editor in each grid, so SaveForm sees it. The status
    ''' panel is shown on both success and failure. Success also reveals the New Vessel button and
    ''' disables Save.
    ''' </summary>
    Private Sub VesselSaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VesselSaveToolStripButton.Click
        Me.SalmonDataGridView.EndEdit()
        Me.OtherCatchDataGridView.EndEdit()
        Me.BiologicalDataDataGridView.EndEdit()

        If SaveForm() Then
            ' The panel's visibility guards the shift, so controls move down by the panel height
            ' only the first time the panel appears. Later saves just swap which label is visible.
            If VesselSummaryInfoSuccessPanel.Visible = False Then

                For Count As Integer = 0 To Me.Controls.Count - 1
                    Me.Controls.Item(Count).Location = New Point(Me.Controls.Item(Count).Location.X, Me.Controls.Item(Count).Location.Y + VesselSummaryInfoSuccessPanel.Height)
                Next
                VesselSummaryInfoSuccessPanel.Visible = True
            End If
            Me.VesselSummaryInfoSuccessLabel.Visible = True
            Me.VesselSummaryInfoFailureLabel.Visible = False
            NewVesselToolStripButton.Visible = True
            Me.VesselSaveToolStripButton.Enabled = False
        Else
            If VesselSummaryInfoSuccessPanel.Visible = False Then
                For Count As Integer = 0 To Me.Controls.Count - 1
                    Me.Controls.Item(Count).Location = New Point(Me.Controls.Item(Count).Location.X, Me.Controls.Item(Count).Location.Y + VesselSummaryInfoSuccessPanel.Height)
                Next
                VesselSummaryInfoSuccessPanel.Visible = True
            End If
            Me.VesselSummaryInfoSuccessLabel.Visible = False
            Me.VesselSummaryInfoFailureLabel.Visible = True
        End If
    End Sub

#End Region
#Region " Vessel Info Events "

    ''' <summary>
    ''' Copies licence category, number and year from the selected VesselInfo into the textboxes,
    ''' showing NullInt values as empty. The quota licence checkbox is checked on every index
    ''' change, even when nothing is selected.
    ''' </summary>
    Private Sub NameCombobox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NameCombobox.SelectedIndexChanged
        If NameCombobox.SelectedItem IsNot Nothing Then
            LicenceCategoryTextbox.Text = CType(NameCombobox.SelectedItem, VesselInfo).LicenceCategory

            If CType(NameCombobox.SelectedItem, VesselInfo).LicenceNumber = NullInt Then
                LicenceNumberTextbox.Text = ""
            Else
                LicenceNumberTextbox.Text = CType(NameCombobox.SelectedItem, VesselInfo).LicenceNumber
            End If

            If CType(NameCombobox.SelectedItem, VesselInfo).LicenceYear = NullInt Then
                LicenceYearTextbox.Text = ""
            Else
                LicenceYearTextbox.Text = CType(NameCombobox.SelectedItem, VesselInfo).LicenceYear
            End If
        End If
        HalibutQuotaLicenceCheckBox.Checked = True
    End Sub

    ''' <summary>
    ''' Blank or whitespace-only vessel text clears the operator name and all three licence fields.
    ''' Otherwise the licence fields are refreshed from the selected item, if there is one.
    ''' </summary>
    Private Sub NameCombobox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NameCombobox.TextChanged

        If NameCombobox.Text.Trim = "" Then
            OperatorsNameTextbox.Text = ""
            LicenceCategoryTextbox.Text = ""
            LicenceNumberTextbox.Text = ""
            LicenceYearTextbox.Text = ""
        Else
            If NameCombobox.SelectedItem IsNot Nothing Then
                LicenceCategoryTextbox.Text = CType(NameCombobox.SelectedItem, VesselInfo).LicenceCategory

                If CType(NameCombobox.SelectedItem, VesselInfo).LicenceNumber = NullInt Then
                    LicenceNumberTextbox.Text = ""
                Else
                    LicenceNumberTextbox.Text = CType(NameCombobox.SelectedItem, VesselInfo).LicenceNumber
                End If

                LicenceYearTextbox.Text = CType(NameCombobox.SelectedItem, VesselInfo).LicenceYear
            End If
        End If
    End Sub

#End Region
#Region " Biological Data DataGridView Events "

    ''' <summary>
    ''' Each clickable biological column cycles its value one step per click. Header clicks
    ''' (RowIndex -1) are ignored. A value outside a column's cycle is left unchanged, because no
    ''' Case matches it.
    ''' </summary>
    Private Sub BiologicalDataDataGridView_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles BiologicalDataDataGridView.CellClick

        ' backColor is never assigned, so it holds Color.Empty. Writing Color.Empty into a cell
        ' style clears the cell's own colour, and the cell falls back to the inherited row or
        ' column colours.
        Dim backColor As Color

        If e.ColumnIndex = 4 And e.RowIndex >= 0 Then
            With BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
                ' Length unit cycle: empty, then "cm", then "in", then back to empty.
                Select Case .Value
                    Case Nothing, ""
                        .Value = "cm"
                    Case "cm"
                        .Value = "in"
                    Case "in"
                        .Value = ""
                End Select
            End With

        ElseIf e.ColumnIndex = 6 And e.RowIndex >= 0 Then
            With BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
                ' Weight unit cycle: empty, then "kg", then "lbs", then back to empty.
                Select Case .Value
                    Case Nothing, ""
                        .Value = "kg"
                    Case "kg"
                        .Value = "lbs"
                    Case "lbs"
                        .Value = ""
                End Select
            End With

        ElseIf e.ColumnIndex = 7 And e.RowIndex >= 0 Then
            With BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
                ' Sex cycle: empty, then "M", then "F", then back to empty.
                Select Case .Value
                    Case Nothing, ""
                        .Value = "M"
                    Case "M"
                        .Value = "F"
                    Case "F"
                        .Value = ""
                End Select
            End With

        ElseIf e.ColumnIndex = 8 And e.RowIndex >= 0 Then
            With BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
                ' Column 8 must hold DataGridViewButtonCell cells for this cast. The cycle is
                ' empty, then "P", then "A", then back to empty.
                CType(.OwningRow.Cells(e.ColumnIndex), DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
                .Style.BackColor = backColor
                .Style.SelectionBackColor = backColor

                Select Case .Value
                    Case Nothing, ""
                        .Value = "P"
                    Case "P"
                        .Value = "A"
                    Case "A"
                        .Value = ""
                End Select
            End With
        ElseIf e.ColumnIndex = 2 And e.RowIndex >= 0 Then
            With BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
                CType(.OwningRow.Cells(e.ColumnIndex), DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
                .Style.BackColor = backColor
                .Style.SelectionBackColor = backColor

                ' The kept/released cycle depends on species. Halibut quota goes from empty to "K"
                ' and back to empty, never reaching "R". Sublegal lingcod goes from empty straight
                ' to "R" and back to empty. Every other species runs empty, "K", "R", empty.
                Select Case .Value
                    Case Nothing, ""
                        If BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value = HALIBUT_QUOTA_STRING Then
                            .Value = "K"
                        Else
                            If BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value = SUBLEGAL_LINGCOD_STRING Then
                                .Value = "R"
                            Else
                                .Value = "K"
                            End If
                        End If
                    Case "K"
                        If BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value = HALIBUT_QUOTA_STRING Then
                            .Value = ""
                        Else
                            .Value = "R"
                        End If

                    Case "R"
                        .Value = ""
                End Select
            End With

        ElseIf e.ColumnIndex = 1 And e.RowIndex >= 0 Then
            'User clicked on the fishing location cell - look in the drop down menu and find if its 1 or 2
            Dim SubArea1 As Area = Nothing
            ' A sub-area counts as chosen only when its combo has a selected item whose text is
            ' not "All". Which of the two is chosen decides the allowed location values.
            Dim SubArea2 As Area = Nothing

            If CreelSubAreaComboBox.SelectedItem IsNot Nothing AndAlso CreelSubAreaComboBox.Text.Trim <> "All" Then
                SubArea1 = CType(CreelSubAreaComboBox.SelectedItem, Area)
            End If
            If CreelSubArea2ComboBox.SelectedItem IsNot Nothing AndAlso CreelSubArea2ComboBox.Text.Trim <> "All" Then
                SubArea2 = CType(CreelSubArea2ComboBox.SelectedItem, Area)
            End If

            With BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
                ' With only sub-area 1 chosen, a click always empties the cell.
                If SubArea1 IsNot Nothing AndAlso SubArea2 Is Nothing Then
                    .Value = ""
                ElseIf SubArea1 IsNot Nothing AndAlso SubArea2 IsNot Nothing AndAlso SubArea1.Equals(SubArea2) AndAlso FishingLocationComboBox.Text.Trim = FishingLocation2ComboBox.Text.Trim Then
                    'if both locations are the same the click toggles betwen 2 options only
                    If .Value IsNot Nothing AndAlso .Value.ToString = "2" Then
                        ' When both sub-areas and both fishing location texts are the same, "2" is
                        ' not a valid choice. It is cleared first, so the next check turns it into
                        ' "1". The cycle then runs empty to "1" to empty.
                        .Value = ""
                    End If
                    If .Value Is Nothing OrElse .Value = "" Then
                        .Value = "1"
                    ElseIf .Value = "1" Then
                        .Value = ""
                    End If
                Else
                    ' With only sub-area 2 chosen, the cell toggles between empty and "2". When
                    ' both sub-areas are chosen and differ, it runs empty, "1", "2", empty. When
                    ' neither is chosen, the click changes nothing.
                    If SubArea1 Is Nothing AndAlso SubArea2 IsNot Nothing Then
                        If .Value Is Nothing OrElse .Value = "" Then
                            .Value = "2"
                        ElseIf .Value = "2" Then
                            .Value = ""
                        End If
                    ElseIf SubArea1 IsNot Nothing AndAlso SubArea2 IsNot Nothing Then
                        If .Value Is Nothing OrElse .Value = "" Then
                            .Value = "1"
                        ElseIf .Value = "1" Then
                            .Value = "2"
                        ElseIf .Value = "2" Then
                            .Value = ""
                        End If
                    End If
                End If
            End With
        ElseIf e.ColumnIndex = FleshColorColumn.Index AndAlso e.RowIndex >= 0 Then
            ' Flesh colour steps through m_FleshColorList in order. An empty cell gives index -1 +
            ' 1 = 0, the first colour. The last colour gives index = Count, which clears the cell.
            ' A value not found in the list also restarts at the first colour, since IndexOf
            ' returns -1.
            With BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
                Dim selectedFleshColor As FleshColor = CType(.Value, FleshColor)
                Dim index As Integer = -1

                If Not selectedFleshColor Is Nothing Then index = m_FleshColorList.IndexOf(selectedFleshColor)
                index += 1

                ' With an empty list, index 0 already equals Count, so the cell is simply cleared.
                If index >= m_FleshColorList.Count Then
                    index = -1
                    .Value = Nothing
                Else
                    .Value = m_FleshColorList(index)
                End If
            End With
        End If

    End Sub

#End Region

End Class
