' Grid event handling for the halibut logbook control keeps its grids consistent as the user edits
' them. Choosing a species in the biological data grid sets that row's code in column 2 and keeps
' a blank entry row at the bottom. Editing length or units on a halibut row estimates the round
' weight, unless the user typed the weight in. Changing a halibut quota or recreational count in
' the other catch grid adds or removes locked bio rows, using GetHalibutCount to measure the
' current number. Key press filters limit typing to digits or decimals, read-only cells are
' skipped with Tab, and the vessel buttons manage the result panel and the log position.
Imports System.Text.RegularExpressions
Partial Public Class HalibutLogbookControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Handles edits in the bio grid. A change to column 0 (species) manages rows and codes. A
    ''' change to column 3, 4 or 6 on a halibut quota or recreational row recalculates the weight in
    ''' column 5. Header events (row index -1) are ignored.
    ''' </summary>
    Private Sub BiologicalDataDataGridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles BiologicalDataDataGridView.CellValueChanged

        If e.ColumnIndex = 0 And e.RowIndex >= 0 Then
            ' A species cleared on the last row only resets that line, so the grid keeps its
            ' trailing entry row instead of losing it.
            If Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing OrElse Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString = "" Then
                If e.RowIndex = Me.BiologicalDataDataGridView.RowCount - 1 Then
                    ClearBioDataLine(e.RowIndex)
                    Return
                End If
            End If

            If Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing OrElse Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString = "" Then
                ' A species cleared on any row other than the last removes the row itself.
                Me.BiologicalDataDataGridView.Rows.RemoveAt(e.RowIndex)
            ElseIf Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value IsNot Nothing AndAlso Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_QUOTA_STRING Then
                ' Halibut quota rows are forced to code K. If the edit was on the last row, a new
                ' blank row is appended so there is always somewhere to type.
                Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(2).Value = "K"
                If Me.BiologicalDataDataGridView.RowCount - 1 = e.RowIndex Then
                    ' The NotEntered tag marks the weight as eligible for the length-based
                    ' estimate further down.
                    Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(5).Tag = RoundWtValueType.NotEntered
                    AddBiologicalDataRow(Nothing)
                End If
            ElseIf Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value IsNot Nothing AndAlso Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_REC_STRING Then
                If Me.BiologicalDataDataGridView.RowCount - 1 = e.RowIndex Then
                    Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(5).Tag = RoundWtValueType.NotEntered
                    AddBiologicalDataRow(Nothing)
                End If
            ElseIf Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value IsNot Nothing AndAlso Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = SUBLEGAL_LINGCOD_STRING Then
                ' Sublegal lingcod rows are forced to code R and get no weight tag.
                Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(2).Value = "R"
                If Me.BiologicalDataDataGridView.RowCount - 1 = e.RowIndex Then
                    AddBiologicalDataRow(Nothing)
                End If
            ElseIf Me.BiologicalDataDataGridView.RowCount - 1 = e.RowIndex AndAlso Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value IsNot Nothing AndAlso Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString <> "" Then
                ' Any other species entered on the last row also appends a fresh blank row.
                AddBiologicalDataRow(Nothing)
            End If

        ElseIf e.RowIndex >= 0 AndAlso Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value IsNot Nothing AndAlso (Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString() = HALIBUT_QUOTA_STRING OrElse Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString() = HALIBUT_REC_STRING) Then
            ' A Tag of Nothing skips estimation too. Only rows tagged NotEntered or AutoPopulated
            ' are recalculated, so a weight the user typed is never overwritten.
            If Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(5).Tag IsNot Nothing AndAlso Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(5).Tag <> RoundWtValueType.UserEnterd Then
                If e.ColumnIndex = 3 OrElse e.ColumnIndex = 4 OrElse e.ColumnIndex = 6 Then

                    Dim roundRow As DataGridViewRow = Me.BiologicalDataDataGridView.Rows(e.RowIndex)

                    ' -9999.9999 is the marker for "not entered" or not a number. Every branch
                    ' below tests for this exact value, so it must not change in only one place.
                    Dim decLen As Double = NullDbl
                    Dim unitLen As String = ""
                    Dim decWt As Double = NullDbl
                    Dim unitWt As String = ""

                    ' The IsNumeric guard keeps CDbl from throwing on text. A non-numeric length
                    ' or weight stays at the marker value.
                    If IsNumeric(roundRow.Cells(3).Value) Then
                        decLen = CDbl(roundRow.Cells(3).Value)
                    End If
                    If roundRow.Cells(4).Value IsNot Nothing AndAlso roundRow.Cells(4).Value.ToString <> "" Then
                        unitLen = roundRow.Cells(4).Value.ToString
                    End If
                    If IsNumeric(roundRow.Cells(5).Value) Then
                        decWt = CDbl(roundRow.Cells(5).Value)
                    End If
                    If roundRow.Cells(6).Value IsNot Nothing AndAlso roundRow.Cells(6).Value.ToString <> "" Then
                        unitWt = roundRow.Cells(6).Value.ToString
                    End If

                    ' When no weight unit is chosen yet, the length unit picks one: in gives lbs
                    ' and cm gives kg. The tag becomes AutoPopulated even when the length unit is
                    ' neither, so later edits keep recalculating.
                    If decLen <> NullDbl AndAlso unitLen <> "" AndAlso unitWt = "" Then

                        If e.ColumnIndex <> 5 AndAlso unitLen = "in" Then
                            unitWt = "lbs"
                            ' Inches are converted to centimetres (×2.54) before the power
                            ' formula, so both units share one curve.
                            decWt = Math.Round((0.0009166 * (decLen * 2.54) ^ 3.24)) / 100
                        ElseIf e.ColumnIndex <> 5 AndAlso unitLen = "cm" Then
                            unitWt = "kg"
                            decWt = (Math.Round(0.0009166 * (decLen) ^ 3.24)) / 100 * 0.453592
                        End If
                        Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(5).Tag = RoundWtValueType.AutoPopulated

                    ElseIf decLen <> NullDbl AndAlso unitLen <> "" AndAlso unitWt = "kg" Then
                        If unitLen = "in" Then
                            decWt = (Math.Round(0.0009166 * (decLen * 2.54) ^ 3.24)) / 100 * 0.453592
                        ElseIf unitLen = "cm" Then
                            decWt = (Math.Round(0.0009166 * (decLen) ^ 3.24)) / 100 * 0.453592
                        End If

                        Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(5).Tag = RoundWtValueType.AutoPopulated

                    ElseIf decLen <> NullDbl AndAlso unitLen <> "" AndAlso unitWt = "lbs" Then
                        If unitLen = "in" Then
                            decWt = (Math.Round(0.0009166 * (decLen * 2.54) ^ 3.24)) / 100
                        ElseIf unitLen = "cm" Then
                            decWt = (Math.Round(0.0009166 * (decLen) ^ 3.24)) / 100
                        End If

                        Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(5).Tag = RoundWtValueType.AutoPopulated

                    End If

                    ' The marker value becomes an empty cell. Any other value is rounded to two
                    ' decimals with Math.Round, which by default rounds midpoints to even.
                    roundRow.Cells(5).Value = IIf(decWt = NullDbl, "", Math.Round(decWt * 100) / 100)
                    roundRow.Cells(6).Value = unitWt

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Counts bio rows of one halibut species. IsHalibutQuota selects quota or recreational. With
    ''' AddBioHalibut True, every code except R counts, including a blank one; with False, only K
    ''' counts. Example: rows coded K, blank and R give 2 when adding and 1 when deleting.
    ''' </summary>
    Private Function GetHalibutCount(ByVal AddBioHalibut As Boolean, ByVal IsHalibutQuota As Boolean) As Integer

        Dim retVal As Integer = 0

        '//count number of halibut quota in bio data grid
        For Each row As DataGridViewRow In Me.BiologicalDataDataGridView.Rows

            If IsHalibutQuota Then
                If row.Cells(0).Value IsNot Nothing AndAlso row.Cells(0).Value.ToString = HALIBUT_QUOTA_STRING Then
                    '//first determine if adding halibut through other catch or if because deleting
                    If AddBioHalibut Then
                        '//if adding halibut we only want to also ADD the bio data halibut if its not sublegal lingcod
                        If row.Cells(2).Value Is Nothing OrElse row.Cells(2).Value.ToString <> "R" Then
                            retVal += 1
                        End If
                    Else
                        '//deleting halibut from other catch, so we only want to remove from bio data kept halibut since we want removal from there
                        If row.Cells(2).Value IsNot Nothing AndAlso row.Cells(2).Value.ToString = "K" Then
                            retVal += 1
                        End If
                    End If
                End If
            Else
                If row.Cells(0).Value IsNot Nothing AndAlso row.Cells(0).Value.ToString = HALIBUT_REC_STRING Then
                    '//first determine if adding halibut through other catch or if because deleting
                    If AddBioHalibut Then
                        '//if adding halibut we only want to also ADD the bio data halibut if its not sublegal lingcod
                        If row.Cells(2).Value Is Nothing OrElse row.Cells(2).Value.ToString <> "R" Then
                            retVal += 1
                        End If
                    Else
                        '//deleting halibut from other catch, so we only want to remove from bio data kept halibut since we want removal from there
                        If row.Cells(2).Value IsNot Nothing AndAlso row.Cells(2).Value.ToString = "K" Then
                            retVal += 1
                        End If
                    End If
                End If
            End If


        Next

        Return retVal

    End Function

    ''' <summary>
    ''' Counts rows whose species name equals SpeciesName, whose column 8 equals Adipose and whose
    ''' code in column 2 equals Rel. A Nothing column 8 matches only when Adipose is "". Column 0
    ''' must be a combo box cell, or the CType cast throws.
    ''' </summary>
    Private Function GetBioDataSpeciesCount(ByVal SpeciesName As String, ByVal Adipose As String, ByVal Rel As String) As Integer

        Dim retVal As Integer = 0

        For Each row As DataGridViewRow In Me.BiologicalDataDataGridView.Rows
            If row.Cells(0).Value IsNot Nothing Then

                '//test if the condition is relavant (ignore if not)
                If row.Cells(8).Value IsNot Nothing AndAlso row.Cells(8).Value.ToString = Adipose Then

                ElseIf row.Cells(8).Value Is Nothing AndAlso Adipose = "" Then

                Else
                    Continue For
                End If

                '//if the condition is relavant the see if it meets the condition
                If row.Cells(2).Value IsNot Nothing AndAlso row.Cells(2).Value.ToString = Rel Then
                    Dim cell As DataGridViewComboBoxCell = CType(row.Cells(0), DataGridViewComboBoxCell)
                    If cell.Value IsNot Nothing Then
                        ' The cell value is resolved to a Species through the combo's Items. If
                        ' the value is not in that list, a new Species carrying the value's text
                        ' is built so the name comparison still works.
                        Dim iVal As Integer = cell.Items.IndexOf(cell.Value)
                        Dim cellVal As Species = Nothing

                        If iVal > -1 Then
                            cellVal = CType(cell.Items(iVal), Species)
                        Else
                            cellVal = New Species
                            If row.Cells(0).Value IsNot Nothing Then
                                cellVal.SpeciesName = row.Cells(0).Value.ToString
                            End If
                        End If

                        If cellVal.SpeciesName = SpeciesName Then
                            retVal += 1
                        End If

                    End If
                End If
            End If

        Next

        Return retVal

    End Function
    'used to count number of released species in the bio data grid
    Private Function GetBioDataSpeciesCount(ByVal SpeciesName As String, ByVal Rel As String) As Integer

        ' Same count as the overload above, but without the column 8 filter. Rows whose column 0
        ' is Nothing are skipped before the code is checked.
        Dim retVal As Integer = 0

        For Each row As DataGridViewRow In Me.BiologicalDataDataGridView.Rows
            Dim cell As DataGridViewComboBoxCell = CType(row.Cells(0), DataGridViewComboBoxCell)
            If cell.Value IsNot Nothing Then
                If row.Cells(2).Value IsNot Nothing AndAlso row.Cells(2).Value.ToString = Rel Then
                    Dim iVal As Integer = cell.Items.IndexOf(cell.Value)
                    Dim cellVal As Species = Nothing

                    If iVal > -1 Then
                        cellVal = CType(cell.Items(iVal), Species)
                    Else
                        cellVal = New Species
                        If row.Cells(0).Value IsNot Nothing Then
                            cellVal.SpeciesName = row.Cells(0).Value.ToString
                        End If
                    End If

                    If cellVal.SpeciesName = SpeciesName Then
                        retVal += 1
                    End If
                End If

            End If

        Next

        Return retVal

    End Function

    ''' <summary>
    ''' Keeps the bio grid's halibut rows in step with the count typed in column 1 of a halibut
    ''' quota or recreational row in the other catch grid. Edits to column 0 manage the other catch
    ''' grid's own trailing blank row.
    ''' </summary>
    Private Sub OtherCatchDataGridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        '//we get all of the halibut from the bio data and the number they are changing other catch to, requiring either an addition of bio data halibut or a deletion of bio data halibut
        If e.ColumnIndex = 1 AndAlso e.RowIndex >= 0 AndAlso Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Value IsNot Nothing AndAlso Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_QUOTA_STRING Then

            Dim halibutCountBio As Integer = GetHalibutCount(True, True)
            Dim halibutCountOther As Integer = 0

            ' The count is parsed only when IntRegex matches. Blank or rejected text counts as 0,
            ' which removes every non-R bio row of that species.
            If Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value IsNot Nothing AndAlso Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString <> "" AndAlso IntRegex.IsMatch(Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString) Then
                halibutCountOther = CType(Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString, Integer)
            End If

            If halibutCountBio <= halibutCountOther Then
                ' The loop runs once per missing row. Example: 2 bio rows and a typed 5 give i = 2
                ' to 4, so 3 rows are added. Equal counts give zero iterations.
                For i As Integer = GetHalibutCount(True, True) To halibutCountOther - 1
                    ' A trailing blank row is reused by setting its species from the other catch
                    ' row's Tag. Otherwise a new row is created with that species.
                    If Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 1).Cells(0).Value Is Nothing OrElse Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 1).Cells(0).Value.ToString = "" Then
                        Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 1).Cells(0).Value = Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Tag
                    Else
                        AddBiologicalDataRow(CType(Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Tag, Species))
                    End If
                    ' The row is addressed as RowCount - 2, which assumes one row follows the new
                    ' halibut row; writing column 0 above re-enters the bio CellValueChanged
                    ' handler, which appends a blank row when the edited row is last. Species and
                    ' code are then locked so the row stays tied to the other catch count.
                    Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 2).Cells(0).ReadOnly = True
                    Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 2).Cells(2).Value = "K"
                    Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 2).Cells(2).ReadOnly = True
                    CType(Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 2).Cells(0), DataGridViewComboBoxCell).FlatStyle = FlatStyle.Flat
                    Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 2).Cells(5).Tag = RoundWtValueType.NotEntered
                Next
            Else
                Dim rowsDeleted As Integer = 0
                ' Rows are walked bottom-up so RemoveAt does not shift rows not yet visited, and
                ' the most recent halibut rows go first. R rows are kept, mirroring
                ' GetHalibutCount(True, …). Example: 5 bio rows against a typed 2 removes the
                ' three lowest non-R rows.
                For i As Integer = Me.BiologicalDataDataGridView.RowCount - 1 To 0 Step -1
                    If rowsDeleted = halibutCountBio - halibutCountOther Then
                        Exit For
                    End If
                    If Me.BiologicalDataDataGridView.Rows(i).Cells(0).Value IsNot Nothing AndAlso Me.BiologicalDataDataGridView.Rows(i).Cells(0).Value.ToString = HALIBUT_QUOTA_STRING Then
                        If Me.BiologicalDataDataGridView.Rows(i).Cells(2).Value Is Nothing OrElse Me.BiologicalDataDataGridView.Rows(i).Cells(2).Value.ToString <> "R" Then
                            'get rid of row
                            Me.BiologicalDataDataGridView.Rows.RemoveAt(i)
                            rowsDeleted += 1
                        End If
                    End If
                Next

            End If

            ' After adding or deleting, a blank entry row is restored whenever the last row holds
            ' a species.
            If Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 1).Cells(0).Value IsNot Nothing AndAlso Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 1).Cells(0).Value.ToString <> "" Then
                AddBiologicalDataRow(Nothing)
            End If

        ElseIf e.ColumnIndex = 1 AndAlso e.RowIndex >= 0 AndAlso Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Value IsNot Nothing AndAlso Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_REC_STRING Then

            ' Recreational halibut follow the same add and remove flow as quota halibut above,
            ' counted with IsHalibutQuota False.
            Dim halibutCountBio As Integer = GetHalibutCount(True, False) '//get number of halibut rec
            Dim halibutCountOther As Integer = 0

            If Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value IsNot Nothing AndAlso Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString <> "" AndAlso IntRegex.IsMatch(Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString) Then
                halibutCountOther = CType(Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString, Integer)
            End If

            If halibutCountBio <= halibutCountOther Then 'add rows for halibut rec (based on other catch difference with bio data)
                For i As Integer = GetHalibutCount(True, False) To halibutCountOther - 1
                    If Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 1).Cells(0).Value Is Nothing OrElse Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 1).Cells(0).Value.ToString = "" Then
                        Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 1).Cells(0).Value = Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Tag
                    Else
                        AddBiologicalDataRow(CType(Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Tag, Species))
                    End If

                    Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 2).Cells(0).ReadOnly = True
                    Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 2).Cells(2).Value = "K"
                    Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 2).Cells(2).ReadOnly = True
                    CType(Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 2).Cells(0), DataGridViewComboBoxCell).FlatStyle = FlatStyle.Flat
                    Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 2).Cells(5).Tag = RoundWtValueType.NotEntered
                Next
            Else 'remove rows to decrease the number of halibut rec to the amount in the Other Catch
                Dim rowsDeleted As Integer = 0
                For i As Integer = Me.BiologicalDataDataGridView.RowCount - 1 To 0 Step -1
                    If rowsDeleted = halibutCountBio - halibutCountOther Then
                        Exit For
                    End If
                    If Me.BiologicalDataDataGridView.Rows(i).Cells(0).Value IsNot Nothing AndAlso Me.BiologicalDataDataGridView.Rows(i).Cells(0).Value.ToString = HALIBUT_REC_STRING Then
                        If Me.BiologicalDataDataGridView.Rows(i).Cells(2).Value Is Nothing OrElse Me.BiologicalDataDataGridView.Rows(i).Cells(2).Value.ToString <> "R" Then
                            'get rid of row
                            Me.BiologicalDataDataGridView.Rows.RemoveAt(i)
                            rowsDeleted += 1
                        End If
                    End If
                Next
            End If

            If Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 1).Cells(0).Value IsNot Nothing AndAlso Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 1).Cells(0).Value.ToString <> "" Then
                AddBiologicalDataRow(Nothing)
            End If

        ElseIf e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso e.RowIndex = Me.OtherCatchDataGridView.RowCount - 1 AndAlso Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value IsNot Nothing AndAlso Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString <> "" Then
            AddOtherSpeciesRow()
        ElseIf e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso e.RowIndex <> Me.OtherCatchDataGridView.RowCount - 1 AndAlso (Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing OrElse Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString = "") Then
            Me.OtherCatchDataGridView.Rows.RemoveAt(e.RowIndex)
        ElseIf e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso (Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing OrElse Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString = "") Then
            Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value = ""
            Me.OtherCatchDataGridView.Rows(e.RowIndex).Cells(2).Value = ""
        End If
    End Sub

    ''' <summary>
    ''' Saves the form and reports the outcome in the summary panel. Because of AndAlso, SaveForm
    ''' runs only while the save button is enabled.
    ''' </summary>
    Private Sub SendVesselInfoToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        If Me.VesselSaveToolStripButton.Enabled AndAlso SaveForm() Then

            ' The first time the panel is shown, every child control is moved down by the panel's
            ' height. The Visible check keeps that shift from happening more than once.
            If Me.VesselSummaryInfoSuccessPanel.Visible = False Then
                For i As Integer = 0 To Me.Controls.Count - 1
                    Me.Controls(i).Location = New Point(Me.Controls(i).Location.X, Me.Controls(i).Location.Y + Me.VesselSummaryInfoSuccessPanel.Height)
                Next
                Me.VesselSummaryInfoSuccessPanel.Visible = True
            End If

            Me.VesselSummaryInfoSuccessLabel.Visible = True
            Me.VesselSummaryInfoFailureLabel.Visible = False
            ' After a successful save the button is disabled, so later clicks take the final Else
            ' branch.
            Me.VesselSaveToolStripButton.Enabled = False

            Dim tripIDs As List(Of Integer) = New List(Of Integer)
            tripIDs.Add(m_HalibutTripInfo.TripID)

        ElseIf Me.VesselSaveToolStripButton.Enabled Then
            ' The save failed: the same one-time shift applies, then the failure label replaces
            ' the success label.
            If Me.VesselSummaryInfoSuccessPanel.Visible = False Then
                For i As Integer = 0 To Me.Controls.Count - 1
                    Me.Controls(i).Location = New Point(Me.Controls(i).Location.X, Me.Controls(i).Location.Y + Me.VesselSummaryInfoSuccessPanel.Height)
                Next
                Me.VesselSummaryInfoSuccessPanel.Visible = True
            End If
            Me.VesselSummaryInfoSuccessLabel.Visible = False
            Me.VesselSummaryInfoFailureLabel.Visible = True
        Else
            Dim tripIDs As New List(Of Integer)
            tripIDs.Add(m_HalibutTripInfo.TripID)
        End If

    End Sub


    ''' <summary>
    ''' Starts a blank entry for a new vessel: repopulates the grids, clears the form and positions
    ''' the log index past the stored logs.
    ''' </summary>
    Private Sub NewVesselToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewVesselToolStripButton.Click

        PopulateSalmonCatch()
        PopulateOtherCatch()
        PopulateBiologicalData()

        'empty out the form
        ClearForm(True, True)
        m_HalibutTripInfo = Nothing
        ' m_LogIndex equal to Count is one past the last stored log. That is why Next is disabled
        ' and Previous is enabled only when logs exist.
        m_LogIndex = m_TripVesselLogs.Count
        Me.NextLogToolStripButton.Enabled = False
        Me.PreviousLogToolStripButton.Enabled = m_TripVesselLogs.Count > 0
        Me.NewVesselToolStripButton.Visible = False
        Me.HalibutQuotaLicenceCheckBox.Checked = True
        ' Setting Checked to a value it already holds raises no CheckedChanged, so the handler is
        ' called directly to apply its effect either way.
        HalibutQuotaLicenceCheckBox_CheckedChanged(Nothing, Nothing)

    End Sub


    ''' <summary>
    ''' Handling DataError with an empty body keeps the DataGridView from showing its default error
    ''' dialog for bad cell values.
    ''' </summary>
    Private Sub SalmonDataGridView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles SalmonDataGridView.DataError
    End Sub


    Private Sub SalmonDataGridView_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles SalmonDataGridView.EditingControlShowing
        ' DirectCast throws if the editor is not a TextBox. The handler detaches itself after the
        ' first editing session, so OnlyDigits is attached only once. It relies on the grid
        ' reusing that same TextBox for later edits.
        Dim tb As TextBox = DirectCast(e.Control, TextBox)
        AddHandler tb.KeyPress, AddressOf OnlyDigits
        RemoveHandler SalmonDataGridView.EditingControlShowing, AddressOf SalmonDataGridView_EditingControlShowing
    End Sub

    Private Sub OnlyDigits(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Control characters such as Backspace pass through. Setting Handled to True discards any
        ' other non-digit key.
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub BioDataKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Columns 3 and 5 (length and weight) accept decimals through LogbookControl.OnlyDecimal.
        ' Columns 10 and 11 are left unfiltered. Every other column accepts digits only.
        If BiologicalDataDataGridView.CurrentCell IsNot Nothing AndAlso (BiologicalDataDataGridView.CurrentCell.ColumnIndex = 3 OrElse BiologicalDataDataGridView.CurrentCell.ColumnIndex = 5) Then
            LogbookControl.OnlyDecimal(sender, e)
        ElseIf BiologicalDataDataGridView.CurrentCell IsNot Nothing AndAlso BiologicalDataDataGridView.CurrentCell.ColumnIndex <> 10 AndAlso BiologicalDataDataGridView.CurrentCell.ColumnIndex <> 11 Then
            OnlyDigits(sender, e)
        End If
    End Sub

    Private Sub DataGridView_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalmonDataGridView.CurrentCellChanged, OtherCatchDataGridView.CurrentCellChanged, BiologicalDataDataGridView.CurrentCellChanged
        Dim grid As DataGridView = CType(sender, DataGridView)

        ' The Focused check keeps programmatic cell changes from sending keystrokes. Tab, or
        ' Shift+Tab when Shift is held, moves on past the read-only cell in the direction the user
        ' was going.
        If grid.CurrentCell IsNot Nothing AndAlso grid.Focused AndAlso grid.CurrentCell.ReadOnly Then
            If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
                System.Windows.Forms.SendKeys.Send("+{TAB}")
            Else
                System.Windows.Forms.SendKeys.Send("{TAB}")
            End If
        End If
    End Sub

    Private Sub OtherCatchDataGridView_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles OtherCatchDataGridView.EditingControlShowing
        ' TryCast skips non-text editors such as combo boxes. Removing the handler before adding
        ' it keeps handlers from stacking when the grid reuses the TextBox; removing one that was
        ' never attached does nothing.
        Dim tb As TextBox = TryCast(e.Control, TextBox)
        If tb IsNot Nothing Then
            RemoveHandler tb.KeyPress, AddressOf OnlyDigits
            AddHandler tb.KeyPress, AddressOf OnlyDigits
        End If
    End Sub


End Class
