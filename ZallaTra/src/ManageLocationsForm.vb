Option Explicit On

Public Class ManageLocationsForm

    'Sorting objects
    Private AssignedColumnSorter As ListViewColumnSorter
    Private UnassignedColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' This value is passed to every broker call on this form. It stays empty when no branch in the
    ''' constructor matches.
    ''' </summary>
    Private ModuleName As String = ""

    'Purpose: Covers initializaion routines
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Instanciate the sorter objects
        AssignedColumnSorter = New ListViewColumnSorter
        AssignedListView.ListViewItemSorter = AssignedColumnSorter
        UnassignedColumnSorter = New ListViewColumnSorter
        UnassignedListView.ListViewItemSorter = UnassignedColumnSorter

        ' Tablet and Handheld are checked before mammal mode, so mammal mode applies only when the
        ' selected device is neither of those.
        If SelectedDevice = "Tablet" Then
            ModuleName = "Tablet"
        ElseIf SelectedDevice = "Handheld" Then
            ModuleName = "Handheld"
        ElseIf IsMammalMode() Then
            ModuleName = "Mammal"
        End If

    End Sub

    'Purpose: Setups different settings prior to loading the form
    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PopulateUnassignedListView()
        PopulateAssignedListView()
    End Sub

    'Purpose: Populates the unassgined list view from the database
    Private Sub PopulateUnassignedListView()
        Dim lvwItem As ListViewItem = Nothing
        Dim asItems() As ListViewItem
        Dim sRowItem() As String

        'Create instance of LocationBroker       
        Dim LocationBroker = New LocationBroker
        
        Dim locations As List(Of Location) = LocationBroker.GetUnassignedRecords(ModuleName)

        'Loop through the list and popluate the listview
        asItems = New ListViewItem(locations.Count - 1) {}
        ' With no records the array's upper bound is -1, which gives an empty array, so AddRange
        ' adds nothing.
        For inx As Integer = 0 To locations.Count - 1
            'Fill the sRowItem string array
            ReDim sRowItem(1)
            ' The index order must match the column headers: Sub Area first, then Location.
            sRowItem(0) = locations(inx).SubArea.ToString
            sRowItem(1) = locations(inx).LocationName.ToString
            lvwItem = New ListViewItem(sRowItem)
            'Roll the tag property for later use
            lvwItem.Tag = locations(inx)
            asItems(inx) = lvwItem
        Next
        'Add the array of items
        UnassignedListView.Items.AddRange(asItems)
    End Sub

    'Purpose: Populates the assigned list view from the database
    Private Sub PopulateAssignedListView()
        Dim lvwItem As ListViewItem = Nothing
        Dim asItems() As ListViewItem
        Dim sRowItem() As String

        'Create instance of LocationBroker       
        Dim LocationBroker = New LocationBroker

        Dim locations As List(Of Location) = LocationBroker.GetAssignedRecords(ModuleName)

        'Loop through the list and popluate the listview
        asItems = New ListViewItem(locations.Count - 1) {}
        ' With no records the array's upper bound is -1, which gives an empty array, so AddRange
        ' adds nothing.
        For inx As Integer = 0 To locations.Count - 1
            'Fill the sRowItem string array
            ReDim sRowItem(1)
            ' The index order must match the column headers: Sub Area first, then Location.
            sRowItem(0) = locations(inx).SubArea.ToString
            sRowItem(1) = locations(inx).LocationName.ToString
            lvwItem = New ListViewItem(sRowItem)
            'Roll the tag property for later use
            lvwItem.Tag = locations(inx)
            asItems(inx) = lvwItem
        Next
        'Add the array of items
        AssignedListView.Items.AddRange(asItems)
    End Sub

    'Purpose: Assign a location
    Private Sub AssignButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssignButton.Click
        Dim lvwItem As ListViewItem = Nothing
        Dim location As Location = Nothing
        Dim locations As New List(Of Location)
        Dim ModuleLocationBroker = New ModuleLocationBroker
        
        If UnassignedListView.SelectedItems IsNot Nothing Then
            ' Repainting of both lists is suspended while the batch moves, and each BeginUpdate is
            ' paired with an EndUpdate below.
            AssignedListView.BeginUpdate()
            UnassignedListView.BeginUpdate()

            'Loop through the selected items collection
            For inx As Integer = UnassignedListView.SelectedItems.Count - 1 To 0 Step -1
                ' Walking from the last index down keeps the remaining indices valid, because
                ' removing an item from the list also drops it from SelectedItems.
                lvwItem = UnassignedListView.SelectedItems.Item(inx)

                ' The same ListViewItem object is moved, not copied. A ListViewItem can belong to
                ' only one ListView, so it must leave this list before it is added to the other.
                If AssignedListView.Items.Contains(lvwItem) = False Then
                    'Access the tag property of hte selected item for the location object
                    location = CType(lvwItem.Tag, Location)

                    'Also update the string list
                    locations.Add(location)

                    'remove from the listview
                    UnassignedListView.Items.Remove(lvwItem)

                    'Add to the assigned listview
                    AssignedListView.Items.Add(lvwItem)
                End If

            Next

            UnassignedListView.EndUpdate()
            AssignedListView.EndUpdate()

            ' This runs once for the whole batch, after both lists have already changed. With
            ' nothing moved, it receives an empty list.
            ModuleLocationBroker.InsertRecords(locations, ModuleName)
        End If

        UnassignedListView.Refresh()
    End Sub


    'Purpose: Unassign a location
    Private Sub UnassignButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnassignButton.Click
        Dim lvwItem As ListViewItem = Nothing
        Dim location As Location = Nothing
        Dim locations As New List(Of Location)
        Dim ModuleLocationBroker = New ModuleLocationBroker

        If AssignedListView.SelectedItems IsNot Nothing Then
            AssignedListView.BeginUpdate()
            UnassignedListView.BeginUpdate()

            'Loop through the selected items collection
            For inx As Integer = AssignedListView.SelectedItems.Count - 1 To 0 Step -1
                lvwItem = AssignedListView.SelectedItems.Item(inx)

                ' The item leaves the assigned list first because a ListViewItem cannot be added
                ' to a second ListView while it still belongs to one.
                AssignedListView.Items.Remove(lvwItem)

                If UnassignedListView.Items.Contains(lvwItem) = False Then
                    'Access the tag property of hte selected item for the location object
                    location = CType(lvwItem.Tag, Location)

                    'Also update the string list
                    locations.Add(location)

                    'remove from the listview
                    AssignedListView.Items.Remove(lvwItem)

                    'Add to the unassigned listview
                    UnassignedListView.Items.Add(lvwItem)
                End If

            Next

            UnassignedListView.EndUpdate()
            AssignedListView.EndUpdate()

            ' This runs once for the whole batch, after both lists have already changed. With
            ' nothing moved, it receives an empty list.
            ModuleLocationBroker.DeleteRecords(locations, ModuleName)
        End If

        AssignedListView.Refresh()
    End Sub

    'Purpose: Handles which column was clicked for sort on the assigned listview
    Private Sub AssignedListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles AssignedListView.ColumnClick
        ' Determine if clicked column is already the column that is being sorted.
        If (e.Column = AssignedColumnSorter.SortColumn) Then
            ' Reverse the current sort direction for this column.
            If (AssignedColumnSorter.Order = SortOrder.Ascending) Then
                ' Clicking the sorted column again flips its direction. Clicking a new column
                ' always starts at ascending.
                AssignedColumnSorter.Order = SortOrder.Descending
            Else
                AssignedColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            AssignedColumnSorter.SortColumn = e.Column
            AssignedColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        AssignedListView.Sort()
    End Sub

    'Purpose: Handles which column was clicked for sort on the unassigned listview
    Private Sub UnassignedListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles UnassignedListView.ColumnClick
        ' Determine if clicked column is already the column that is being sorted.
        If (e.Column = UnassignedColumnSorter.SortColumn) Then
            ' Reverse the current sort direction for this column.
            If (UnassignedColumnSorter.Order = SortOrder.Ascending) Then
                UnassignedColumnSorter.Order = SortOrder.Descending
            Else
                UnassignedColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            UnassignedColumnSorter.SortColumn = e.Column
            UnassignedColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        UnassignedListView.Sort()
    End Sub
End Class
