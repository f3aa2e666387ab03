' Handles the halibut logbook control's toolbar, navigation and data-entry shortcuts: moving
' between a trip's vessel logs, opening a saved summary, exporting, viewing reports and leaving
' the panel. It also routes Tab between the three grids and turns single keys into codes in the
' biological grid. The enabled state of the save button doubles as the unsaved-changes flag:
' FormChanged sets it on any edit, and every navigation or report action checks it and offers to
' save first. m_LogIndex points into m_TripVesselLogs, with the value Count standing for a blank
' new log, and m_HalibutTripInfo holds the log on screen. Round-weight editing pairs CellBeginEdit
' with CellEndEdit through m_RoundWtValue, so the begin handler must run before the end handler's
' comparison.
Imports System.Text.RegularExpressions
Imports ZallaTra.Globals

Partial Public Class HalibutLogbookControl
    Inherits System.Windows.Forms.UserControl

#Region "Variable declarations"

    ''' <summary>
    ''' Kinds of origin kept in the Tag of a halibut row's round-weight cell (column 5). CellEndEdit
    ''' below sets UserEnterd when the typed weight differs from the one held at edit start, and
    ''' NotEntered when the cell holds no number.
    ''' </summary>
    Private Enum RoundWtValueType
        NotEntered
        UserEnterd
        AutoPopulated
    End Enum

#End Region

#Region "Keyboard short cuts"


    ''' <summary>
    ''' Links the Tab order across NameCombobox, FishingLocationComboBox and the salmon, other-catch
    ''' and biological grids. Most branches only prime the target grid's current cell and then let
    ''' base processing move focus, so the grid is entered at its first or last cell. The backward
    ''' tab from NameCombobox instead focuses the last biological cell itself and returns True, so
    ''' base processing does not run.
    ''' </summary>
    Protected Overrides Function ProcessTabKey(ByVal forward As Boolean) As Boolean

        If forward And Me.FishingLocationComboBox.Focused Then
            Me.SalmonDataGridView.CurrentCell = Me.SalmonDataGridView.Rows(0).Cells(1)
        ElseIf (Not forward) AndAlso NameCombobox.Focused Then
            Me.BiologicalDataDataGridView.CurrentCell = Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.RowCount - 1).Cells(Me.BiologicalDataDataGridView.ColumnCount - 1)
            Me.BiologicalDataDataGridView.Focus()
            Return True
        ElseIf forward AndAlso Me.SalmonDataGridView.Focused AndAlso Me.SalmonDataGridView.CurrentCell.RowIndex = Me.SalmonDataGridView.RowCount - 1 AndAlso Me.SalmonDataGridView.CurrentCell.ColumnIndex = Me.SalmonDataGridView.ColumnCount - 1 Then
            Me.OtherCatchDataGridView.CurrentCell = Me.OtherCatchDataGridView.Rows(0).Cells(1)
        ElseIf (Not forward) AndAlso Me.BiologicalDataDataGridView.Focused AndAlso Me.BiologicalDataDataGridView.CurrentCell.RowIndex = 0 AndAlso Me.BiologicalDataDataGridView.CurrentCell.ColumnIndex = 0 Then
            Me.OtherCatchDataGridView.CurrentCell = Me.OtherCatchDataGridView.Rows(Me.OtherCatchDataGridView.RowCount - 1).Cells(Me.OtherCatchDataGridView.ColumnCount - 1)
        ElseIf (Not forward) AndAlso Me.OtherCatchDataGridView.Focused AndAlso Me.OtherCatchDataGridView.CurrentCell.RowIndex = 0 AndAlso Me.OtherCatchDataGridView.CurrentCell.ColumnIndex = 0 Then
            Me.SalmonDataGridView.CurrentCell = Me.SalmonDataGridView.Rows(Me.SalmonDataGridView.RowCount - 1).Cells(Me.SalmonDataGridView.ColumnCount - 1)
        ElseIf forward AndAlso Me.OtherCatchDataGridView.Focused AndAlso Me.OtherCatchDataGridView.CurrentCell.RowIndex = Me.OtherCatchDataGridView.RowCount - 1 AndAlso Me.OtherCatchDataGridView.CurrentCell.ColumnIndex = Me.OtherCatchDataGridView.ColumnCount - 1 Then
            ' Column 0 of the first biological row can be read-only; in that case the forward tab
            ' skips it and starts on column 1.
            If Me.BiologicalDataDataGridView.Rows(0).Cells(0).ReadOnly Then
                Me.BiologicalDataDataGridView.CurrentCell = Me.BiologicalDataDataGridView.Rows(0).Cells(1)
            Else
                Me.BiologicalDataDataGridView.CurrentCell = Me.BiologicalDataDataGridView.Rows(0).Cells(0)
            End If
        End If
        ' Reached by every branch except the NameCombobox one, so the default tab movement still
        ' happens after a cell has been primed.
        Return MyBase.ProcessTabKey(forward)

    End Function

#End Region


    ''' <summary>
    ''' Any edit in the header fields, radio buttons or grids enables the save button, which the
    ''' rest of the code reads as the page having unsaved changes. Gear start and end changes also
    ''' reach GearTime_TextChanged, whose update of HoursFishedTextbox comes back here as well.
    ''' </summary>
    Private Sub FormChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FishingLocationComboBox.TextChanged, FishingLocationComboBox.SelectedIndexChanged, GuidedYesRadioButton.CheckedChanged, GuidedNoRadioButton.CheckedChanged, InterviewedYesRadioButton.CheckedChanged, InterviewedNoRadioButton.CheckedChanged, LicenceCategoryTextbox.TextChanged, NameCombobox.SelectedIndexChanged, NameCombobox.TextChanged, LicenceNumberTextbox.TextChanged, LicenceYearTextbox.TextChanged, SalmonDataGridView.CellValueChanged, OtherCatchDataGridView.CellValueChanged, BiologicalDataDataGridView.CellValueChanged, DateFishedPicker.ValueChanged, NumberAnglersTextbox.TextChanged, OperatorsNameTextbox.TextChanged, HoursFishedTextbox.TextChanged, GearStartTextbox.TextChanged, GearEndTextbox.TextChanged, MammalEncountersTextBox.TextChanged, EnvironmentalConditionsTextBox.TextChanged, EcologicalConditionsTextBox.TextChanged, CreelSubAreaComboBox.SelectedIndexChanged, CreelSubAreaComboBox.TextChanged, CreelSubArea2ComboBox.SelectedIndexChanged, CreelSubArea2ComboBox.TextChanged, FishingLocation2ComboBox.SelectedIndexChanged, FishingLocation2ComboBox.TextChanged
        VesselSaveToolStripButton.Enabled = True
    End Sub

    Private Sub OpenVesselSummaryInfoToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenVesselSummaryInfoToolStripButton.Click
        'For report output format changes: Not required to prompt the user to confirm.
        Dim OpenFileForm As New VesselSummaryInfoOpenForm(Me.m_HalibutTripInfo, True)
        If OpenFileForm.ShowDialog(Me) = DialogResult.OK Then
            Me.m_HalibutTripInfo = OpenFileForm.GetSelected
            m_LogIndex = OpenFileForm.GetLogIndex()
            ' With Count logs, Previous is enabled from index 1 up and Next while the index is
            ' below Count, the index Count being the blank new-log position.
            PreviousLogToolStripButton.Enabled = (m_LogIndex > 0)
            NextLogToolStripButton.Enabled = (m_LogIndex < m_TripVesselLogs.Count)
            ClearForm(True, False)
            LoadForm(Me.m_HalibutTripInfo)
            NameCombobox.Focus()
            NewVesselToolStripButton.Visible = True
            ' Cleared after ClearForm and LoadForm so that change events raised while the fields
            ' are filled do not leave the page marked as changed.
            VesselSaveToolStripButton.Enabled = False
        End If
    End Sub

    Private Sub ExportDataToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportDataToolStripButton.Click
        ' Offers to save unsaved changes before opening the export view: Yes exports only if
        ' SaveForm succeeds, No exports without saving, and Cancel stays on the page.
        If VesselSaveToolStripButton.Enabled Then
            Dim Cancel As Boolean = False
            DecisionForm.Message = "The information on the page has changed, do you want to save?"
            DecisionForm.Details = ""
            Dim DResult As DialogResult = DecisionForm.ShowDialog(Me)
            If DResult = Windows.Forms.DialogResult.Yes Then
                If Not SaveForm() Then
                    Cancel = True
                    If Not VesselSummaryInfoSuccessPanel.Visible Then
                        ' The failure panel is shown by pushing every child control down by the
                        ' panel's height. For a 30-pixel panel, a control at Y 100 moves to 130.
                        ' The Visible check stops a second failure from shifting them again.
                        For i As Integer = 0 To Me.Controls.Count - 1
                            Me.Controls(i).Location = New Point(Me.Controls(i).Location.X, Me.Controls(i).Location.Y + VesselSummaryInfoSuccessPanel.Height)
                        Next
                        VesselSummaryInfoSuccessPanel.Visible = True
                    End If
                    VesselSummaryInfoSuccessLabel.Visible = False
                    VesselSummaryInfoFailureLabel.Visible = True
                End If
            ElseIf DResult = Windows.Forms.DialogResult.Cancel Then
                Cancel = True
            End If

            ' Choosing No leaves Cancel False, so the export opens even though the changes were
            ' not saved.
            If Not Cancel Then
                m_Mainform.LoadExportData(True, True)
            End If
        Else
            m_Mainform.LoadExportData(True, True)
        End If
    End Sub

    Private Sub BiologicalDataDataGridView_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles BiologicalDataDataGridView.DataError
        'empty sub to suppress default error message/logging behaviour
    End Sub

    Private Sub ViewReportToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewReportToolStripButton.Click

        ' Uses the same save prompt as the export button. The report's second argument is True
        ' only when SelectedDevice is exactly "Quota Halibut".
        If VesselSaveToolStripButton.Enabled Then
            Dim Cancel As Boolean = False
            DecisionForm.Message = "The information on the page has changed, do you want to save?"
            DecisionForm.Details = ""
            Dim DResult As DialogResult = DecisionForm.ShowDialog(Me)
            If DResult = Windows.Forms.DialogResult.Yes Then
                If Not SaveForm() Then
                    Cancel = True
                    If Not VesselSummaryInfoSuccessPanel.Visible Then
                        For i As Integer = 0 To Me.Controls.Count - 1
                            Me.Controls(i).Location = New Point(Me.Controls(i).Location.X, Me.Controls(i).Location.Y + VesselSummaryInfoSuccessPanel.Height)
                        Next
                        VesselSummaryInfoSuccessPanel.Visible = True
                    End If
                    VesselSummaryInfoSuccessLabel.Visible = False
                    VesselSummaryInfoFailureLabel.Visible = True
                End If
            ElseIf DResult = Windows.Forms.DialogResult.Cancel Then
                Cancel = True
            End If

            If Not Cancel Then
                m_Mainform.LoadHalibutReport(True, (SelectedDevice = "Quota Halibut"))
            End If
        Else
            m_Mainform.LoadHalibutReport(True, (SelectedDevice = "Quota Halibut"))
        End If

    End Sub

    Private Sub BiologicalDataDataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles BiologicalDataDataGridView.EditingControlShowing

        Dim tb As TextBox = TryCast(e.Control, TextBox)
        If tb IsNot Nothing Then
            ' The grid reuses its editing TextBox across cells, so the handler is removed before
            ' being added. Without the removal, each edit would attach BioDataKeyPress once more
            ' and it would run several times per key. RemoveHandler on a handler not yet attached
            ' does nothing.
            RemoveHandler tb.KeyPress, AddressOf BioDataKeyPress
            AddHandler tb.KeyPress, AddressOf BioDataKeyPress
        End If

    End Sub

    ''' <summary>
    ''' Each click sets both buttons of its pair, so exactly one of Yes and No is checked
    ''' afterwards. The CheckedChanged events this raises also reach FormChanged and mark the page
    ''' as changed.
    ''' </summary>
    Private Sub GuidedYesRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuidedYesRadioButton.Click
        '' have to check boxes due to the runtime issues caused by the way the changed event handles radio buttons
        GuidedYesRadioButton.Checked = True
        GuidedNoRadioButton.Checked = False
    End Sub

    Private Sub GuidedNoRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuidedNoRadioButton.Click
        '' have to check boxes due to the runtime issues caused by the way the changed event handles radio buttons
        GuidedNoRadioButton.Checked = True
        GuidedYesRadioButton.Checked = False
    End Sub

    Private Sub InterviewedYesRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InterviewedYesRadioButton.Click
        '' have to check boxes due to the runtime issues caused by the way the changed event handles radio buttons
        InterviewedYesRadioButton.Checked = True
        InterviewedNoRadioButton.Checked = False
    End Sub

    Private Sub InterviewedNoRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InterviewedNoRadioButton.Click
        '' have to check boxes due to the runtime issues caused by the way the changed event handles radio buttons
        InterviewedNoRadioButton.Checked = True
        InterviewedYesRadioButton.Checked = False
    End Sub

    ''' <summary>
    ''' Turns single keys typed on the grid into fixed codes for the current column, matched
    ''' case-insensitively through ToUpper. Column 4 takes C or I, column 6 takes L or K, column 7
    ''' takes M, F or U, column 8 takes A, P or U, and column 2 takes K or R. Keys not listed for a
    ''' column leave the cell unchanged, and U stores an empty string rather than a letter.
    ''' </summary>
    Private Sub BiologicalDataDataGridView_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BiologicalDataDataGridView.KeyPress
        If Not Me.BiologicalDataDataGridView.CurrentCell Is Nothing AndAlso Me.BiologicalDataDataGridView.CurrentCell.ColumnIndex = 4 Then     '' Units (cm/in)
            If e.KeyChar.ToString.ToUpper = "C" Then
                Me.BiologicalDataDataGridView.CurrentCell.Value = "cm"
            ElseIf e.KeyChar.ToString.ToUpper = "I" Then
                Me.BiologicalDataDataGridView.CurrentCell.Value = "in"
            End If
        ElseIf Not Me.BiologicalDataDataGridView.CurrentCell Is Nothing AndAlso Me.BiologicalDataDataGridView.CurrentCell.ColumnIndex = 6 Then     '' Units (lbs/kg)
            If e.KeyChar.ToString.ToUpper = "L" Then
                Me.BiologicalDataDataGridView.CurrentCell.Value = "lbs"
            ElseIf e.KeyChar.ToString.ToUpper = "K" Then
                Me.BiologicalDataDataGridView.CurrentCell.Value = "kg"
            End If
        ElseIf Not Me.BiologicalDataDataGridView.CurrentCell Is Nothing AndAlso Me.BiologicalDataDataGridView.CurrentCell.ColumnIndex = 7 Then     '' Sex (M/F/U)
            If e.KeyChar.ToString.ToUpper = "M" Then
                Me.BiologicalDataDataGridView.CurrentCell.Value = "M"
            ElseIf e.KeyChar.ToString.ToUpper = "F" Then
                Me.BiologicalDataDataGridView.CurrentCell.Value = "F"
            ElseIf e.KeyChar.ToString.ToUpper = "U" Then
                Me.BiologicalDataDataGridView.CurrentCell.Value = ""
            End If
        ElseIf Not Me.BiologicalDataDataGridView.CurrentCell Is Nothing AndAlso Me.BiologicalDataDataGridView.CurrentCell.ColumnIndex = 8 Then     '' Age (A/P/U)
            If e.KeyChar.ToString.ToUpper = "A" Then
                Me.BiologicalDataDataGridView.CurrentCell.Value = "A"
            ElseIf e.KeyChar.ToString.ToUpper = "P" Then
                Me.BiologicalDataDataGridView.CurrentCell.Value = "P"
            ElseIf e.KeyChar.ToString.ToUpper = "U" Then
                Me.BiologicalDataDataGridView.CurrentCell.Value = ""
            End If
        ElseIf Not Me.BiologicalDataDataGridView.CurrentCell Is Nothing AndAlso Me.BiologicalDataDataGridView.CurrentCell.ColumnIndex = 2 Then     '' Disposition (K/R/U/?)
            ' Disposition choices depend on the species text in column 0 of the same row. A
            ' sublegal lingcod row accepts only R, a halibut quota row accepts only K, and any
            ' other row, including one with no species yet, accepts K or R.
            If Not Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.CurrentCell.RowIndex).Cells(0).Value Is Nothing AndAlso Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.CurrentCell.RowIndex).Cells(0).Value.ToString = SUBLEGAL_LINGCOD_STRING Then
                If e.KeyChar.ToString.ToUpper = "R" Then
                    Me.BiologicalDataDataGridView.CurrentCell.Value = "R"
                End If
            ElseIf Not Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.CurrentCell.RowIndex).Cells(0).Value Is Nothing AndAlso Me.BiologicalDataDataGridView.Rows(Me.BiologicalDataDataGridView.CurrentCell.RowIndex).Cells(0).Value.ToString = HALIBUT_QUOTA_STRING Then
                If e.KeyChar.ToString.ToUpper = "K" Then
                    Me.BiologicalDataDataGridView.CurrentCell.Value = "K"
                End If
            Else
                If e.KeyChar.ToString.ToUpper = "K" Then
                    Me.BiologicalDataDataGridView.CurrentCell.Value = "K"
                ElseIf e.KeyChar.ToString.ToUpper = "R" Then
                    Me.BiologicalDataDataGridView.CurrentCell.Value = "R"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reports whether any other-catch row names the given species. It compares the Species object
    ''' in the first cell's Tag, and falls back to the cell's displayed value when the Tag is absent
    ''' or names another species. Matching is exact and case-sensitive, and an empty grid returns
    ''' False.
    ''' </summary>
    Private Function OtherCatchContains(ByVal SpeciesName As String) As Boolean
        For Each r As DataGridViewRow In OtherCatchDataGridView.Rows
            If Not r.Cells(0).Tag Is Nothing AndAlso CType(r.Cells(0).Tag, Species).SpeciesName = SpeciesName Then
                Return True
            ElseIf Not r.Cells(0).Value Is Nothing AndAlso r.Cells(0).Value.ToString = SpeciesName Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Leave-panel check with a ByRef Cancel; it acts only when the panel being left is the halibut
    ''' logbook panel and the page has unsaved changes. Cancel is set True when the user picks
    ''' Cancel or a chosen save fails. Choosing No leaves Cancel as passed in, so the panel can be
    ''' left with the changes discarded.
    ''' </summary>
    Private Sub FormExit(ByVal sender As System.Object, ByVal CurrentPanel As System.Windows.Forms.Panel, ByVal NewPanel As System.Windows.Forms.Panel, ByRef Cancel As Boolean)
        If CurrentPanel.Equals(m_HomePage.HalibutLogbookPanel) And VesselSaveToolStripButton.Enabled Then
            DecisionForm.Message = "The information on the page has changed, do you want to save?"
            DecisionForm.Details = ""
            Dim DResult As DialogResult = DecisionForm.ShowDialog(Me)
            If DResult = Windows.Forms.DialogResult.Yes Then
                If Not SaveForm() Then
                    Cancel = True
                    Return
                End If
            ElseIf DResult = Windows.Forms.DialogResult.Cancel Then
                Cancel = True
                Return
            End If
        End If
    End Sub

    Private Sub HalibutQuotaLicenceCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HalibutQuotaLicenceCheckBox.CheckedChanged
        ' Without a quota licence, the licence fields are blanked and disabled, the name list is
        ' disabled, and the count cell (column 1) of the halibut quota row becomes read-only.
        ' Checking the box re-enables all of these but does not restore the cleared text. Blanking
        ' the text boxes raises TextChanged, which marks the page as changed.
        If Not HalibutQuotaLicenceCheckBox.Checked Then
            LicenceCategoryTextbox.Enabled = False
            LicenceNumberTextbox.Enabled = False
            LicenceYearTextbox.Enabled = False
            LicenceCategoryTextbox.Text = ""
            LicenceNumberTextbox.Text = ""
            LicenceYearTextbox.Text = ""
            NameCombobox.Enabled = False
            ' Only the first row whose first-cell Tag text equals the halibut quota string is
            ' changed; Exit For stops the search there.
            For RowID = 0 To Me.OtherCatchDataGridView.RowCount - 1
                If Not Me.OtherCatchDataGridView.Rows(RowID).Cells(0).Tag Is Nothing AndAlso Me.OtherCatchDataGridView.Rows(RowID).Cells(0).Tag.ToString = HALIBUT_QUOTA_STRING Then
                    'Not Make this editable
                    Me.OtherCatchDataGridView.Rows(RowID).Cells(1).ReadOnly = True
                    Exit For
                End If
            Next
        Else
            LicenceCategoryTextbox.Enabled = True
            LicenceNumberTextbox.Enabled = True
            LicenceYearTextbox.Enabled = True
            NameCombobox.Enabled = True
            For RowID = 0 To Me.OtherCatchDataGridView.RowCount - 1
                If Not Me.OtherCatchDataGridView.Rows(RowID).Cells(0).Tag Is Nothing AndAlso Me.OtherCatchDataGridView.Rows(RowID).Cells(0).Tag.ToString = HALIBUT_QUOTA_STRING Then
                    'Make this Editable
                    Me.OtherCatchDataGridView.Rows(RowID).Cells(1).ReadOnly = False
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub VesselSaveToolStripButton_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VesselSaveToolStripButton.EnabledChanged

        ' When editing resumes after a successful save, the success message is hidden. The label
        ' text is compared exactly after trimming, so this fires only while it holds that exact
        ' sentence; a failure message leaves the panel up.
        If VesselSaveToolStripButton.Enabled Then
            If Me.VesselSummaryInfoSuccessPanel.Visible AndAlso Me.VesselSummaryInfoSuccessLabel.Visible AndAlso Me.VesselSummaryInfoSuccessLabel.Text.Trim() = "The information was saved successully." Then Me.VesselSummaryInfoSuccessPanel.Visible = False
        End If

    End Sub

    Private Sub GearTime_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GearStartTextbox.TextChanged, GearEndTextbox.TextChanged
        ' Derives hours fished from the gear start and end times whenever either changes; if
        ' either trimmed text fails TimeRegex, the hours box is blanked.
        If Not Me.TimeRegex.IsMatch(Me.GearStartTextbox.Text.Trim()) Or Not Me.TimeRegex.IsMatch(Me.GearEndTextbox.Text.Trim()) Then
            Me.HoursFishedTextbox.Text = ""
        Else
            ' Both times are placed on today's date, so only hour and minute matter; seconds are
            ' zero, which keeps the minute difference exact.
            Dim existingdate As Date = Now
            Dim startdate As Date = New Date(existingdate.Year, existingdate.Month, existingdate.Day, GetHour(Me.GearStartTextbox.Text.Trim()), GetMinute(Me.GearStartTextbox.Text.Trim()), 0)
            Dim enddate As Date = New Date(existingdate.Year, existingdate.Month, existingdate.Day, GetHour(Me.GearEndTextbox.Text.Trim()), GetMinute(Me.GearEndTextbox.Text.Trim()), 0)
            ' An end earlier than the start is read as crossing midnight: start 22:30 and end
            ' 01:15 becomes 01:15 the next day, giving 165 minutes.
            If enddate < startdate Then
                enddate = DateAdd(DateInterval.Day, 1, enddate)
            End If
            ' Minutes are divided by 60 and rounded to two places with halves away from zero: 165
            ' minutes gives 2.75, and 140 minutes gives 2.3333, shown as 2.33. Setting the text
            ' fires FormChanged again.
            Me.HoursFishedTextbox.Text = Math.Round(DateDiff(DateInterval.Minute, startdate, enddate) / 60.0, 2, MidpointRounding.AwayFromZero)
        End If
    End Sub

    Private Sub PreviousLogToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviousLogToolStripButton.Click
        ' With unsaved changes, Yes saves and moves back only if SaveForm succeeds, otherwise
        ' showing the failure panel and staying. No discards the changes, moves back and hides any
        ' message panel, and any other result stays put. Without changes, it simply steps back.
        If Me.VesselSaveToolStripButton.Enabled Then
            MessageForm.Message = "The form has changed, do you want to save the form and go to the previous log"
            MessageForm.YesNo = "YesNo"
            MessageForm.Icon = System.Drawing.SystemIcons.Warning
            Dim DResult As DialogResult = MessageForm.ShowDialog
            If DResult = DialogResult.Yes Then
                If Me.SaveForm Then
                    m_LogIndex -= 1
                    m_HalibutTripInfo = m_TripVesselLogs.Item(m_LogIndex)
                    ' Hiding the message panel reverses the downward shift made when it was shown,
                    ' moving every control up by its height again.
                    If Me.VesselSummaryInfoSuccessPanel.Visible Then
                        For i = 0 To Me.Controls.Count - 1
                            Me.Controls(i).Location = New System.Drawing.Point(Me.Controls(i).Location.X, Me.Controls(i).Location.Y - Me.VesselSummaryInfoSuccessPanel.Height)
                        Next
                        Me.VesselSummaryInfoSuccessPanel.Visible = False
                    End If
                    Me.VesselSummaryInfoSuccessPanel.Visible = False
                    Me.VesselSummaryInfoSuccessPanel.Visible = False
                    Me.NewVesselToolStripButton.Visible = True
                    Me.VesselSaveToolStripButton.Enabled = False
                Else
                    If Not Me.VesselSummaryInfoSuccessPanel.Visible Then
                        For i = 0 To Me.Controls.Count - 1
                            Me.Controls(i).Location = New System.Drawing.Point(Me.Controls(i).Location.X, Me.Controls(i).Location.Y + Me.VesselSummaryInfoSuccessPanel.Height)
                        Next
                        Me.VesselSummaryInfoSuccessPanel.Visible = True
                    End If
                    Me.VesselSummaryInfoSuccessLabel.Visible = False
                    Me.VesselSummaryInfoFailureLabel.Visible = True
                    Exit Sub
                End If
            ElseIf DResult = DialogResult.No Then
                m_LogIndex -= 1
                m_HalibutTripInfo = m_TripVesselLogs.Item(m_LogIndex)
                If Me.VesselSummaryInfoSuccessPanel.Visible Then
                    For i = 0 To Me.Controls.Count - 1
                        Me.Controls(i).Location = New System.Drawing.Point(Me.Controls(i).Location.X, Me.Controls(i).Location.Y - Me.VesselSummaryInfoSuccessPanel.Height)
                    Next
                    Me.VesselSummaryInfoSuccessPanel.Visible = False
                End If
                Me.VesselSummaryInfoSuccessPanel.Visible = False
                Me.VesselSummaryInfoSuccessPanel.Visible = False
                Me.NewVesselToolStripButton.Visible = True
                Me.VesselSaveToolStripButton.Enabled = False
            Else
                Exit Sub
            End If
        Else
            ' The button is only enabled at index 1 or above, so stepping back from index Count
            ' (the blank new log) lands on the last saved log.
            m_LogIndex -= 1
            m_HalibutTripInfo = m_TripVesselLogs.Item(m_LogIndex)
        End If
        ' Recomputed on every path that moved: with 3 logs, index 0 disables Previous, and index 3
        ' disables Next because it is the blank new-log position.
        Me.PreviousLogToolStripButton.Enabled = (m_LogIndex > 0)
        Me.NextLogToolStripButton.Enabled = (m_LogIndex < m_TripVesselLogs.Count)
        ' NewVessel is shown on any existing log and hidden on the blank one; with 3 logs it is
        ' hidden only at index 3, overriding the True set in the branches above.
        Me.NewVesselToolStripButton.Visible = (m_LogIndex = m_TripVesselLogs.Count) = False
        ' A Nothing log means the blank new-entry position, so the form is cleared with the other
        ' pair of arguments instead of being loaded.
        If Not m_HalibutTripInfo Is Nothing Then
            Me.ClearForm(True, False)
            Me.LoadForm(m_HalibutTripInfo)
        Else
            Me.ClearForm(False, True)
        End If
    End Sub

    Private Sub NextLogToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextLogToolStripButton.Click
        ' Mirrors the Previous button but moves forward, with one extra case: from the last saved
        ' log (index Count - 1), the index moves to Count and the shown log becomes Nothing,
        ' giving a blank form for a new entry.
        If Me.VesselSaveToolStripButton.Enabled Then
            MessageForm.Message = "The form has changed, do you want to save the form and go to the next log"
            MessageForm.YesNo = "YesNo"
            MessageForm.Icon = System.Drawing.SystemIcons.Warning
            Dim DResult As DialogResult = MessageForm.ShowDialog
            ' Yes moves on only when SaveForm succeeds; a failed save shows the failure panel and
            ' returns without changing the index.
            If DResult = DialogResult.Yes Then
                If Me.SaveForm Then
                    If m_LogIndex < (m_TripVesselLogs.Count - 1) Then
                        m_LogIndex += 1
                        m_HalibutTripInfo = m_TripVesselLogs.Item(m_LogIndex)
                    ElseIf m_LogIndex = (m_TripVesselLogs.Count - 1) Then
                        m_LogIndex += 1
                        m_HalibutTripInfo = Nothing
                    End If
                Else
                    If Not Me.VesselSummaryInfoSuccessPanel.Visible Then
                        For i = 0 To Me.Controls.Count - 1
                            Me.Controls(i).Location = New System.Drawing.Point(Me.Controls(i).Location.X, Me.Controls(i).Location.Y + Me.VesselSummaryInfoSuccessPanel.Height)
                        Next
                        Me.VesselSummaryInfoSuccessPanel.Visible = True
                    End If
                    Me.VesselSummaryInfoSuccessLabel.Visible = False
                    Me.VesselSummaryInfoFailureLabel.Visible = True
                    Exit Sub
                End If
            ElseIf DResult = DialogResult.No Then
                '' dont save the form but still navigate
                If m_LogIndex < (m_TripVesselLogs.Count - 1) Then
                    m_LogIndex += 1
                    m_HalibutTripInfo = m_TripVesselLogs.Item(m_LogIndex)
                ElseIf m_LogIndex = (m_TripVesselLogs.Count - 1) Then
                    m_LogIndex += 1
                    m_HalibutTripInfo = Nothing
                End If
                If Me.VesselSummaryInfoSuccessPanel.Visible Then
                    For i = 0 To Me.Controls.Count - 1
                        Me.Controls(i).Location = New System.Drawing.Point(Me.Controls(i).Location.X, Me.Controls(i).Location.Y - Me.VesselSummaryInfoSuccessPanel.Height)
                    Next
                    Me.VesselSummaryInfoSuccessPanel.Visible = False
                End If
                Me.VesselSummaryInfoSuccessPanel.Visible = False
                Me.VesselSummaryInfoSuccessPanel.Visible = False
                Me.NewVesselToolStripButton.Visible = True
                Me.VesselSaveToolStripButton.Enabled = False
            Else
                Exit Sub
            End If
        Else
            ' If the index is already Count, neither branch matches and the index stays; Next is
            ' disabled in that state by the lines below.
            If m_LogIndex < (m_TripVesselLogs.Count - 1) Then
                m_LogIndex += 1
                m_HalibutTripInfo = m_TripVesselLogs.Item(m_LogIndex)
            ElseIf m_LogIndex = (m_TripVesselLogs.Count - 1) Then
                m_LogIndex += 1
                m_HalibutTripInfo = Nothing
            End If
        End If

        ' With 4 logs, moving from index 3 to 4 disables Next and hides NewVessel, while Previous
        ' stays enabled.
        Me.PreviousLogToolStripButton.Enabled = (m_LogIndex > 0)
        Me.NextLogToolStripButton.Enabled = (m_LogIndex < m_TripVesselLogs.Count)
        Me.NewVesselToolStripButton.Visible = (m_LogIndex = m_TripVesselLogs.Count) = False

        If Not m_HalibutTripInfo Is Nothing Then
            Me.ClearForm(True, False)
            Me.LoadForm(m_HalibutTripInfo)
        Else
            Me.ClearForm(False, True)
        End If
    End Sub

    Private Sub BiologicalDataDataGridView_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles BiologicalDataDataGridView.CellBeginEdit
        ' Before the round-weight cell (column 5) of a halibut quota or recreational halibut row
        ' is edited, its current weight is kept in m_RoundWtValue so CellEndEdit can tell whether
        ' the user changed it.
        If e.RowIndex >= 0 AndAlso Not Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value Is Nothing AndAlso (Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_QUOTA_STRING OrElse Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_REC_STRING) AndAlso e.ColumnIndex = 5 Then
            If IsNumeric(Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                m_RoundWtValue = CDec(Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
            Else
                ' This value stands for a blank or non-numeric cell before editing, so any weight
                ' typed into it compares as different and is tagged as user-entered.
                m_RoundWtValue = NullDec
            End If
        End If
    End Sub

    Private Sub BiologicalDataDataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles BiologicalDataDataGridView.CellEndEdit
        ' Checks the same row and column as CellBeginEdit, so m_RoundWtValue holds that cell's
        ' weight from the start of this edit.
        If e.RowIndex >= 0 AndAlso Not Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value Is Nothing _
            AndAlso (Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_QUOTA_STRING _
            OrElse Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_REC_STRING) _
            AndAlso e.ColumnIndex = 5 Then

            If IsNumeric(Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                ' A numeric value different from the one held at edit start tags the cell as
                ' user-entered and becomes the new reference; retyping the same weight leaves the
                ' tag as it was. A cell tagged AutoPopulated holding 12.5 keeps its tag if 12.5 is
                ' typed again, but becomes UserEnterd if 13 is typed.
                If m_RoundWtValue <> CDec(Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                    Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = RoundWtValueType.UserEnterd
                    m_RoundWtValue = Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                End If
            Else
                ' Clearing the weight, or leaving no number in it, marks it as not entered,
                ' whatever its previous tag was.
                Me.BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = RoundWtValueType.NotEntered
            End If
        End If
    End Sub

End Class
