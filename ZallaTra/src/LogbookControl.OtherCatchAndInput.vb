' Keeps the biological-data grid in step with the halibut counts typed into the other-catch grid,
' filters keystrokes in the three data grids, steers Tab movement between the grids and the header
' fields, and handles the logbook toolbar buttons. A count edit on a halibut row adds or deletes
' rows in BiologicalDataDataGridView until the matching rows reach the new count, while keeping
' rows marked "R" and a blank trailing row. The species cell's Tag holds a Species object, and
' RemoveOtherCatchHalibutRows reads that old Tag to know which rows to delete. The enabled state
' of VesselSaveToolStripButton serves as the unsaved-changes flag: FormChanged sets it, a
' successful save or a load clears it, and the send, export and report buttons read it before
' acting.
Imports System.Text.RegularExpressions

Partial Public Class LogbookControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Only the first matching ElseIf branch runs. The branches are: a count edit on a
    ''' quota-halibut row; a species edit to quota halibut on a row that already has a Tag; a count
    ''' edit on a recreational-halibut row; any other species entered on the last row or on an
    ''' earlier row; and a cleared species on an earlier row or on the last row.
    ''' </summary>
    Private Sub OtherCatchDataGridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        'count change
        If e.ColumnIndex = 1 AndAlso e.RowIndex >= 0 AndAlso OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Value IsNot Nothing AndAlso OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_QUOTA_STRING Then
            ' The Tag is rebuilt before the loop below, so every biological row it creates gets a
            ' fresh Species for the quota string.
            OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Tag = New Species(HALIBUT_QUOTA_STRING, "")
            ' This count is the starting point for the comparison. When the count cell is empty or
            ' fails IntRegex, newCount stays 0, and the Else branch then deletes every deletable
            ' quota row.
            Dim halibutCount As Integer = GetHalibutCount(True, True)
            Dim newCount As Integer = 0
            If OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value IsNot Nothing AndAlso OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString <> "" Then
                If IntRegex.IsMatch(OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString) Then
                    newCount = CInt(OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString)
                End If
            End If

            ' Equal counts take this branch but run no iterations, because the loop is empty when
            ' the start equals newCount. Example: halibutCount 2 and newCount 5 run the loop for
            ' index 2, 3 and 4, which adds three rows.
            If halibutCount <= newCount Then
                ' The For bounds are evaluated once, so rows added inside the loop do not change
                ' how many times it runs. The loop variable itself is never read.
                For index As Integer = GetHalibutCount(True, True) To newCount - 1
                    ' A blank trailing row is reused for the new species, and a new row is
                    ' appended only when the last row is already filled.
                    If BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value Is Nothing OrElse BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value.ToString() = "" Then
                        BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value = OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Tag
                    Else
                        AddBiologicalDataRow(OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Tag)
                    End If
                    ' These lines address RowCount - 2, which is the row just filled or added only
                    ' when one trailing row follows it.
                    BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(0).ReadOnly = True
                    ' A "K" mark locks the row as auto-created. The removal loops delete only rows
                    ' whose mark is not "R", so these rows can be deleted again when the count
                    ' drops.
                    BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(2).Value = "K"
                    BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(2).ReadOnly = True
                    ' A flat style on the locked species combo cell visually sets auto-created
                    ' rows apart from rows the user can edit.
                    DirectCast(BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(0), DataGridViewComboBoxCell).FlatStyle = FlatStyle.Flat
                    BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(5).Tag = RoundWtValueType.NotEntered
                Next
            Else
                ' Example: halibutCount 5 and newCount 2 give a target of 3 removals, taken from
                ' the bottom of the grid upward.
                Dim removedCount As Integer = 0
                ' Scanning from the bottom means each RemoveAt only shifts rows that have already
                ' been visited, and the most recently added rows are deleted first.
                For index As Integer = BiologicalDataDataGridView.RowCount - 1 To 0 Step -1
                    ' When fewer deletable rows exist than the difference, the loop reaches the
                    ' top and ends with removedCount below the target. Rows marked "R" are never
                    ' counted.
                    If removedCount = halibutCount - newCount Then
                        Exit For
                    End If
                    If BiologicalDataDataGridView.Rows(index).Cells(0).Value IsNot Nothing AndAlso BiologicalDataDataGridView.Rows(index).Cells(0).Value.ToString = HALIBUT_QUOTA_STRING Then
                        If BiologicalDataDataGridView.Rows(index).Cells(2).Value Is Nothing OrElse BiologicalDataDataGridView.Rows(index).Cells(2).Value.ToString <> "R" Then
                            BiologicalDataDataGridView.Rows.RemoveAt(index)
                            removedCount += 1
                        End If
                    End If
                Next
            End If
            ' If the last biological row now holds a species, a blank row is appended so the user
            ' always has an empty row to type into.
            If BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value IsNot Nothing AndAlso BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value.ToString <> "" Then
                AddBiologicalDataRow(Nothing)
            End If
        ElseIf e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 AndAlso OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Tag IsNot Nothing AndAlso OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Value IsNot Nothing AndAlso OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_QUOTA_STRING Then
            ' Runs only when the row already had a Tag, meaning a species was entered earlier. It
            ' reconciles the biological rows against whatever count is already in column 1.
            OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Tag = New Species(HALIBUT_QUOTA_STRING, "")

            'set corresponding bio data
            Dim halibutCount As Integer = GetHalibutCount(True, True)
            Dim newCount As Integer = 0
            If OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value IsNot Nothing AndAlso OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString <> "" Then
                If IntRegex.IsMatch(OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString) Then
                    newCount = CInt(OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString)
                End If
            End If

            ' This is the same add-or-remove reconciliation as the count branch above, triggered
            ' here by the species change instead of the count change.
            If halibutCount <= newCount Then
                For index As Integer = GetHalibutCount(True, True) To newCount - 1
                    If BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value Is Nothing OrElse BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value.ToString() = "" Then
                        BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value = OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Tag
                    Else
                        AddBiologicalDataRow(OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Tag)
                    End If
                    BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(0).ReadOnly = True
                    BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(2).Value = "K"
                    BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(2).ReadOnly = True
                    DirectCast(BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(0), DataGridViewComboBoxCell).FlatStyle = FlatStyle.Flat
                    BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(5).Tag = RoundWtValueType.NotEntered
                Next
            Else
                Dim removedCount As Integer = 0
                For index As Integer = BiologicalDataDataGridView.RowCount - 1 To 0 Step -1
                    If removedCount = halibutCount - newCount Then
                        Exit For
                    End If
                    If BiologicalDataDataGridView.Rows(index).Cells(0).Value IsNot Nothing AndAlso BiologicalDataDataGridView.Rows(index).Cells(0).Value.ToString = HALIBUT_QUOTA_STRING Then
                        If BiologicalDataDataGridView.Rows(index).Cells(2).Value Is Nothing OrElse BiologicalDataDataGridView.Rows(index).Cells(2).Value.ToString <> "R" Then
                            BiologicalDataDataGridView.Rows.RemoveAt(index)
                            removedCount += 1
                        End If
                    End If
                Next
            End If
            ' This restores the blank trailing biological row after rows were added or removed.
            If BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value IsNot Nothing AndAlso BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value.ToString <> "" Then
                AddBiologicalDataRow(Nothing)
            End If

            'add other catch row if needed
            If e.RowIndex = OtherCatchDataGridView.RowCount - 1 Then
                AddOtherSpeciesRow()
            End If
        ElseIf e.ColumnIndex = 1 AndAlso e.RowIndex >= 0 AndAlso OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Value IsNot Nothing AndAlso OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_REC_STRING Then
            ' This branch differs from the quota branch in two ways: it passes False as the second
            ' argument to GetHalibutCount, and it uses the row's existing Tag instead of
            ' rebuilding it, so the Tag must already hold the recreational species.
            Dim halibutCount As Integer = GetHalibutCount(True, False)
            Dim newCount As Integer = 0
            If OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value IsNot Nothing AndAlso OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString <> "" Then
                If IntRegex.IsMatch(OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString) Then
                    newCount = CInt(OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString)
                End If
            End If

            ' Example: halibutCount 1 and newCount 3 add two recreational rows. Any deletable rows
            ' above the count are removed bottom-up, exactly as for quota halibut.
            If halibutCount <= newCount Then
                For index As Integer = GetHalibutCount(True, False) To newCount - 1
                    If BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value Is Nothing OrElse BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value.ToString() = "" Then
                        BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value = OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Tag
                    Else
                        AddBiologicalDataRow(OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Tag)
                    End If
                    BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(0).ReadOnly = True
                    BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(2).Value = "K"
                    BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(2).ReadOnly = True
                    DirectCast(BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(0), DataGridViewComboBoxCell).FlatStyle = FlatStyle.Flat
                    BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 2).Cells(5).Tag = RoundWtValueType.NotEntered
                Next
            Else
                Dim removedCount As Integer = 0
                For index As Integer = BiologicalDataDataGridView.RowCount - 1 To 0 Step -1
                    If removedCount = halibutCount - newCount Then
                        Exit For
                    End If
                    ' Only rows whose species text equals the recreational string are candidates,
                    ' so a quota row is never deleted by a recreational count change.
                    If BiologicalDataDataGridView.Rows(index).Cells(0).Value IsNot Nothing AndAlso BiologicalDataDataGridView.Rows(index).Cells(0).Value.ToString = HALIBUT_REC_STRING Then
                        If BiologicalDataDataGridView.Rows(index).Cells(2).Value Is Nothing OrElse BiologicalDataDataGridView.Rows(index).Cells(2).Value.ToString <> "R" Then
                            BiologicalDataDataGridView.Rows.RemoveAt(index)
                            removedCount += 1
                        End If
                    End If
                Next
            End If
            If BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value IsNot Nothing AndAlso BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(0).Value.ToString <> "" Then
                AddBiologicalDataRow(Nothing)
            End If
        ElseIf e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso e.RowIndex = OtherCatchDataGridView.RowCount - 1 AndAlso OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value IsNot Nothing AndAlso OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString <> "" Then
            'refresh the tag every time on enter
            OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = New Species(OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString, "")

            ' add new row if user updated last row
            AddOtherSpeciesRow()

        ElseIf e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso e.RowIndex <> OtherCatchDataGridView.RowCount - 1 AndAlso OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value IsNot Nothing AndAlso OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString <> "" Then
            'refresh the tag when the species is changed
            RemoveOtherCatchHalibutRows(e.RowIndex)
            ' The Tag is replaced only after the removal, because RemoveOtherCatchHalibutRows
            ' reads the old Tag to decide which species to delete.
            OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = New Species(OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString, "")

        ElseIf e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso e.RowIndex <> OtherCatchDataGridView.RowCount - 1 AndAlso (OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing OrElse OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString = "") Then
            ' Biological rows are removed while the row still exists, because the helper reads its
            ' Tag and count cells by index. Only then is the row itself deleted.
            RemoveOtherCatchHalibutRows(e.RowIndex)
            OtherCatchDataGridView.Rows.RemoveAt(e.RowIndex)
        ElseIf e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso (OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing OrElse OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString = "") Then
            ' The last row is never removed. Clearing its species also blanks columns 1 and 2, so
            ' no count is left without a species.
            OtherCatchDataGridView.Rows(e.RowIndex).Cells(1).Value = ""
            OtherCatchDataGridView.Rows(e.RowIndex).Cells(2).Value = ""
        End If
    End Sub

    ''' <summary>
    ''' Removes the auto-added halibut biological rows that belong to an other-catch row whose
    ''' halibut species is going away. Rows marked "R" are kept, as in the count branches.
    ''' </summary>
    Private Sub RemoveOtherCatchHalibutRows(ByVal rowIndex As Integer)
        ' The Tag, not the cell value, identifies the previous species. The comparison relies on
        ' the Tag's ToString matching one of the halibut strings.
        Dim oldTag As Object = OtherCatchDataGridView.Rows(rowIndex).Cells(0).Tag
        If oldTag Is Nothing OrElse (oldTag.ToString <> HALIBUT_QUOTA_STRING AndAlso oldTag.ToString <> HALIBUT_REC_STRING) Then
            Return
        End If
        ' Unlike the count branches, an empty or non-matching count here leaves oldCount at 0, so
        ' the loop exits at once and nothing is deleted.
        Dim oldCount As Integer = 0
        Dim countValue As Object = OtherCatchDataGridView.Rows(rowIndex).Cells(1).Value
        If countValue IsNot Nothing AndAlso countValue.ToString <> "" AndAlso IntRegex.IsMatch(countValue.ToString) Then
            oldCount = CInt(countValue.ToString)
        End If
        Dim removedCount As Integer = 0
        ' Bottom-up scan. Example: oldCount 3 with one "R" row among four matching rows deletes
        ' the three unmarked rows and keeps the "R" row.
        For index As Integer = BiologicalDataDataGridView.RowCount - 1 To 0 Step -1
            If removedCount >= oldCount Then
                Exit For
            End If
            If BiologicalDataDataGridView.Rows(index).Cells(0).Value IsNot Nothing AndAlso BiologicalDataDataGridView.Rows(index).Cells(0).Value.ToString = oldTag.ToString Then
                If BiologicalDataDataGridView.Rows(index).Cells(2).Value Is Nothing OrElse BiologicalDataDataGridView.Rows(index).Cells(2).Value.ToString <> "R" Then
                    BiologicalDataDataGridView.Rows.RemoveAt(index)
                    removedCount += 1
                End If
            End If
        Next
    End Sub

    Private Sub SendVesselInfoToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' AndAlso means SaveForm runs only when there are unsaved changes. A failed save falls
        ' through to the next branch, which shows the failure label.
        If VesselSaveToolStripButton.Enabled AndAlso SaveForm() Then
            If Not LogbookSummaryInfoSuccessPanel.Visible Then
                ' Before the status panel is first shown, every child control is moved down by the
                ' panel's height. The Visible check ensures this shift happens once.
                For index As Integer = 0 To Controls.Count - 1
                    Controls(index).Location = New Point(Controls(index).Location.X, Controls(index).Location.Y + LogbookSummaryInfoSuccessPanel.Height)
                Next
                LogbookSummaryInfoSuccessPanel.Visible = True
            End If
            LogbookSummaryInfoSuccessLabel.Visible = True
            LogbookSummaryInfoFailureLabel.Visible = False
            ' Disabling the save button marks the form as saved, until FormChanged enables it
            ' again.
            VesselSaveToolStripButton.Enabled = False
            Dim tripIDs As New List(Of Integer)
            tripIDs.Add(m_HalibutTripInfo.TripID)
        ElseIf VesselSaveToolStripButton.Enabled Then
            ' The save was attempted and failed, so the same panel shows the failure label instead
            ' of the success label.
            If Not LogbookSummaryInfoSuccessPanel.Visible Then
                For index As Integer = 0 To Controls.Count - 1
                    Controls(index).Location = New Point(Controls(index).Location.X, Controls(index).Location.Y + LogbookSummaryInfoSuccessPanel.Height)
                Next
                LogbookSummaryInfoSuccessPanel.Visible = True
            End If
            LogbookSummaryInfoSuccessLabel.Visible = False
            LogbookSummaryInfoFailureLabel.Visible = True

        Else
            Dim tripIDs As New List(Of Integer)
            tripIDs.Add(m_HalibutTripInfo.TripID)
        End If
    End Sub

    ''' <summary>
    ''' Repopulates the three grids, clears the form, and positions the control at a new, unsaved
    ''' log.
    ''' </summary>
    Private Sub NewVesselToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewVesselToolStripButton.Click
        PopulateSalmonCatch()
        PopulateOtherCatch()
        PopulateBiologicalData()
        ClearForm(False, True)
        m_HalibutTripInfo = Nothing
        ' Setting the index to Count places it one past the last saved log. The Next button stays
        ' off, and the Previous button is enabled only when saved logs exist to step back to.
        m_LogIndex = m_TripVesselLogs.Count
        NextLogToolStripButton.Enabled = False
        PreviousLogToolStripButton.Enabled = (m_TripVesselLogs.Count > 0)
        NewVesselToolStripButton.Visible = False
    End Sub

    ''' <summary>
    ''' An attached but empty DataError handler keeps the DataGridView from showing its default
    ''' error dialog for bad cell values.
    ''' </summary>
    Private Sub SalmonDataGridView_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles SalmonDataGridView.DataError
    End Sub

    Private Sub SalmonDataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles SalmonDataGridView.EditingControlShowing
        ' The implicit conversion assumes the editing control is a TextBox, and it fails if a
        ' non-text column is edited first.
        Dim txtBox As TextBox = e.Control
        AddHandler txtBox.KeyPress, AddressOf OnlyDigits

        'only handle once, when control columns first affected
        RemoveHandler SalmonDataGridView.EditingControlShowing, AddressOf SalmonDataGridView_EditingControlShowing
    End Sub


    ''' <summary>
    ''' Filters keystrokes for a decimal field. It accepts digits, control keys and one decimal
    ''' separator for the current culture, and it limits both total length and the digits after the
    ''' separator.
    ''' </summary>
    Public Shared Sub OnlyDecimal(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim txt As TextBox = DirectCast(sender, TextBox)
        ' Example: MaxLength 10 gives 7, so a digit is refused once the text is 7 characters long.
        ' The checks look at the whole text, not the caret position or selection.
        Dim maxDecimalLength As Integer = txt.MaxLength - 3
        Dim maxPrecision As Integer = 3
        Dim sLocaleInfo As Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Dim decSep As String = sLocaleInfo.NumberFormat.NumberDecimalSeparator

        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) And Not e.KeyChar = decSep Then
            e.Handled = True
        ElseIf e.KeyChar = decSep And txt.Text.Length = 0 Then
            e.Handled = True
        ElseIf e.KeyChar = decSep And txt.Text.Contains(decSep) Then
            e.Handled = True
        ElseIf Char.IsDigit(e.KeyChar) And (txt.Text.Length >= maxDecimalLength) Then
            e.Handled = True
        ElseIf Char.IsDigit(e.KeyChar) AndAlso txt.Text.Contains(decSep) Then
            ' Removing everything before the separator leaves the separator plus the decimals.
            ' Example: "12.34" leaves ".34", which has length 3, so a third decimal digit is
            ' refused and at most two are kept.
            Dim decimals As String = txt.Text.Remove(0, txt.Text.IndexOf(decSep))
            If decimals.Length >= maxPrecision Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets through only digits and control keys such as Backspace. Every other key is marked
    ''' handled, so the TextBox drops it.
    ''' </summary>
    Private Sub OnlyDigits(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Chooses the filter by the current column: columns 3 and 5 take decimals. The head-tag column
    ''' and columns 13 and 14 accept any key, and every other column takes digits only.
    ''' </summary>
    Private Sub BioDataKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If BiologicalDataDataGridView.CurrentCell IsNot Nothing AndAlso (BiologicalDataDataGridView.CurrentCell.ColumnIndex = 3 OrElse BiologicalDataDataGridView.CurrentCell.ColumnIndex = 5) Then
            OnlyDecimal(sender, e)
        ElseIf BiologicalDataDataGridView.CurrentCell IsNot Nothing AndAlso BiologicalDataDataGridView.CurrentCell.ColumnIndex <> HeadTagNumber.Index AndAlso BiologicalDataDataGridView.CurrentCell.ColumnIndex <> 13 AndAlso BiologicalDataDataGridView.CurrentCell.ColumnIndex <> 14 Then
            OnlyDigits(sender, e)
        End If
    End Sub

    Private Sub DataGridView_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        OtherCatchDataGridView.CurrentCellChanged, SalmonDataGridView.CurrentCellChanged, _
        BiologicalDataDataGridView.CurrentCellChanged

        Dim dgv As DataGridView = DirectCast(sender, DataGridView)

        ' When a focused grid lands on a read-only cell, a Tab is sent to skip past it. A held
        ' Shift key sends Shift+Tab, so the skip follows the direction of travel.
        If dgv.CurrentCell IsNot Nothing AndAlso dgv.Focused AndAlso dgv.CurrentCell.ReadOnly Then
            If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
                SendKeys.Send("+{TAB}")
            Else
                SendKeys.Send("{TAB}")
            End If
        End If

    End Sub

    Private Sub OtherCatchDataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles OtherCatchDataGridView.EditingControlShowing
        Dim TextB As TextBox

        TextB = TryCast(e.Control, TextBox)

        ' Removing before adding keeps exactly one OnlyDigits handler, even when the DataGridView
        ' shows the same editing TextBox again. Non-text editing controls are left unfiltered.
        If TextB IsNot Nothing Then
            RemoveHandler TextB.KeyPress, AddressOf OnlyDigits
            AddHandler TextB.KeyPress, AddressOf OnlyDigits
        End If
    End Sub

    ''' <summary>
    ''' Links Tab order across the header fields and the three grids. Most branches only preselect a
    ''' grid cell and then let the base class move focus. The branch for BookNumberTextbox moves
    ''' focus itself and returns True to stop further processing.
    ''' </summary>
    Protected Overrides Function ProcessTabKey(ByVal forward As Boolean) As Boolean
        If forward And FishingLocationComboBox.Focused Then
            SalmonDataGridView.CurrentCell = SalmonDataGridView.Rows(0).Cells(1)
        ElseIf Not forward AndAlso BookNumberTextbox.Focused Then
            ' Shift+Tab from the first header field wraps to the last cell of the biological grid.
            BiologicalDataDataGridView.CurrentCell = BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1).Cells(BiologicalDataDataGridView.ColumnCount - 1)
            BiologicalDataDataGridView.Focus()
            Return True
        ElseIf forward AndAlso SalmonDataGridView.Focused AndAlso SalmonDataGridView.CurrentCell.RowIndex = SalmonDataGridView.RowCount - 1 AndAlso SalmonDataGridView.CurrentCell.ColumnIndex = SalmonDataGridView.ColumnCount - 1 Then
            OtherCatchDataGridView.CurrentCell = OtherCatchDataGridView.Rows(0).Cells(1)
        ElseIf Not forward AndAlso BiologicalDataDataGridView.Focused AndAlso BiologicalDataDataGridView.CurrentCell.RowIndex = 0 AndAlso BiologicalDataDataGridView.CurrentCell.ColumnIndex = 0 Then
            OtherCatchDataGridView.CurrentCell = OtherCatchDataGridView.Rows(OtherCatchDataGridView.RowCount - 1).Cells(OtherCatchDataGridView.ColumnCount - 1)
        ElseIf Not forward AndAlso OtherCatchDataGridView.Focused AndAlso OtherCatchDataGridView.CurrentCell.RowIndex = 0 AndAlso OtherCatchDataGridView.CurrentCell.ColumnIndex = 0 Then
            SalmonDataGridView.CurrentCell = SalmonDataGridView.Rows(SalmonDataGridView.RowCount - 1).Cells(SalmonDataGridView.ColumnCount - 1)
        ElseIf forward AndAlso OtherCatchDataGridView.Focused AndAlso OtherCatchDataGridView.CurrentCell.RowIndex = OtherCatchDataGridView.RowCount - 1 AndAlso OtherCatchDataGridView.CurrentCell.ColumnIndex = OtherCatchDataGridView.ColumnCount - 1 Then
            ' When the first biological row's species cell is locked, the cursor starts at column
            ' 1, so it does not land on a read-only cell.
            If BiologicalDataDataGridView.Rows(0).Cells(0).ReadOnly Then
                BiologicalDataDataGridView.CurrentCell = BiologicalDataDataGridView.Rows(0).Cells(1)
            Else
                BiologicalDataDataGridView.CurrentCell = BiologicalDataDataGridView.Rows(0).Cells(0)
            End If
        End If
        Return MyBase.ProcessTabKey(forward)
    End Function

    Private Sub TargetSpeciesCombobox_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TargetSpeciesCombobox.DropDown
        Globals.ComboBox_DropDown(sender, e)
    End Sub


    ''' <summary>
    ''' Any edit to a header field or grid enables the save button, which is how the rest of this
    ''' file detects unsaved changes. The grid CellValueChanged events also reach this handler.
    ''' </summary>
    Private Sub FormChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        OperatorsNameTextbox.TextChanged, DateFishedPicker.ValueChanged, InterviewedNoRadioButton.CheckedChanged, _
        InterviewedYesRadioButton.CheckedChanged, GearStartTextbox.TextChanged, GearEndTextbox.TextChanged, _
        HoursFishedTextbox.TextChanged, NumberAnglersTextbox.TextChanged, GuidedNoRadioButton.CheckedChanged, GuidedYesRadioButton.CheckedChanged, _
        BiologicalDataDataGridView.CellValueChanged, FishingLocationComboBox.TextChanged, _
        FishingLocationComboBox.SelectedIndexChanged, CreelAreaComboBox.TextChanged, CreelAreaComboBox.SelectedIndexChanged, _
        SalmonDataGridView.CellValueChanged, BookNumberTextbox.TextChanged, SubAreaComboBox.TextChanged, _
        TargetSpeciesCombobox.TextChanged, TargetSpeciesCombobox.SelectedIndexChanged, ShellfishOnlyTripCheckbox.CheckedChanged, _
        VesselLodgeMarinaTextbox.TextChanged, CommentsTextbox.TextChanged, PageNumberTextBox.TextChanged, OtherCatchDataGridView.CellValueChanged, MammalEncountersTextBox.TextChanged, EnvironmentalConditionsTextBox.TextChanged, EcologicalConditionsTextBox.TextChanged, SubArea2ComboBox.SelectedIndexChanged, SubArea2ComboBox.TextChanged, FishingLocation2ComboBox.SelectedIndexChanged, FishingLocation2ComboBox.TextChanged, CreelArea2ComboBox.SelectedIndexChanged, CreelArea2ComboBox.TextChanged

        VesselSaveToolStripButton.Enabled = True
    End Sub

    Private Sub OpenVesselSummaryInfoToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenVesselSummaryInfoToolStripButton.Click
        Dim openForm As VesselSummaryInfoOpenForm = New VesselSummaryInfoOpenForm(m_HalibutTripInfo, False)
        ' After a log is chosen, the Next button is enabled only while the index is below Count,
        ' the same convention NewVesselToolStripButton_Click uses for the new-log slot.
        If openForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            m_HalibutTripInfo = openForm.GetSelected
            m_LogIndex = openForm.GetLogIndex
            PreviousLogToolStripButton.Enabled = (m_LogIndex > 0)
            NextLogToolStripButton.Enabled = (m_LogIndex < m_TripVesselLogs.Count)
            ' The form is cleared, then loaded, and then the save button is disabled, so the
            ' freshly loaded log starts out as unchanged.
            ClearForm(True, False)
            LoadForm(m_HalibutTripInfo)
            NewVesselToolStripButton.Visible = True
            VesselSaveToolStripButton.Enabled = False
        End If
    End Sub

    Private Sub ExportDataToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportDataToolStripButton.Click
        ' With unsaved changes, the user is asked first. Yes saves and continues only if the save
        ' succeeds, No continues without saving, and Cancel stops.
        If VesselSaveToolStripButton.Enabled Then
            Dim cancelFlag As Boolean = False
            Globals.DecisionForm.Message = "The information on the page has changed, do you want to save?"
            Globals.DecisionForm.Details = ""
            Dim result As DialogResult = Globals.DecisionForm.ShowDialog(Me)
            If result = Windows.Forms.DialogResult.Yes Then
                If Not SaveForm() Then
                    ' A failed save cancels the export and shows the failure label, using the same
                    ' one-time downward shift as the send button.
                    cancelFlag = True
                    If Not LogbookSummaryInfoSuccessPanel.Visible Then
                        For index As Integer = 0 To Controls.Count - 1
                            Controls(index).Location = New Point(Controls(index).Location.X, Controls(index).Location.Y + LogbookSummaryInfoSuccessPanel.Height)
                        Next
                        LogbookSummaryInfoSuccessPanel.Visible = True
                    End If
                    LogbookSummaryInfoSuccessLabel.Visible = False
                    LogbookSummaryInfoFailureLabel.Visible = True
                End If
            ElseIf result = Windows.Forms.DialogResult.Cancel Then
                cancelFlag = True
            End If
            If Not cancelFlag Then
                m_Mainform.LoadExportData(True, False)
            End If
        Else
            m_Mainform.LoadExportData(True, False)
        End If
    End Sub

    ''' <summary>
    ''' This empty handler suppresses the grid's default data-error dialog, the same as for the
    ''' salmon grid.
    ''' </summary>
    Private Sub BiologicalDataDataGridView_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles BiologicalDataDataGridView.DataError

    End Sub

    Private Sub ViewReportToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewReportToolStripButton.Click
        ' This uses the same save-before-leaving prompt as the export button, but leads to the
        ' halibut report instead.
        If VesselSaveToolStripButton.Enabled Then
            Dim cancelFlag As Boolean = False
            Globals.DecisionForm.Message = "The information on the page has changed, do you want to save?"
            Globals.DecisionForm.Details = ""
            Dim result As DialogResult = Globals.DecisionForm.ShowDialog(Me)
            If result = Windows.Forms.DialogResult.Yes Then
                If Not SaveForm() Then
                    cancelFlag = True
                    If Not LogbookSummaryInfoSuccessPanel.Visible Then
                        For index As Integer = 0 To Controls.Count - 1
                            Controls(index).Location = New Point(Controls(index).Location.X, Controls(index).Location.Y + LogbookSummaryInfoSuccessPanel.Height)
                        Next
                        LogbookSummaryInfoSuccessPanel.Visible = True
                    End If
                    LogbookSummaryInfoSuccessLabel.Visible = False
                    LogbookSummaryInfoFailureLabel.Visible = True
                End If
            ElseIf result = Windows.Forms.DialogResult.Cancel Then
                cancelFlag = True
            End If
            If Not cancelFlag Then
                m_Mainform.LoadHalibutReport(True, False)
            End If
        Else
            m_Mainform.LoadHalibutReport(True, False)
        End If
    End Sub

    ''' <summary>
    ''' Remove-then-add keeps a single BioDataKeyPress handler on the reused TextBox, and that
    ''' handler chooses the decimal or digit filter per column.
    ''' </summary>
    Private Sub BiologicalDataDataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles BiologicalDataDataGridView.EditingControlShowing

        Dim BioTextB As TextBox

        BioTextB = TryCast(e.Control, TextBox)

        If BioTextB IsNot Nothing Then
            RemoveHandler BioTextB.KeyPress, AddressOf BioDataKeyPress
            AddHandler BioTextB.KeyPress, AddressOf BioDataKeyPress
        End If
    End Sub

    ''' <summary>
    ''' Setting both buttons explicitly guarantees that exactly one of the pair is checked. Each
    ''' change also raises CheckedChanged, which FormChanged uses to enable saving.
    ''' </summary>
    Private Sub GuidedYesRadioButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GuidedYesRadioButton.Click
        GuidedYesRadioButton.Checked = True
        GuidedNoRadioButton.Checked = False
    End Sub

    Private Sub GuidedNoRadioButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GuidedNoRadioButton.Click
        GuidedNoRadioButton.Checked = True
        GuidedYesRadioButton.Checked = False
    End Sub


    ''' <summary>
    ''' This is the same explicit pairing for the interviewed buttons.
    ''' </summary>
    Private Sub InterviewedYesRadioButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InterviewedYesRadioButton.Click
        InterviewedYesRadioButton.Checked = True
        InterviewedNoRadioButton.Checked = False
    End Sub

    Private Sub InterviewedNoRadioButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InterviewedNoRadioButton.Click
        InterviewedNoRadioButton.Checked = True
        InterviewedYesRadioButton.Checked = False
    End Sub

End Class
