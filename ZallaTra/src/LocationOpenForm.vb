''' <summary>
''' Modal pick list of locations; the caller reads GetLocation only after the dialog returns OK.
''' </summary>
Public Class LocationOpenForm
    Private selectedLocation As Location = Nothing
    Private LocationBroker As New LocationBroker
    Private ColumnSorter As ListViewColumnSorter
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' Create an instance of a ColumnHeader sorter
        ColumnSorter = New ListViewColumnSorter()

        ' Assign the ListView column sorter to the ListView

        ListView.ListViewItemSorter = ColumnSorter
    End Sub
    Private Sub LocationOpenForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim row As ListViewItem

        'Get a collection of locations
        Dim locations As List(Of Location) = LocationBroker.GetRecords()
        Dim data() As String
        ' Sized from the count, so an empty list gives a zero-length array and the view stays
        ' empty.
        Dim items(locations.Count - 1) As ListViewItem

        row = Nothing

        For i As Integer = 0 To locations.Count - 1
            ' Order must match the column headers: Stat Area, Sub Area, then Location Name.
            data = {locations(i).StatArea, locations(i).SubArea, locations(i).LocationName}
            row = New ListViewItem(data)
            ' The location rides in the Tag so the chosen row still maps to its record after
            ' re-sorting.
            row.Tag = locations(i)
            items(i) = row
        Next

        ListView.Items.AddRange(items)
    End Sub
    Private Sub ListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView.ColumnClick
        ' If we click on the same column, toggle the sort order accordingly
        If (e.Column = ColumnSorter.SortColumn) Then
            ' Reverse the current sort direction for this column
            If (ColumnSorter.Order = SortOrder.Ascending) Then
                ColumnSorter.Order = SortOrder.Descending
            Else
                ColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            ColumnSorter.SortColumn = e.Column
            ColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        ListView.Sort()
    End Sub
    Private Sub OpenLocation(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenButton.Click, ListView.DoubleClick
        ' The Open button starts enabled before any row is picked, so a selection is still checked
        ' here.
        If ListView.SelectedItems.Count > 0 Then
            ' OK is what tells the caller that a location was chosen.
            DialogResult = Windows.Forms.DialogResult.OK
            selectedLocation = ListView.SelectedItems(0).Tag
            Me.Close()
        Else
            MessageForm.Message = "Please select a location from the list below"
            MessageForm.Details = ""
            MessageForm.Icon = SystemIcons.Error
            MessageForm.ShowDialog(Me)
        End If
    End Sub
    Private Sub ListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView.SelectedIndexChanged
        If ListView.SelectedItems.Count > 0 Then
            OpenButton.Enabled = True
        Else
            OpenButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Nothing unless the user opened a row.
    ''' </summary>
    Public Function GetLocation() As Location
        Return selectedLocation
    End Function

End Class
