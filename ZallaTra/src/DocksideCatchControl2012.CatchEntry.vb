' Handles catch entry on this control: the other-catch grid, a panel of per-fish halibut
' measurement boxes, field validation and saving the trip. When a grid row's species is Halibut
' and its count is a positive integer, the panel is rebuilt with one numbered box per fish. Those
' boxes are found later only by their names HalibutNumTB0, HalibutNumTB1 and so on, by IsValid,
' SaveForm and GetHalibutBioData. SaveForm calls IsValid, then inserts a new trip when
' m_TabletTrip is Nothing, or else updates it. For an update, stored halibut records are first put
' into the boxes' Tag properties, so GetHalibutBioData must run after that step to keep each
' fish's other measurements.
Partial Public Class DocksideCatchControl2012
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Rebuilds the halibut panel from text still being edited, not from committed values, so the
    ''' panel follows the user while typing. If the species column is being edited, the combo text
    ''' is read live and the count comes from the row's committed column 1. If the count column is
    ''' being edited, the live text is the count and the row's committed species must be Halibut.
    ''' </summary>
    Private Sub OtherCatchDataGridViewCellChanged()
        ' Only the species (0) and count (1) columns matter, and RowIndex above -1 leaves out the
        ' header row.
        If (OtherCatchDataGridView.CurrentCell.ColumnIndex = 1 Or OtherCatchDataGridView.CurrentCell.ColumnIndex = 0) And OtherCatchDataGridView.CurrentCell.RowIndex > -1 Then
            Dim HalibutNum As String = ""
            If OtherCatchDataGridView.CurrentCell.ColumnIndex = 0 Then
                ' The editing control holds the species being picked before the grid commits it to
                ' the cell.
                If OtherCatchDataGridView.EditingControl.Text = "Halibut" Then
                    Dim cell As DataGridViewCell = OtherCatchDataGridView.Rows(OtherCatchDataGridView.CurrentCell.RowIndex).Cells(1)
                    ' An unset count gives a Nothing string, which VB compares equal to "", so a
                    ' blank count goes to the Else branch and empties the panel.
                    HalibutNum = cell.Value
                    ' AndAlso makes CInt run only after IntRegex has accepted the text, and a
                    ' count of 0 is treated like a blank one.
                    If HalibutNum <> "" AndAlso IntRegex.IsMatch(HalibutNum) AndAlso CInt(HalibutNum) > 0 Then
                        ' Clearing first keeps each HalibutNumTB name unique, because the later
                        ' lookups by name only ever see one box per index.
                        HalibutCatchPanel.Controls.Clear()
                        HalibutCatchPanel.Visible = True
                        AddHalibutControls(CInt(HalibutNum))
                    Else
                        ' The panel is emptied here but its Visible setting is left unchanged.
                        HalibutCatchPanel.Controls.Clear()
                    End If
                End If
            Else
                If OtherCatchDataGridView.Rows(OtherCatchDataGridView.CurrentCell.RowIndex).Cells(0).Value = "Halibut" Then
                    HalibutNum = OtherCatchDataGridView.EditingControl.Text
                    If HalibutNum <> "" AndAlso IntRegex.IsMatch(HalibutNum) AndAlso CInt(HalibutNum) > 0 Then
                        ' While the count is typed, boxes are built only into an empty panel. For
                        ' example, typing "1" then "12" builds one box on the first key and leaves
                        ' it on the second; CellValueChanged then rebuilds twelve boxes once the
                        ' value commits.
                        If HalibutCatchPanel.Controls.Count = 0 Then
                            HalibutCatchPanel.Controls.Clear()
                            HalibutCatchPanel.Visible = True
                            AddHalibutControls(CInt(HalibutNum))
                        End If
                    Else
                        HalibutCatchPanel.Controls.Clear()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both handlers ignore their sender and arguments and send every change into the same live
    ''' rebuild.
    ''' </summary>
    Private Sub OtherCatchData_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        OtherCatchDataGridViewCellChanged()
    End Sub

    Private Sub HalibutKeptValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        OtherCatchDataGridViewCellChanged()
    End Sub

    ''' <summary>
    ''' The species column keeps each species in at most one row. Tag holds the species the cell
    ''' held before, so a change gives that old species back to the other rows' lists and takes the
    ''' new one away. For example, a row changing from Cod to Halibut adds Cod to every other row's
    ''' list, removes Halibut from them, then stores Halibut in Tag. A committed count on a Halibut
    ''' row rebuilds the panel.
    ''' </summary>
    Private Sub OtherCatchDataGridView_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles OtherCatchDataGridView.CellValueChanged
        If e.ColumnIndex = 0 And e.RowIndex > -1 Then
            Dim Cell As DataGridViewCell = OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
            ' Only a species once chosen, kept in Tag, counts as cleared. Mono's grid also writes
            ' back the blank text of edits it opens itself, such as on the new row.
            If Cell.Value = "" AndAlso Cell.Tag IsNot Nothing Then
                ' A species that is cleared removes the whole row.
                OtherCatchDataGridView.Rows.RemoveAt(e.RowIndex)
            Else
                ' The loop also covers the grid's new row, so a species chosen in one row also
                ' disappears from the new row's list.
                For o As Integer = 0 To OtherCatchDataGridView.Rows.Count - 1
                    If o <> e.RowIndex Then
                        If Cell.Tag IsNot Nothing Then
                            DirectCast(OtherCatchDataGridView.Rows(o).Cells(0), DataGridViewComboBoxCell).Items.Add(Cell.Tag)
                        End If
                        DirectCast(OtherCatchDataGridView.Rows(o).Cells(0), DataGridViewComboBoxCell).Items.Remove(Cell.Value)
                    End If
                Next
                ' Remembering the current species lets the next change hand it back to the other
                ' rows.
                Cell.Tag = Cell.Value
            End If
        ElseIf e.ColumnIndex = 1 And e.RowIndex > -1 Then
            ' Unlike the live path, a committed count always rebuilds the panel. A zero or
            ' non-integer count leaves the panel as it is.
            If OtherCatchDataGridView.Rows(e.RowIndex).Cells(0).Value = "Halibut" Then
                Dim Cell As DataGridViewCell = OtherCatchDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
                If Cell IsNot Nothing AndAlso Cell.Value IsNot Nothing Then
                    ' ToString is used because the cell's ValueType is set to Integer, so its
                    ' value may not be a string.
                    If IntRegex.IsMatch(Cell.Value.ToString) Then
                        If CInt(Cell.Value) > 0 Then
                            HalibutCatchPanel.Controls.Clear()
                            HalibutCatchPanel.Visible = True
                            AddHalibutControls(CInt(Cell.Value))
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds Num sets of a number label, a textbox and a unit label, placed in a grid of six fish
    ''' per row. Names use the zero-based index x, while the label text is one-based, so fish #1
    ''' owns HalibutNumTB0 and MeasureUnitLabel0.
    ''' </summary>
    Private Sub AddHalibutControls(ByVal Num As Integer)
        Dim FishPerRow As Integer = 6
        For x As Integer = 0 To Num - 1
            Dim HalibutNumLabel As New Label
            HalibutNumLabel.Font = New Font("Microsoft Sans Serif", 9.75, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            HalibutNumLabel.Text = " Halibut #" & x + 1
            HalibutNumLabel.Name = "HalibutNumLabel" & x
            HalibutNumLabel.AutoSize = True
            ' The column is x Mod 6 and the row is Floor(x / 6). For x = 7, that is column 1 and
            ' row 1: X = HalibutNumTBWidth + 35, and Y = label PreferredHeight + 36.
            HalibutNumLabel.Location = New Point((HalibutNumTBWidth + 35) * (x Mod FishPerRow), CInt((HalibutNumLabel.PreferredHeight + 22 + 2 + 12) * Math.Floor(x / FishPerRow)))

            Dim HalibutNumTB As New TextBox
            HalibutNumTB.Font = New Font("Microsoft Sans Serif", 9.75, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            HalibutNumTB.Text = ""
            HalibutNumTB.Name = "HalibutNumTB" & x
            HalibutNumTB.Width = HalibutNumTBWidth
            ' The textbox sits 2 pixels right of its label and 2 pixels below the label's
            ' preferred height.
            HalibutNumTB.Location = New Point(HalibutNumLabel.Location.X + 2, HalibutNumLabel.Location.Y + HalibutNumLabel.PreferredHeight + 2)
            ' Each box filters keys through OnlyOneDecimalPlace, becomes the number pad target on
            ' focus, and raises Form_Changed as its text changes.
            AddHandler HalibutNumTB.KeyPress, AddressOf OnlyOneDecimalPlace
            AddHandler HalibutNumTB.GotFocus, AddressOf Control_GotFocus
            AddHandler HalibutNumTB.TextChanged, AddressOf Form_Changed

            Dim MeasureUnitLabel As New Label
            MeasureUnitLabel.Font = New Font("Microsoft Sans Serif", 9.75, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            ' GetHalibutBioData reads this label's text back to decide whether the box holds a
            ' weight (lbs) or a fork length (in or cm).
            MeasureUnitLabel.Text = Me.HalibutMeasureUnit
            MeasureUnitLabel.Name = "MeasureUnitLabel" & x
            MeasureUnitLabel.AutoSize = True
            MeasureUnitLabel.Location = New Point(HalibutNumTB.Location.X + HalibutNumTB.Width + 3, HalibutNumTB.Location.Y)

            HalibutCatchPanel.Controls.AddRange({HalibutNumLabel, HalibutNumTB, MeasureUnitLabel})
        Next
    End Sub

    ''' <summary>
    ''' Runs when a new row is added below a row the user started filling. For example, picking a
    ''' species in row 3 adds row 4. Row 4 then copies row 3's remaining species list, row 3's count
    ''' columns become editable, row 4's are locked, and the current cell moves to row 3's count.
    ''' </summary>
    Private Sub OtherCatchDataGridView_UserAddedRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles OtherCatchDataGridView.UserAddedRow
        ' A row with its species list is no newly added row: Mono raises this event for the new row
        ' itself when entry moves onto it, while a row added after it starts with an empty list.
        If CType(e.Row.Cells(0), DataGridViewComboBoxCell).Items.Count > 0 Then Exit Sub
        Dim Cell As DataGridViewComboBoxCell = OtherCatchDataGridView.Rows(e.Row.Index).Cells(0)
        Cell.Items.Clear()
        ' Copying the list from the row above carries over the removals CellValueChanged has
        ' already made, so species used in earlier rows stay out of the new row's list.
        Cell.Items.AddRange(CType(OtherCatchDataGridView.Rows(e.Row.Index - 1).Cells(0), DataGridViewComboBoxCell).Items)
        Cell.DropDownWidth = 220
        If e.Row.Index - 1 >= 0 Then
            OtherCatchDataGridView.Rows(e.Row.Index - 1).Cells(1).ReadOnly = False
            OtherCatchDataGridView.Rows(e.Row.Index - 1).Cells(2).ReadOnly = False
        End If
        OtherCatchDataGridView.Rows(e.Row.Index).Cells(1).ReadOnly = True
        OtherCatchDataGridView.Rows(e.Row.Index).Cells(2).ReadOnly = True
        ' With an Integer ValueType, the grid parses typed counts, and text that won't parse
        ' raises DataError below.
        e.Row.Cells(1).ValueType = GetType(Integer)
        e.Row.Cells(2).ValueType = GetType(Integer)
        OtherCatchDataGridView.CurrentCell = OtherCatchDataGridView.Rows(e.Row.Index - 1).Cells(1)
    End Sub

    ''' <summary>
    ''' Having this handler stops the grid's default error dialog. For a count column, the displayed
    ''' text is kept as the cell's value, so IsValid can later flag it. For the species column, the
    ''' event is marked cancelled.
    ''' </summary>
    Private Sub OtherCatchDataGridView_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles OtherCatchDataGridView.DataError
        If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Then
            Dim Cell As DataGridViewCell = DirectCast(sender, DataGridView).Rows(e.RowIndex).Cells(e.ColumnIndex)
            Cell.Value = Cell.FormattedValue
            e.Cancel = False
        ElseIf e.ColumnIndex = 0 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub OtherControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FishingLocationCombobox.GotFocus, TargetSpeciesCombobox.GotFocus
        ' Combo boxes clear the number pad's target, so the pad does not type into them.
        NumberPadControl1.LastControl = Nothing
    End Sub

    ''' <summary>
    ''' Shared by both grids: leaving any cell right of the first column drops its selection
    ''' highlight, while species cells keep theirs.
    ''' </summary>
    Private Sub DataGridView_CellLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles SalmonDataGridView.CellLeave, OtherCatchDataGridView.CellLeave
        Dim Cell As DataGridViewCell = DirectCast(sender, DataGridView).Rows(e.RowIndex).Cells(e.ColumnIndex)
        If e.RowIndex > -1 And e.ColumnIndex > 0 Then
            Cell.Selected = False
        End If
    End Sub

    ''' <summary>
    ''' Mono's grid writes the blank text back into a count cell entered and left without typing,
    ''' where .NET leaves Nothing, so such a "" is made Nothing again when the edit ends.
    ''' </summary>
    Private Sub DataGridView_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles SalmonDataGridView.CellEndEdit, OtherCatchDataGridView.CellEndEdit
        Dim Grid As DataGridView = DirectCast(sender, DataGridView)
        ' Equals(Object, Object) matches only a real empty string, without failing on Nothing.
        ' Column 0 is skipped because a blank species is what CellValueChanged uses to remove a
        ' row.
        If e.ColumnIndex > 0 AndAlso Equals(Grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, "") Then Grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Nothing
    End Sub

    ''' <summary>
    ''' When keyboard movement lands on a read-only cell, a Tab is sent to move on, or Shift+Tab if
    ''' Shift is held, so the direction is kept. The Focused check limits this to the time the grid
    ''' itself has focus.
    ''' </summary>
    Private Sub SalmonDataGridView_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalmonDataGridView.CurrentCellChanged
        Dim Grid As DataGridView = DirectCast(sender, DataGridView)
        If Grid.CurrentCell IsNot Nothing AndAlso Grid.Focused AndAlso Grid.CurrentCell.ReadOnly Then
            If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
                SendKeys.Send("+{TAB}")
            Else
                SendKeys.Send("{TAB}")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Attaches the digits-only key filter to the cell's editing TextBox. The handler then removes
    ''' itself, so the filter is attached once and later cells rely on the grid reusing that same
    ''' editing TextBox.
    ''' </summary>
    Private Sub SalmonDataGridView_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles SalmonDataGridView.EditingControlShowing
        Dim tb As TextBox = DirectCast(e.Control, TextBox)

        AddHandler tb.KeyPress, AddressOf OnlyDigits

        RemoveHandler SalmonDataGridView.EditingControlShowing, AddressOf SalmonDataGridView_EditingControlShowing
    End Sub

    ''' <summary>
    ''' Records the focused field as the number pad's target. Halibut boxes are also hooked to this
    ''' method when AddHalibutControls creates them.
    ''' </summary>
    Private Sub Control_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopTimeTextbox.GotFocus, StartTimeTextbox.GotFocus, NumberOfGuidesTextbox.GotFocus, NumberOfBoatsTextbox.GotFocus, NumberOfAnglersTextbox.GotFocus, SalmonDataGridView.GotFocus, OtherCatchDataGridView.GotFocus
        NumberPadControl1.LastControl = DirectCast(sender, Control)
    End Sub

    ''' <summary>
    ''' The save itself always runs. When e is Nothing, the success dialog, enabling BioDataButton
    ''' and clearing FormChanged are all skipped.
    ''' </summary>
    Private Sub SaveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        If SaveForm() Then
            If e IsNot Nothing Then
                MessageForm.Message = "Saved Successfully"
                MessageForm.Icon = SystemIcons.Information
                MessageForm.Details = ""
                MessageForm.ShowDialog(Me)

                BioDataButton.Enabled = True
                ' Clearing FormChanged only after a confirmed save means a failed save still
                ' counts as unsaved changes.
                FormChanged = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks every field instead of stopping at the first failure, so every bad field is marked in
    ''' one pass. Setting BackColor to Nothing resets a field that was marked earlier.
    ''' </summary>
    Private Function IsValid() As Boolean
        Dim Ret As Boolean = True

        If FishingLocationCombobox.Text = "" Then
            ComboboxNotValid(FishingLocationCombobox)
            Ret = False
        Else
            ComboboxValid(FishingLocationCombobox)
        End If

        ' Removing ":" makes a box that shows only the colon count as empty. SaveForm reads hours
        ' from characters 0 and 1 and minutes from characters 3 and 4, so "07:45" gives 7 and 45.
        If StartTimeTextbox.Text.Replace(":", "") = "" Then
            StartTimeTextbox.BackColor = Color.Pink
            Ret = False
        ElseIf Not TimeRegex.IsMatch(StartTimeTextbox.Text) Then
            StartTimeTextbox.BackColor = Color.Pink
            Ret = False
        Else
            StartTimeTextbox.BackColor = Nothing
        End If

        If StopTimeTextbox.Text.Replace(":", "") = "" Then
            StopTimeTextbox.BackColor = Color.Pink
            Ret = False
        ElseIf Not TimeRegex.IsMatch(StopTimeTextbox.Text) Then
            StopTimeTextbox.BackColor = Color.Pink
            Ret = False
        Else
            StopTimeTextbox.BackColor = Nothing
        End If

        If TargetSpeciesCombobox.Text = "" Then
            ComboboxNotValid(TargetSpeciesCombobox)
            Ret = False
        Else
            ComboboxValid(TargetSpeciesCombobox)
        End If

        ' Fields that are hidden are not required.
        If GuideClientRoomCombobox.Visible Then
            If GuideClientRoomCombobox.Text = "" Then
                ComboboxNotValid(GuideClientRoomCombobox)
                Ret = False
            Else
                ComboboxValid(GuideClientRoomCombobox)
            End If
        End If

        If GuideComboBox.Visible Then
            If GuideComboBox.SelectedItem Is Nothing Then
                ComboboxNotValid(GuideComboBox)
                Ret = False
            Else
                ComboboxValid(GuideComboBox)
            End If
        End If

        If NumberOfAnglersTextbox.Visible Then
            If NumberOfAnglersTextbox.Text = "" OrElse Not IntRegex.IsMatch(NumberOfAnglersTextbox.Text) Then
                NumberOfAnglersTextbox.BackColor = Color.Pink
                Ret = False
            Else
                NumberOfAnglersTextbox.BackColor = Nothing
            End If
        End If

        If NumberOfGuidesTextbox.Visible Then
            If NumberOfGuidesTextbox.Text = "" OrElse Not IntRegex.IsMatch(NumberOfGuidesTextbox.Text) Then
                NumberOfGuidesTextbox.BackColor = Color.Pink
                Ret = False
            Else
                NumberOfGuidesTextbox.BackColor = Nothing
            End If
        End If

        ' The boat count is checked even when hidden, with no separate blank test, so IntRegex
        ' alone decides whether an empty entry passes.
        If Not IntRegex.IsMatch(NumberOfBoatsTextbox.Text) Then
            NumberOfBoatsTextbox.BackColor = Color.Pink
            Ret = False
        Else
            NumberOfBoatsTextbox.BackColor = Nothing
        End If

        For i As Integer = 0 To OtherCatchDataGridView.Rows.Count - 1
            ' Halibut rows with a positive count check every fish box up to that count. Other rows
            ' with a species and a count only need the count to pass IntRegex.
            If OtherCatchDataGridView.Rows(i).Cells(0).Value = "Halibut" AndAlso OtherCatchDataGridView.Rows(i).Cells(1).Value IsNot Nothing AndAlso IntRegex.IsMatch(OtherCatchDataGridView.Rows(i).Cells(1).Value) AndAlso CInt(OtherCatchDataGridView.Rows(i).Cells(1).Value) > 0 Then
                For a As Integer = 0 To CInt(OtherCatchDataGridView.Rows(i).Cells(1).Value) - 1
                    ' A box that doesn't exist is skipped rather than failed, which can happen
                    ' when the panel was never built for this count.
                    If HalibutCatchPanel.Controls("HalibutNumTB" & a) IsNot Nothing Then
                        If HalibutCatchPanel.Controls("HalibutNumTB" & a).Text = "" OrElse Not IsNumeric(HalibutCatchPanel.Controls("HalibutNumTB" & a).Text) Then
                            HalibutCatchPanel.Controls("HalibutNumTB" & a).BackColor = Color.Pink
                            Ret = False
                        Else
                            HalibutCatchPanel.Controls("HalibutNumTB" & a).BackColor = Nothing
                        End If
                    End If
                Next
            ElseIf OtherCatchDataGridView.Rows(i).Cells(0).Value IsNot Nothing AndAlso OtherCatchDataGridView.Rows(i).Cells(1).Value IsNot Nothing AndAlso Not IntRegex.IsMatch(OtherCatchDataGridView.Rows(i).Cells(1).Value) Then
                OtherCatchDataGridView.Rows(i).Cells(1).Style.BackColor = Color.Pink
                Ret = False
            Else
                OtherCatchDataGridView.Rows(i).Cells(1).Style.BackColor = Nothing
            End If

        Next

        Return Ret
    End Function

    Private Function SaveForm() As Boolean
        Dim RetVal As Boolean = False
        If IsValid() Then
            Dim TabletTripBroker As New TabletTripBroker()
            Dim LodgeBroker As New LodgeBroker()
            ' The first lodge record supplies the lodge name saved with the trip.
            Dim Lodge As Lodge = LodgeBroker.GetRecords()(0)


            Dim StartDateTime As DateTime = New DateTime(DateFishedPicker.Value.Date.Year, DateFishedPicker.Value.Date.Month, DateFishedPicker.Value.Date.Day, CInt(StartTimeTextbox.Text.Substring(0, 2)), CInt(StartTimeTextbox.Text.Substring(3, 2)), 0)
            Dim StopDateTime As DateTime = New DateTime(DateFishedPicker.Value.Date.Year, DateFishedPicker.Value.Date.Month, DateFishedPicker.Value.Date.Day, CInt(StopTimeTextbox.Text.Substring(0, 2)), CInt(StopTimeTextbox.Text.Substring(3, 2)), 0)

            ' A stop time earlier than the start time is taken as crossing midnight. For example,
            ' a start of 22:30 and a stop of 01:15 make the stop 01:15 on the next day.
            If StartDateTime > StopDateTime Then
                StopDateTime = DateAdd(DateInterval.Day, 1, StopDateTime)
            End If


            Dim GuideName As String = ""
            If GuideComboBox.Visible AndAlso GuideComboBox.SelectedItem IsNot Nothing Then
                GuideName = (CType(GuideComboBox.SelectedItem, Guide)).GuideName
            End If
            Dim RecordBy As String = "lodge"
            ' NullInt stands for a blank count, so an empty box is never passed to CInt.
            Dim NumGuides As Integer = NullInt
            If NumberOfGuidesTextbox.Text <> "" Then
                NumGuides = CInt(NumberOfGuidesTextbox.Text)
            End If
            Dim NumFishers As Integer = NullInt
            If NumberOfAnglersTextbox.Text <> "" Then
                NumFishers = CInt(NumberOfAnglersTextbox.Text)
            End If
            Dim NumBoats As Integer = NullInt
            If NumberOfBoatsTextbox.Text <> "" Then
                NumBoats = CInt(NumberOfBoatsTextbox.Text)
            End If
            ' The meaning of this combo box follows its label. "Guide" takes the guide from it,
            ' replacing GuideComboBox's choice, while "Room" and "Client" only change RecordBy.
            If GuideClientRoomCombobox.Visible Then
                If GuideClientRoomLabel.Text = "Guide" Then
                    GuideName = CType(GuideClientRoomCombobox.SelectedItem, Guide).GuideName
                    RecordBy = "guide"
                ElseIf GuideClientRoomLabel.Text = "Room" Then
                    RecordBy = "room"
                ElseIf GuideClientRoomLabel.Text = "Client" Then
                    RecordBy = "client"
                End If
            End If

            Dim Area1 As String = ""
            If FishingLocationCombobox.SelectedItem IsNot Nothing Then
                Area1 = DirectCast(FishingLocationCombobox.SelectedItem, Location).LocationName
            End If

            Dim TargetSpecies As SetupTabletWeigh = CType(TargetSpeciesCombobox.SelectedItem, SetupTabletWeigh)
            Dim NoCatch As Boolean = False
            ' A NoCatch button that is visible and drawn Flat is treated as pressed.
            If NoCatchButton.Visible And NoCatchButton.FlatStyle = FlatStyle.Flat Then 'Does Have NoCatch Button
                NoCatch = True
            End If

            Dim ClientID As Integer = NullInt
            Dim RoomNumber As String = ""
            'Get Trip ID If Reentering Catch
            If m_TabletTrip Is Nothing Then
                ' With no trip loaded, there are no stored halibut records to merge, so the bio
                ' data is built from the boxes alone.
                m_TabletBioDataList = GetHalibutBioData()
                RetVal = TabletTripBroker.InsertRecordAndCatch(Date.Now, GuideName, False, DateFishedPicker.Value, "", Area1, "", "", "", Lodge.LodgeName, RecordBy, NumFishers, NumGuides, NumBoats, NoCatch, StartDateTime, StopDateTime, TargetSpecies.SpeciesName, GetCatchKept(ClientID, RoomNumber), GetCatchRel(), m_TabletBioDataList, GetAnglerLicences())
                ' The trip is taken back from GetLastRecord, so the next save goes through the
                ' update branch.
                If RetVal Then m_TabletTrip = TabletTripBroker.GetLastRecord
            Else
                'Update The Previous Trip
                Dim TabletFishList = GetCatchKept(ClientID, RoomNumber)

                ' Stored halibut records are matched to boxes by position, so record i goes into
                ' the Tag of HalibutNumTB i. This must come before GetHalibutBioData, which copies
                ' IDs and other measurements from those Tags.
                Dim HalibutBioDataBroker As New TabletBioDataBroker
                Dim DbTabletBioDataList As List(Of TabletBioData) = HalibutBioDataBroker.GetHalibutRecords(m_TabletTrip.TripID)
                For i As Integer = 0 To DbTabletBioDataList.Count - 1
                    If HalibutCatchPanel.Controls("HalibutNumTB" & i) IsNot Nothing Then
                        HalibutCatchPanel.Controls("HalibutNumTB" & i).Tag = DbTabletBioDataList(i)
                    End If
                Next
                m_TabletBioDataList = GetHalibutBioData()
                RetVal = TabletTripBroker.UpdateRecordAndCatch(m_TabletTrip.DateEntered, GuideName, False, DateFishedPicker.Value, "", Area1, "", "", "", Lodge.LodgeName, RecordBy, NumFishers, NumGuides, NumBoats, NoCatch, StartDateTime, StopDateTime, TargetSpecies.SpeciesName, m_TabletTrip.TripID, ClientID, RoomNumber, TabletFishList, GetCatchRel(), m_TabletBioDataList, GetAnglerLicences())

                ' The trip kept in memory is changed only after the broker reports success, so a
                ' failed update leaves it matching what was stored before.
                If RetVal Then
                    With m_TabletTrip
                        .GuideName = GuideName
                        .TripDate = DateFishedPicker.Value
                        .Area1 = Area1
                        .LodgeName = Lodge.LodgeName
                        .RecordBy = RecordBy
                        .NoCatch = NoCatch
                        .TotalFishers = NumFishers
                        .TotalGuides = NumGuides
                        .TotalBoats = NumBoats
                        .StartTime = StartDateTime
                        .StopTime = StopDateTime
                        .TargetSpecies = TargetSpecies.SpeciesName
                    End With
                End If
            End If
            If RetVal = False Then
                MessageForm.Message = "There was an error saving the information."
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.ShowDialog(Me)
            End If
        Else
            ' IsValid has already marked the failing fields, so the message only needs to be
            ' general.
            MessageForm.Message = "There is an error with the required fields."
            MessageForm.Details = ""
            MessageForm.Icon = SystemIcons.Error
            MessageForm.ShowDialog(Me)
        End If
        Return RetVal
    End Function

    ''' <summary>
    ''' Builds one TabletBioData record for each non-empty halibut box on every Halibut row. The
    ''' unit label decides whether the box text is a weight or a fork length. Values the box doesn't
    ''' hold come from the stored record in the box's Tag when there is one, or are set to Null
    ''' values. Returns Nothing, not an empty list, when no box has text.
    ''' </summary>
    Private Function GetHalibutBioData() As List(Of TabletBioData)
        Dim TList As New List(Of TabletBioData)

        Dim TBioDataBroker As New TabletBioDataBroker()
        Dim TBioData As TabletBioData
        For i As Integer = 0 To OtherCatchDataGridView.Rows.Count - 1
            ' An unset species compares equal to "" under VB comparison, so those rows and the new
            ' row are skipped.
            If OtherCatchDataGridView.Rows(i).Cells(0).Value <> "" Then
                If OtherCatchDataGridView.Rows(i).Cells(1).Value IsNot Nothing AndAlso IntRegex.IsMatch(OtherCatchDataGridView.Rows(i).Cells(1).Value) Then
                    If OtherCatchDataGridView.Rows(i).Cells(0).Value = "Halibut" Then
                        Dim DbHalibutBioData As TabletBioData
                        If IntRegex.IsMatch(OtherCatchDataGridView.Rows(i).Cells(1).Value) Then
                            For a As Integer = 0 To OtherCatchDataGridView.Rows(i).Cells(1).Value - 1
                                ' Boxes left empty produce no record at all, so the list can be
                                ' shorter than the count.
                                If HalibutCatchPanel.Controls("HalibutNumTB" & a).Text <> "" Then
                                    TBioData = New TabletBioData
                                    With TBioData
                                        .SpeciesName = "Halibut"

                                        ' Tag is Nothing for a fish with no stored record, which
                                        ' selects the defaults below.
                                        DbHalibutBioData = HalibutCatchPanel.Controls("HalibutNumTB" & a).Tag

                                        ' ToUpper makes the unit check ignore case. For example,
                                        ' "lbs" with box text "12.5" and a stored fork length
                                        ' keeps that length and sets the weight to 12.5 lbs.
                                        If HalibutCatchPanel.Controls("MeasureUnitLabel" & a).Text.ToUpper = "LBS" Then
                                            .Weight = HalibutCatchPanel.Controls("HalibutNumTB" & a).Text
                                            .WeightUnit = "lbs"
                                            If DbHalibutBioData Is Nothing Then
                                                .ForkLength = NullDec
                                                .ForkLengthUnit = ""
                                            Else
                                                .ForkLength = DbHalibutBioData.ForkLength
                                                .ForkLengthUnit = DbHalibutBioData.ForkLengthUnit
                                            End If
                                        ElseIf HalibutCatchPanel.Controls("MeasureUnitLabel" & a).Text.ToUpper = "IN" Then
                                            .ForkLengthUnit = "in"
                                            ' A length of zero or less is saved as NullDec rather
                                            ' than as a measurement, which the lbs branch does not
                                            ' do for weights.
                                            If CDec(HalibutCatchPanel.Controls("HalibutNumTB" & a).Text) > 0 Then
                                                .ForkLength = HalibutCatchPanel.Controls("HalibutNumTB" & a).Text
                                            Else
                                                .ForkLength = NullDec
                                            End If
                                            If DbHalibutBioData Is Nothing Then
                                                .Weight = NullDec
                                                .WeightUnit = ""
                                            Else
                                                .Weight = DbHalibutBioData.Weight
                                                .WeightUnit = DbHalibutBioData.WeightUnit
                                            End If
                                        ElseIf HalibutCatchPanel.Controls("MeasureUnitLabel" & a).Text.ToUpper = "CM" Then
                                            .ForkLengthUnit = "cm"
                                            If CDec(HalibutCatchPanel.Controls("HalibutNumTB" & a).Text) > 0 Then
                                                .ForkLength = HalibutCatchPanel.Controls("HalibutNumTB" & a).Text
                                            Else
                                                .ForkLength = NullDec
                                            End If
                                            If DbHalibutBioData Is Nothing Then
                                                .Weight = NullDec
                                                .WeightUnit = ""
                                            Else
                                                .Weight = DbHalibutBioData.Weight
                                                .WeightUnit = DbHalibutBioData.WeightUnit
                                            End If
                                        End If

                                        If DbHalibutBioData Is Nothing Then
                                            ' BioDataID 0 marks a fish with no stored record,
                                            ' while the stored ID, sex, fin and tag numbers carry
                                            ' through an update unchanged.
                                            .BioDataID = 0
                                            .Sex = ""
                                            .AdiposeFin = ""
                                            .DNANumber = NullInt
                                            .HeadTagNumber = NullInt
                                            .ScaleNumber = NullInt
                                            .ScaleBookNumber = NullInt
                                        Else
                                            .BioDataID = DbHalibutBioData.BioDataID
                                            .Sex = DbHalibutBioData.Sex
                                            .AdiposeFin = DbHalibutBioData.AdiposeFin
                                            .DNANumber = DbHalibutBioData.DNANumber
                                            .HeadTagNumber = DbHalibutBioData.HeadTagNumber
                                            .ScaleNumber = DbHalibutBioData.ScaleNumber
                                            .ScaleBookNumber = DbHalibutBioData.ScaleBookNumber
                                        End If
                                    End With
                                    TList.Add(TBioData)
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        Next

        ' Callers receive Nothing rather than an empty list when no halibut measurements were
        ' entered.
        If TList.Count = 0 Then Return Nothing

        Return TList
    End Function

End Class
