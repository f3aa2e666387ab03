''' <summary>
''' Shows the trips that have not yet been uploaded and lets the user open or delete one.
''' PopulateTrips turns Globals.CatchBy into a search string, asks TabletTripBroker for the matching
''' trips and stores each trip in its row's Tag, where the open and delete handlers read it back.
''' Opening records the trip, sets DialogResult to Yes and closes the form, so a caller should check
''' for Yes before reading GetSelectedTrip. Deleting asks for confirmation and reloads the list on
''' success.
''' </summary>
Public Class OpenTripForm
    Private m_SelectedTrip As TabletTrip = Nothing
    Private ColumnSorter As ListViewColumnSorter

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ColumnSorter = New ListViewColumnSorter()
        ' The ListView uses this sorter whenever it sorts, so the column click handler only has to
        ' change the sorter's column and order and then call Sort.
        Me.TripListview.ListViewItemSorter = ColumnSorter

    End Sub

    Private Sub OpenTripForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            PopulateTrips()

        Catch ex As Exception
            ' The error is shown in a modal message first and then logged by its message text
            ' only.
            Globals.MessageForm.SetupException(ex)
            Globals.MessageForm.ShowDialog(Me)
            LogManager.LogException(ex.Message)
        End Try
    End Sub

    Private Sub PopulateTrips()
        TripListview.Items.Clear()

        Dim l_SearchByStr As String = ""
        ' If CatchBy matches none of these four values, the search string stays empty and is
        ' passed to the broker unchanged.
        If Globals.CatchBy = "By Client" Then
            l_SearchByStr = "client"
        ElseIf Globals.CatchBy = "By Guide" Then
            l_SearchByStr = "guide"
        ElseIf Globals.CatchBy = "By Room" Then
            l_SearchByStr = "room"
        ElseIf Globals.CatchBy = "By Lodge" Then
            l_SearchByStr = "lodge"
        End If

        Dim l_TripList As List(Of TabletTrip)
        Dim l_TripBroker As New TabletTripBroker

        l_TripList = l_TripBroker.GetNotUploadedRecords(l_SearchByStr)
        ' When nothing is returned, the list stays empty because it was cleared above.
        If l_TripList.Count < 1 Then
            Exit Sub
        End If

        ' The array is sized to the number of trips so that every row is added in one AddRange
        ' call.
        Dim Item(l_TripList.Count - 1) As ListViewItem
        Dim lvi As ListViewItem = Nothing
        For i As Integer = 0 To l_TripList.Count - 1
            With l_TripList(i)
                lvi = New ListViewItem(.TripDate.ToShortDateString())
                lvi.SubItems.Add(.GuideName)
                lvi.SubItems.Add(.Area1)
                ' NullInt marks a missing count, which is shown as a blank cell instead of a
                ' number.
                If .TotalBoats = NullInt Then
                    lvi.SubItems.Add("")
                Else
                    lvi.SubItems.Add(.TotalBoats)
                End If
                If .TotalFishers = NullInt Then
                    lvi.SubItems.Add("")

                Else
                    lvi.SubItems.Add(.TotalFishers)
                End If

            End With

            ' The trip object stored here is what the open and delete handlers read back from the
            ' selected row.
            lvi.Tag = l_TripList(i)
            Item(i) = lvi
        Next

        TripListview.Items.AddRange(Item)

    End Sub

    ''' <summary>
    ''' For example, clicking column 2 once sorts it ascending, a second click on it sorts it
    ''' descending, and clicking column 3 then sorts column 3 ascending.
    ''' </summary>
    Private Sub TripListview_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles TripListview.ColumnClick
        ' Determine if clicked column is already the column that is being sorted.
        If (e.Column = ColumnSorter.SortColumn) Then
            ' Reverse the current sort direction for this column.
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
        Me.TripListview.Sort()

    End Sub

    ''' <summary>
    ''' This also runs on a double-click in the list; with no row selected, nothing happens and the
    ''' form stays open.
    ''' </summary>
    Private Sub OpenButton_Click(sender As Object, e As EventArgs) Handles OpenButton.Click, TripListview.DoubleClick
        If TripListview.SelectedItems.Count > 0 Then
            m_SelectedTrip = TripListview.SelectedItems(0).Tag
            Me.DialogResult = Windows.Forms.DialogResult.Yes
            Me.Close()
        Else
            Exit Sub
        End If
    End Sub

    Private Sub TripListview_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TripListview.SelectedIndexChanged
        ' Open and Delete are enabled only while a row is selected.
        If TripListview.SelectedItems.Count > 0 Then
            Me.OpenButton.Enabled = True
            Me.DeleteTripButton.Enabled = True
        Else
            Me.OpenButton.Enabled = False
            Me.DeleteTripButton.Enabled = False
        End If
    End Sub

    Public Function GetSelectedTrip() As TabletTrip
        ' This is Nothing unless a trip was opened with the Open button or a double-click.
        Return m_SelectedTrip
    End Function

    Private Sub DeleteTripButton_Click(sender As Object, e As EventArgs) Handles DeleteTripButton.Click
        If TripListview.SelectedItems.Count > 0 Then
            Globals.DecisionForm.Message = "Are you sure you want to delete the selected trip?"
            Globals.DecisionForm.Details = ""
            Dim dr As DialogResult = Globals.DecisionForm.ShowDialog(Me)
            If dr = Windows.Forms.DialogResult.Yes Then
                Dim l_TripBroker As New TabletTripBroker
                ' On success the list is reloaded from the broker so the deleted trip drops out; a
                ' False result shows the error below instead.
                If l_TripBroker.DeleteTripAndCatches(CType(TripListview.SelectedItems(0).Tag, TabletTrip).TripID) Then
                    Call PopulateTrips()
                Else
                    Globals.MessageForm.Message = "There was an error deleting the trip." & ControlChars.NewLine & "You must delete all the catches for the trip before deleting the trip."
                    Globals.MessageForm.Details = ""
                    Globals.MessageForm.Icon = System.Drawing.SystemIcons.Error
                    Globals.MessageForm.ShowDialog(Me)
                End If

            End If
        End If
    End Sub
End Class
