' Handles keyboard shortcuts, save prompts, log-to-log paging, fishing-hour arithmetic and the
' tracking of where each halibut round-weight value came from for the logbook control. Paging
' moves m_LogIndex through m_TripVesselLogs and uses VesselSaveToolStripButton.Enabled as the
' unsaved-changes flag. Before leaving a changed log it offers to save, then clears and reloads
' the form. An index equal to the list count stands for a new, empty log. The round-weight
' handlers share m_RoundWtValue, so CellBeginEdit must run before the matching CellEndEdit for the
' comparison to mean anything.
Imports System.Text.RegularExpressions

Partial Public Class LogbookControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Turns a single keystroke into a fixed code for the current cell, so the unit, sex, release
    ''' and condition columns never take free text from this handler. Keys that have no mapping for
    ''' a column leave the cell as it is. Matching ignores case because each key is upper-cased
    ''' before the comparison.
    ''' </summary>
    Private Sub BiologicalDataDataGridView_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BiologicalDataDataGridView.KeyPress
        If Not BiologicalDataDataGridView.CurrentCell Is Nothing Then
            If BiologicalDataDataGridView.CurrentCell.ColumnIndex = 4 Then
                'length
                If e.KeyChar.ToString.ToUpper = "C" Then
                    BiologicalDataDataGridView.CurrentCell.Value = "cm"
                ElseIf e.KeyChar.ToString.ToUpper = "I" Then
                    BiologicalDataDataGridView.CurrentCell.Value = "in"
                End If
            ElseIf BiologicalDataDataGridView.CurrentCell.ColumnIndex = 6 Then
                'weight
                If e.KeyChar.ToString.ToUpper = "L" Then
                    BiologicalDataDataGridView.CurrentCell.Value = "lbs"
                ElseIf e.KeyChar.ToString.ToUpper = "K" Then
                    BiologicalDataDataGridView.CurrentCell.Value = "kg"
                End If
            ElseIf BiologicalDataDataGridView.CurrentCell.ColumnIndex = 7 Then
                'sex
                If e.KeyChar.ToString.ToUpper = "M" Then
                    BiologicalDataDataGridView.CurrentCell.Value = "M"
                ElseIf e.KeyChar.ToString.ToUpper = "F" Then
                    BiologicalDataDataGridView.CurrentCell.Value = "F"
                ElseIf e.KeyChar.ToString.ToUpper = "U" Then
                    ' U, for unknown, stores an empty string rather than a letter.
                    BiologicalDataDataGridView.CurrentCell.Value = ""
                End If
            ElseIf BiologicalDataDataGridView.CurrentCell.ColumnIndex = 8 Then
                'Released As
                If e.KeyChar.ToString.ToUpper = "A" Then
                    BiologicalDataDataGridView.CurrentCell.Value = "A"
                ElseIf e.KeyChar.ToString.ToUpper = "P" Then
                    BiologicalDataDataGridView.CurrentCell.Value = "P"
                ElseIf e.KeyChar.ToString.ToUpper = "U" Then
                    BiologicalDataDataGridView.CurrentCell.Value = ""
                End If
            ElseIf BiologicalDataDataGridView.CurrentCell.ColumnIndex = 2 Then
                'condition
                If Not BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.CurrentCell.RowIndex).Cells(0).Value Is Nothing AndAlso BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.CurrentCell.RowIndex).Cells(0).Value.ToString = SUBLEGAL_LINGCOD_STRING Then
                    If e.KeyChar.ToString.ToUpper = "R" Then
                        BiologicalDataDataGridView.CurrentCell.Value = "R"
                    End If
                Else
                    If e.KeyChar.ToString.ToUpper = "K" Then
                        BiologicalDataDataGridView.CurrentCell.Value = "K"
                    ElseIf e.KeyChar.ToString.ToUpper = "R" Then
                        BiologicalDataDataGridView.CurrentCell.Value = "R"
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reports whether any row of the other-catch grid already names the species, either through a
    ''' Species object kept in the first cell's Tag or through that cell's displayed text. Either
    ''' one is enough for a match. The cast requires that any non-empty Tag in that column holds a
    ''' Species.
    ''' </summary>
    Private Function OtherCatchContains(ByVal SpeciesName As String) As Boolean
        For Each r As DataGridViewRow In OtherCatchDataGridView.Rows
            If Not r.Cells(0).Tag Is Nothing Then
                If DirectCast(r.Cells(0).Tag, Species).SpeciesName = SpeciesName Then
                    Return True
                End If
            End If
            If Not r.Cells(0).Value Is Nothing Then
                If r.Cells(0).Value.ToString = SpeciesName Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Runs before the page switches panels. It prompts only when the halibut logbook panel is the
    ''' one being left and the save button is enabled, which means there are unsaved edits.
    ''' Answering Yes saves, and a failed save blocks the switch. Cancel also blocks it. No lets the
    ''' switch go ahead without saving. Cancel is only ever set to True here, so a caller that
    ''' pre-sets it keeps its own value on every other path.
    ''' </summary>
    Private Sub FormExit(ByVal sender As Object, ByVal CurrentPanel As Panel, ByVal NewPanel As Panel, ByRef Cancel As Boolean)
        If CurrentPanel.Equals(m_HomePage.HalibutLogbookPanel) And VesselSaveToolStripButton.Enabled Then
            Globals.DecisionForm.Message = "The information on the page has changed, do you want to save?"
            Globals.DecisionForm.Details = ""
            Dim r As DialogResult = Globals.DecisionForm.ShowDialog(Me)
            If r = Windows.Forms.DialogResult.Yes Then
                If Not SaveForm() Then
                    Cancel = True
                End If
            ElseIf r = Windows.Forms.DialogResult.Cancel Then
                Cancel = True
            End If
        End If
    End Sub

    Private Sub VesselSaveToolStripButton_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VesselSaveToolStripButton.EnabledChanged
        If VesselSaveToolStripButton.Enabled Then
            ' Once an edit re-enables saving, an earlier "saved" banner would be stale, so it is
            ' hidden. The text comparison is exact, so the banner text set elsewhere must match it
            ' character for character.
            If LogbookSummaryInfoSuccessPanel.Visible AndAlso LogbookSummaryInfoSuccessLabel.Visible AndAlso LogbookSummaryInfoSuccessLabel.Text.Trim = "The information was saved successully." Then
                LogbookSummaryInfoSuccessPanel.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves one log forward. If there are unsaved changes it first asks whether to save: Yes saves
    ''' and then moves, No discards and moves, and any other answer stays put. Passing the last
    ''' stored log sets the index to Count with no trip info, which opens a blank form. For example,
    ''' with 3 logs and index 2, the index becomes 3, Next is disabled and the form is cleared for
    ''' entry.
    ''' </summary>
    Private Sub NextLogToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NextLogToolStripButton.Click
        If VesselSaveToolStripButton.Enabled Then
            Globals.MessageForm.Message = "The form has changed, do you want to save the form and go to the next log"
            Globals.MessageForm.YesNo = "YesNo"
            Globals.MessageForm.Icon = SystemIcons.Warning
            Dim r As DialogResult = Globals.MessageForm.ShowDialog()
            If r = Windows.Forms.DialogResult.Yes Then
                If SaveForm() Then
                    If m_LogIndex < m_TripVesselLogs.Count - 1 Then
                        m_LogIndex += 1
                        m_HalibutTripInfo = m_TripVesselLogs(m_LogIndex)
                    ElseIf m_LogIndex = m_TripVesselLogs.Count - 1 Then
                        m_LogIndex += 1
                        m_HalibutTripInfo = Nothing
                    End If
                Else
                    ' On a failed save the user stays on the current log. The status panel is
                    ' shown with its failure label, and every direct child control is moved down
                    ' by the panel's height to make room. The Visible check keeps that shift from
                    ' being applied twice.
                    If Not LogbookSummaryInfoSuccessPanel.Visible Then
                        For Each c As Control In Me.Controls
                            c.Location = New Point(c.Location.X, c.Location.Y + LogbookSummaryInfoSuccessPanel.Height)
                        Next
                        LogbookSummaryInfoSuccessPanel.Visible = True
                    End If
                    LogbookSummaryInfoSuccessLabel.Visible = False
                    LogbookSummaryInfoFailureLabel.Visible = True
                    Exit Sub
                End If
            ElseIf r = Windows.Forms.DialogResult.No Then
                If m_LogIndex < m_TripVesselLogs.Count - 1 Then
                    m_LogIndex += 1
                    m_HalibutTripInfo = m_TripVesselLogs(m_LogIndex)
                ElseIf m_LogIndex = m_TripVesselLogs.Count - 1 Then
                    m_LogIndex += 1
                    m_HalibutTripInfo = Nothing
                End If
                ' Undoes the downward shift made when the status panel was shown, so the layout
                ' returns to its normal position before the next log loads.
                If LogbookSummaryInfoSuccessPanel.Visible Then
                    For Each c As Control In Me.Controls
                        c.Location = New Point(c.Location.X, c.Location.Y - LogbookSummaryInfoSuccessPanel.Height)
                    Next
                    LogbookSummaryInfoSuccessPanel.Visible = False
                End If
                LogbookSummaryInfoSuccessLabel.Visible = False
                LogbookSummaryInfoFailureLabel.Visible = False
                NewVesselToolStripButton.Visible = True
                ' Disabling save clears the unsaved-changes flag, because the discarded edits
                ' belong to the log being left.
                VesselSaveToolStripButton.Enabled = False
            Else
                Exit Sub
            End If
        Else
            If m_LogIndex < m_TripVesselLogs.Count - 1 Then
                m_LogIndex += 1
                m_HalibutTripInfo = m_TripVesselLogs(m_LogIndex)
            ElseIf m_LogIndex = m_TripVesselLogs.Count - 1 Then
                m_LogIndex += 1
                m_HalibutTripInfo = Nothing
            End If
        End If
        ' Previous is enabled for any index above 0. Next stays enabled up to the last stored log,
        ' and New is hidden only on the blank-log position where the index equals Count.
        PreviousLogToolStripButton.Enabled = m_LogIndex > 0
        NextLogToolStripButton.Enabled = m_LogIndex < m_TripVesselLogs.Count
        NewVesselToolStripButton.Visible = Not m_LogIndex = m_TripVesselLogs.Count
        If Not m_HalibutTripInfo Is Nothing Then
            ClearForm(True, False)
            LoadForm(m_HalibutTripInfo)
        Else
            ClearForm(False, True)
        End If
    End Sub

    ''' <summary>
    ''' Moves one log back with the same save prompt as Next. Decrementing without a bounds check
    ''' relies on Previous being disabled at index 0. Coming back from the blank position (index =
    ''' Count) lands on the last stored log, Count - 1.
    ''' </summary>
    Private Sub PreviousLogToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreviousLogToolStripButton.Click
        If VesselSaveToolStripButton.Enabled Then
            Globals.MessageForm.Message = "The form has changed, do you want to save the form and go to the previous log"
            Globals.MessageForm.YesNo = "YesNo"
            Globals.MessageForm.Icon = SystemIcons.Warning
            Dim r As DialogResult = Globals.MessageForm.ShowDialog()
            If r = Windows.Forms.DialogResult.Yes Then
                If SaveForm() Then
                    m_LogIndex -= 1
                    m_HalibutTripInfo = m_TripVesselLogs(m_LogIndex)
                    If LogbookSummaryInfoSuccessPanel.Visible Then
                        For Each c As Control In Me.Controls
                            c.Location = New Point(c.Location.X, c.Location.Y - LogbookSummaryInfoSuccessPanel.Height)
                        Next
                        LogbookSummaryInfoSuccessPanel.Visible = False
                    End If
                    LogbookSummaryInfoSuccessLabel.Visible = False
                    LogbookSummaryInfoFailureLabel.Visible = False
                    NewVesselToolStripButton.Visible = True
                    VesselSaveToolStripButton.Enabled = False
                Else
                    If Not LogbookSummaryInfoSuccessPanel.Visible Then
                        For Each c As Control In Me.Controls
                            c.Location = New Point(c.Location.X, c.Location.Y + LogbookSummaryInfoSuccessPanel.Height)
                        Next
                        LogbookSummaryInfoSuccessPanel.Visible = True
                    End If
                    LogbookSummaryInfoSuccessLabel.Visible = False
                    LogbookSummaryInfoFailureLabel.Visible = True
                    Exit Sub
                End If
            ElseIf r = Windows.Forms.DialogResult.No Then
                m_LogIndex -= 1
                m_HalibutTripInfo = m_TripVesselLogs(m_LogIndex)
                If LogbookSummaryInfoSuccessPanel.Visible Then
                    For Each c As Control In Me.Controls
                        c.Location = New Point(c.Location.X, c.Location.Y - LogbookSummaryInfoSuccessPanel.Height)
                    Next
                    LogbookSummaryInfoSuccessPanel.Visible = False
                End If
                LogbookSummaryInfoSuccessLabel.Visible = False
                LogbookSummaryInfoFailureLabel.Visible = False
                NewVesselToolStripButton.Visible = True
                VesselSaveToolStripButton.Enabled = False
            Else
                Exit Sub
            End If
        Else
            m_LogIndex -= 1
            m_HalibutTripInfo = m_TripVesselLogs(m_LogIndex)
        End If
        ' After the decrement m_HalibutTripInfo always comes from the list, so in practice the
        ' branch that loads the form is the one taken.
        PreviousLogToolStripButton.Enabled = m_LogIndex > 0
        NextLogToolStripButton.Enabled = m_LogIndex < m_TripVesselLogs.Count
        NewVesselToolStripButton.Visible = Not m_LogIndex = m_TripVesselLogs.Count
        If Not m_HalibutTripInfo Is Nothing Then
            ClearForm(True, False)
            LoadForm(m_HalibutTripInfo)
        Else
            ClearForm(False, True)
        End If
    End Sub

    ''' <summary>
    ''' Recomputes hours fished whenever either gear time changes, but only once both texts match
    ''' TimeRegex. Otherwise the hours box is left untouched. Both times take the fished date from
    ''' the picker. An end time earlier than the start is treated as falling on the next day, so
    ''' 22:30 to 01:15 gives 165 minutes, which is 2.75 hours.
    ''' </summary>
    Private Sub CalculateHoursFished(ByVal sender As Object, ByVal e As System.EventArgs) Handles GearStartTextbox.TextChanged, GearEndTextbox.TextChanged
        If TimeRegex.IsMatch(GearStartTextbox.Text.Trim()) AndAlso TimeRegex.IsMatch(GearEndTextbox.Text.Trim()) Then
            Dim s As DateTime = New DateTime(DateFishedPicker.Value.Year, DateFishedPicker.Value.Month, DateFishedPicker.Value.Day, Globals.GetHour(GearStartTextbox.Text.Trim()), Globals.GetMinute(GearStartTextbox.Text.Trim()), 0)
            Dim EndTime As DateTime = New DateTime(DateFishedPicker.Value.Year, DateFishedPicker.Value.Month, DateFishedPicker.Value.Day, Globals.GetHour(GearEndTextbox.Text.Trim()), Globals.GetMinute(GearEndTextbox.Text.Trim()), 0)
            If EndTime < s Then
                EndTime = DateAdd(DateInterval.Day, 1, EndTime)
            End If
            Dim Diff As Long = DateDiff(DateInterval.Minute, s, EndTime)
            ' Minutes are converted to hours and rounded to two places, with halves rounded away
            ' from zero. For example, 50 minutes gives 0.8333, shown as 0.83, and equal start and
            ' end times give 0.
            HoursFishedTextbox.Text = CStr(Math.Round((Diff / 60), 2, MidpointRounding.AwayFromZero))
        End If
    End Sub

    ''' <summary>
    ''' Records the origin of a halibut round-weight value and is stored in the Tag of the column-5
    ''' cell. These handlers set only NotEntered and UserEnterd.
    ''' </summary>
    Private Enum RoundWtValueType
        NotEntered = 0
        UserEnterd = 1
        AutoPopulated = 2
    End Enum

    ''' <summary>
    ''' For halibut quota and recreational rows, remembers the round-weight value as it was before
    ''' editing, so CellEndEdit can tell whether the user actually changed it.
    ''' </summary>
    Private Sub BiologicalDataDataGridView_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles BiologicalDataDataGridView.CellBeginEdit
        If e.RowIndex >= 0 AndAlso Not BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value Is Nothing Then
            If BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString() = HALIBUT_QUOTA_STRING OrElse BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString() = HALIBUT_REC_STRING Then
                If e.ColumnIndex = 5 Then
                    If IsNumeric(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                        m_RoundWtValue = CType(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, Decimal)
                    Else
                        ' An empty or non-numeric cell uses a sentinel that no real weight will
                        ' equal, so any value typed into it counts as user-entered.
                        m_RoundWtValue = NullDec
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks the round weight as user-entered only when the committed number differs from the value
    ''' captured at edit start. Retyping the same number leaves the existing Tag alone. For example,
    ''' an auto-populated 12.5 retyped as 12.5 keeps its origin, while changing it to 13 marks it
    ''' UserEnterd.
    ''' </summary>
    Private Sub BiologicalDataDataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles BiologicalDataDataGridView.CellEndEdit
        If e.RowIndex >= 0 AndAlso Not BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value Is Nothing Then
            If BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString() = HALIBUT_QUOTA_STRING OrElse BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString() = HALIBUT_REC_STRING Then
                If e.ColumnIndex = 5 Then
                    If IsNumeric(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                        If m_RoundWtValue <> CType(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, Decimal) Then
                            BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = RoundWtValueType.UserEnterd
                            ' The new value becomes the baseline in the shared field, so a later
                            ' edit is compared against this value rather than the original.
                            m_RoundWtValue = CType(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, Decimal)
                        End If
                    Else
                        ' Clearing the cell, or leaving no number in it, marks the weight as not
                        ' entered, whatever its earlier origin was.
                        BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = RoundWtValueType.NotEntered
                    End If
                End If
            End If
        End If
    End Sub

End Class
