Imports System.Collections
Imports System.Windows.Forms

''' <summary>
''' Orders ListView rows by one column. Integers sort numerically, then dates by value, then
''' integers ahead of text, then text case-insensitively.
''' </summary>
Public Class ListViewColumnSorter
  Implements IComparer

  ''' <summary>
  ''' Specifies the column to be sorted
  ''' </summary>
  Private ColumnToSort As Integer
  ''' <summary>
  ''' Specifies the order in which to sort (i.e., 'Ascending').
  ''' </summary>
  Private OrderOfSort As SortOrder
  ''' <summary>
  ''' Case insensitive comparer object
  ''' </summary>
  Private ObjectCompare As CaseInsensitiveComparer

  ''' <summary>
  ''' Class constructor.  Initializes various elements
  ''' </summary>
  Public Sub New()
    ' Initialize the column to '0'
    ColumnToSort = 0

    ' Initialize the sort order to 'none'
    OrderOfSort = SortOrder.None

    ' Initialize the CaseInsensitiveComparer object
    ObjectCompare = New CaseInsensitiveComparer()
  End Sub

  ''' <summary>
  ''' This method is inherited from the IComparer interface.  It compares the two objects passed using a case insensitive comparison.
  ''' </summary>
  ''' <param name="x">First object to be compared</param>
  ''' <param name="y">Second object to be compared</param>
  ''' <returns>The result of the comparison. "0" if equal, negative if 'x' is less than 'y' and positive if 'x' is greater than 'y'</returns>
  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
    Dim compareResult As Integer
    Dim listviewX As ListViewItem
    Dim listviewY As ListViewItem

    ' Cast the objects to be compared to ListViewItem objects
    listviewX = CType(x, ListViewItem)
    listviewY = CType(y, ListViewItem)

    ' Rows lacking the column compare equal instead of failing on the SubItems index.
    If listviewX.SubItems.Count <= ColumnToSort OrElse listviewY.SubItems.Count <= ColumnToSort Then
      Return 0
    End If


    If Globals.IntRegex.IsMatch(listviewX.SubItems(ColumnToSort).Text) AndAlso Globals.IntRegex.IsMatch(listviewY.SubItems(ColumnToSort).Text) Then
      Dim xInt As Integer = 0
      Dim yInt As Integer = 0

      ' An empty cell that passes IntRegex counts as 0.
      If listviewX.SubItems(ColumnToSort).Text <> "" Then
        xInt = CInt(listviewX.SubItems(ColumnToSort).Text)
      End If

      If listviewY.SubItems(ColumnToSort).Text <> "" Then
        yInt = CInt(listviewY.SubItems(ColumnToSort).Text)
      End If

      compareResult = xInt.CompareTo(yInt)
    ElseIf DateTime.TryParse(listviewX.SubItems(ColumnToSort).Text, Nothing) AndAlso DateTime.TryParse(listviewY.SubItems(ColumnToSort).Text, Nothing) Then
      Dim xDate As DateTime = DateTime.Parse(listviewX.SubItems(ColumnToSort).Text)
      Dim yDate As DateTime = DateTime.Parse(listviewY.SubItems(ColumnToSort).Text)
      compareResult = xDate.CompareTo(yDate)
    ElseIf Globals.IntRegex.IsMatch(listviewX.SubItems(ColumnToSort).Text) AndAlso Not Globals.IntRegex.IsMatch(listviewY.SubItems(ColumnToSort).Text) Then
      compareResult = -1
    ElseIf Not Globals.IntRegex.IsMatch(listviewX.SubItems(ColumnToSort).Text) AndAlso Globals.IntRegex.IsMatch(listviewY.SubItems(ColumnToSort).Text) Then
      compareResult = 1
    Else
      ' Compare the two items
      compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
    End If

    ' Calculate correct return value based on object comparison

    If (OrderOfSort = SortOrder.Ascending) Then
      ' Ascending sort is selected, return normal result of compare operation
      Return compareResult
    ElseIf (OrderOfSort = SortOrder.Descending) Then
      ' Descending sort is selected, return negative result of compare operation
      Return (-compareResult)
    Else
      ' Return '0' to indicate they are equal
      Return 0
    End If
  End Function

  ''' <summary>
  ''' Gets or sets the number of the column to which to apply the sorting operation (Defaults to '0').
  ''' </summary>
  Public Property SortColumn() As Integer
    Set(ByVal value As Integer)
      ColumnToSort = value
    End Set
    Get
      Return ColumnToSort
    End Get
  End Property

  ''' <summary>
  ''' Gets or sets the order of sorting to apply (for example, 'Ascending' or 'Descending').
  ''' </summary>
  Public Property Order() As SortOrder
    Set(ByVal value As SortOrder)
      ' Until this is set to Ascending or Descending, every pair compares equal and no sorting
      ' takes place.
      OrderOfSort = value
    End Set
    Get
      Return OrderOfSort
    End Get
  End Property

End Class
