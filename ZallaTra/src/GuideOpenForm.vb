''' <summary>
''' Modal pick list of guides; the caller reads GetGuide only after the dialog returns OK.
''' </summary>
Public Class GuideOpenForm
    Private selectedGuide As Guide = Nothing
    Private GuideBroker As New GuideBroker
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
    Private Sub GuideOpenForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Get a collection of guides
        Dim guides As List(Of Guide) = GuideBroker.GetRecords
        Dim row As ListViewItem
        ' Sized from the count, so an empty list gives a zero-length array and the view stays
        ' empty.
        Dim items(guides.Count - 1) As ListViewItem
        Dim data() As String

        row = Nothing

        For i As Integer = 0 To guides.Count - 1
            ' Order must match the column headers: Guide Name, then Phone Number.
            data = {guides(i).GuideName, guides(i).Phone}
            row = New ListViewItem(data)
            ' The guide rides in the Tag so the chosen row still maps to its record after
            ' re-sorting.
            row.Tag = guides(i)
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

    Private Sub OpenGuide(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenButton.Click, ListView.DoubleClick
        ' The Open button starts enabled before any row is picked, so a selection is still checked
        ' here.
        If ListView.SelectedItems.Count > 0 Then
            ' OK is what tells the caller that a guide was chosen.
            DialogResult = DialogResult.OK
            selectedGuide = ListView.SelectedItems(0).Tag
            Me.Close()
        Else
            MessageForm.Message = "Please select a guide from the list below"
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
    Public Function GetGuide() As Guide
        Return selectedGuide
    End Function
End Class
