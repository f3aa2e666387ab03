''' <summary>
''' Lets the user move species records between an unassigned list and an assigned grid, saving each
''' move through SetupTabletWeighBroker. On load both controls are filled from the broker. Each
''' SetupTabletWeigh record rides in a ListViewItem's Tag or in the Tag of the grid row's first
''' cell, so a move hands the same object from one control to the other. The grid's second column is
''' a combo box: "Halibut" rows offer Pounds, Inches or Centimeters, and every other species is
''' fixed to a read-only "Pieces". Picking a new unit in the combo box is written to the broker at
''' once, keyed by species name.
''' </summary>
Public Class ManageSpeciesForm
    Private AssignedColumnSorter As ListViewColumnSorter
    Private UnassignedColumnSorter As ListViewColumnSorter

    Public Sub New()
        InitializeComponent()
        AssignedColumnSorter = New ListViewColumnSorter
        UnassignedColumnSorter = New ListViewColumnSorter
        ' With the sorter attached, the ColumnClick handler re-sorts the list just by changing
        ' SortColumn and Order and calling Sort.
        UnassignedListView.ListViewItemSorter = UnassignedColumnSorter
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateUnassignedListView()
        PopulateAssignedListView()
    End Sub

    Private Sub PopulateUnassignedListView()
        Dim broker As New SetupTabletWeighBroker
        Dim records As List(Of SetupTabletWeigh) = broker.GetUnassignedRecords
        Dim item As ListViewItem = Nothing
        Dim itemStrings() As String
        ' When there are no records the upper bound is -1, which gives a zero-length array, so
        ' AddRange adds nothing.
        Dim listItemArray(records.Count - 1) As ListViewItem

        For index As Integer = 0 To records.Count - 1
            ' A fresh one-element array is made for each item, so every item carries only the
            ' species name column.
            ReDim itemStrings(0)
            itemStrings(0) = records(index).SpeciesName
            item = New ListViewItem(itemStrings)
            ' The record is kept in the Tag so the Assign button can move the same object into the
            ' grid.
            item.Tag = records(index)
            listItemArray(index) = item
        Next

        UnassignedListView.Items.AddRange(listItemArray)
    End Sub

    Private Sub PopulateAssignedListView()
        Dim broker As New SetupTabletWeighBroker
        Dim records As List(Of SetupTabletWeigh) = broker.GetDisplayRecords
        Dim row As DataGridViewRow = Nothing
        Dim combobox As DataGridViewComboBoxCell = Nothing

        ' Rows(index) reaches the row just added only because the grid starts empty when this runs
        ' on load.
        For index As Integer = 0 To records.Count - 1
            row = New DataGridViewRow()
            AssignedDataGridView.Rows.Add(row)
            AssignedDataGridView.Rows(index).Cells(0).Value = records(index).SpeciesName
            AssignedDataGridView.Rows(index).Cells(0).Tag = records(index)
            If records(index).SpeciesName = "Halibut" Then
                combobox = AssignedDataGridView.Rows(index).Cells(1)
                combobox.Items.Clear()
                combobox.Items.Add("Pounds")
                combobox.Items.Add("Inches")
                combobox.Items.Add("Centimeters")
                ' The stored WeighType is shown as it is, with no fallback value.
                combobox.Value = records(index).WeighType
            Else
                combobox = AssignedDataGridView.Rows(index).Cells(1)
                combobox.Items.Clear()
                combobox.Items.Add("Pieces")
                combobox.Value = "Pieces"
                ' Making the cell read-only and showing no dropdown keeps the single "Pieces"
                ' choice from being changed.
                combobox.ReadOnly = True
                combobox.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                combobox.DisplayStyleForCurrentCellOnly = True
            End If
        Next
    End Sub

    Private Sub AssignButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssignButton.Click
        Dim broker As SetupTabletWeighBroker = New SetupTabletWeighBroker
        Dim item As ListViewItem = Nothing
        Dim weighRecord As SetupTabletWeigh = Nothing
        Dim weighRecords As List(Of SetupTabletWeigh) = New List(Of SetupTabletWeigh)
        Dim row As DataGridViewRow = Nothing
        Dim combobox As DataGridViewComboBoxCell = Nothing

        If Not UnassignedListView.SelectedItems Is Nothing Then
            UnassignedListView.BeginUpdate()

            ' The loop runs backwards because removing an item shrinks SelectedItems. With three
            ' selected, removing index 2 leaves indices 1 and 0 still valid.
            For itemIndex As Integer = UnassignedListView.SelectedItems.Count - 1 To 0 Step -1
                item = UnassignedListView.SelectedItems(itemIndex)
                weighRecord = item.Tag
                weighRecords.Add(weighRecord)
                UnassignedListView.Items.Remove(item)
                row = New DataGridViewRow()
                AssignedDataGridView.Rows.Add(row)
                ' RowCount - 1 is used to reach the row that was just appended.
                AssignedDataGridView.Rows(AssignedDataGridView.RowCount - 1).Cells(0).Value = weighRecord.SpeciesName
                AssignedDataGridView.Rows(AssignedDataGridView.RowCount - 1).Cells(0).Tag = weighRecord
                combobox = AssignedDataGridView.Rows(AssignedDataGridView.RowCount - 1).Cells(1)
                combobox.Items.Clear()
                If weighRecord.SpeciesName = "Halibut" Then
                    combobox.Items.Add("Pounds")
                    combobox.Items.Add("Inches")
                    combobox.Items.Add("Centimeters")

                    ' Any WeighType other than "Pounds" or "Inches", an empty one included, is
                    ' shown as "Centimeters".
                    If weighRecord.WeighType = "Pounds" Then
                        combobox.Value = "Pounds"
                    ElseIf weighRecord.WeighType = "Inches" Then
                        combobox.Value = "Inches"
                    Else
                        combobox.Value = "Centimeters"
                    End If

                    ' Halibut rows are made editable because a grid row can carry ReadOnly from an
                    ' earlier setup.
                    combobox.ReadOnly = False
                Else
                    combobox.Items.Add("Pieces")
                    combobox.Value = "Pieces"
                    combobox.ReadOnly = True
                    combobox.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                    combobox.DisplayStyleForCurrentCellOnly = True
                End If
                broker.AssignRecords(weighRecords)
            Next

            UnassignedListView.EndUpdate()
        End If

        ' A row exists only if at least one item was moved. In that case focus goes to the last
        ' appended row.
        If Not row Is Nothing Then
            AssignedDataGridView.CurrentCell = AssignedDataGridView.Rows(AssignedDataGridView.RowCount - 1).Cells(0)
        End If

        UnassignedListView.Refresh()
    End Sub

    Private Sub UnassignButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnassignButton.Click
        Dim item As ListViewItem = Nothing
        Dim broker As SetupTabletWeighBroker = New SetupTabletWeighBroker
        Dim weighRecordSelected As SetupTabletWeigh = Nothing
        Dim weighRecords As List(Of SetupTabletWeigh) = New List(Of SetupTabletWeigh)
        Dim row As DataGridViewRow = Nothing

        ' The check uses SelectedCells, so picking any single cell in a row counts as selecting
        ' that row.
        If AssignedDataGridView.SelectedCells.Count > 0 Then
            UnassignedListView.BeginUpdate()
            Dim selectedRows As List(Of DataGridViewRow) = New List(Of DataGridViewRow)
            For Each cell As DataGridViewCell In AssignedDataGridView.SelectedCells
                ' The Contains check keeps a row with several selected cells from being removed
                ' and re-added twice.
                If Not selectedRows.Contains(cell.OwningRow) Then selectedRows.Add(cell.OwningRow)
            Next
            For rowIndex As Integer = selectedRows.Count - 1 To 0 Step -1
                row = selectedRows(rowIndex)
                AssignedDataGridView.Rows.Remove(row)
                ' The removed row still holds its cells, so the record can be read from the Tag
                ' after removal.
                weighRecordSelected = row.Cells(0).Tag
                weighRecords.Add(weighRecordSelected)
                item = New ListViewItem
                item.Text = weighRecordSelected.SpeciesName
                item.Tag = weighRecordSelected
                UnassignedListView.Items.Add(item)
            Next
            UnassignedListView.EndUpdate()
            ' The broker gets one call with every moved record, made after the list has been
            ' updated.
            broker.UnassignRecords(weighRecords)
        End If
    End Sub

    Private Sub UnassignedListView_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles UnassignedListView.ColumnClick
        ' Clicking the current sort column flips its order. Clicking any other column makes it the
        ' sort column and starts it ascending.
        If e.Column = UnassignedColumnSorter.SortColumn Then
            If UnassignedColumnSorter.Order = SortOrder.Ascending Then
                UnassignedColumnSorter.Order = SortOrder.Descending
            Else
                UnassignedColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            UnassignedColumnSorter.SortColumn = e.Column
            UnassignedColumnSorter.Order = SortOrder.Ascending
        End If

        UnassignedListView.Sort()
    End Sub

    Private Sub AssignedDataGridView_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles AssignedDataGridView.EditingControlShowing
        Dim comboBox As ComboBox = TryCast(e.Control, ComboBox)
        If comboBox Is Nothing Then
            Return
        End If

        ' The grid reuses its editing ComboBox, so the handler is removed after the first wiring.
        ' This keeps SelectedIndexChanged from being subscribed again on each later edit.
        AddHandler comboBox.SelectedIndexChanged, AddressOf SelectedIndexChanged
        RemoveHandler AssignedDataGridView.EditingControlShowing, AddressOf AssignedDataGridView_EditingControlShowing
    End Sub

    Private Sub SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Nothing is saved when there is no current cell or its edited value is missing or empty.
        If (Not AssignedDataGridView.CurrentCell Is Nothing) AndAlso (Not AssignedDataGridView.CurrentCell.EditedFormattedValue Is Nothing) AndAlso AssignedDataGridView.CurrentCell.EditedFormattedValue.ToString() <> String.Empty Then
            Dim broker As New SetupTabletWeighBroker
            ' The current cell is the combo cell, and the species name comes from the record in
            ' column 0 of the same row. The broker updates the unit by that name.
            broker.UpdateWeighType(DirectCast(AssignedDataGridView.Rows(AssignedDataGridView.CurrentCell.RowIndex).Cells(0).Tag, SetupTabletWeigh).SpeciesName, CStr(AssignedDataGridView.CurrentCell.EditedFormattedValue))
        End If
    End Sub

End Class
