''' <summary>
''' Lists trip records from HalibutTripInfoBroker in a sortable list view and lets the user open one
''' or delete others. The constructor sets the column sorter and the mode flag, Load fills the list,
''' and Open or a double-click stores the chosen record and its list index before closing with OK.
''' Callers then read GetSelected and GetLogIndex. The selection handler and the delete handler
''' apply the same rule: a selected item may be deleted only if its Uploaded column is not "True"
''' and it is not the parent trip.
''' </summary>
Public Class VesselSummaryInfoOpenForm

    Private m_SelectedHalibutTripInfo As HalibutTripInfo = Nothing
    Private ColumnSorter As ListViewColumnSorter
    Private m_ParentHalibutTripInfo As HalibutTripInfo = Nothing
    ''' <summary>
    ''' True lists halibut records with the vessel name in the first column; False lists the other
    ''' record set with book numbers. The flag is also passed to GetRecords.
    ''' </summary>
    Private m_HalibutForm As Boolean = True
    ''' <summary>
    ''' Position of the opened item in the list as currently shown, so it depends on the active
    ''' sort; stays 0 until an item is opened.
    ''' </summary>
    Private m_LogIndex As Integer = 0

    Public Sub New(ByVal ParentHalibutTripInfo As HalibutTripInfo, ByVal HalibutForm As Boolean)
        InitializeComponent()

        ColumnSorter = New ListViewColumnSorter()
        Me.HalibutTripInfoListView.ListViewItemSorter = ColumnSorter

        m_ParentHalibutTripInfo = ParentHalibutTripInfo

        ' Only the header text changes, so column positions stay the same and sub-item 3 is still
        ' the Uploaded column that the delete rules read.
        If HalibutForm = False Then
            LicenceHolderColumnHeader.Text = "Book Number"
        End If
        m_HalibutForm = HalibutForm
    End Sub


    Private Sub VesselSummaryInfoOpenForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Disabled while loading; the Finally re-enables it even when loading fails, and a
            ' failure is logged and shown to the user, as the list may be partial.
            Me.Enabled = False
            ' Nothing means no item is preselected.
            PopulateHalibutTripInfo(Nothing)
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            MessageBox.Show(Me, "The list could not be fully loaded: " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    Private Sub PopulateHalibutTripInfo(ByVal SelectedTripInfo As HalibutTripInfo)
        Dim tripInfoBroker As New HalibutTripInfoBroker
        Dim tripInfos = tripInfoBroker.GetRecords(m_HalibutForm)
        ProgressBar.Value = 0
        ' One step per record, so the bar is full when the loop ends; with zero records the loop
        ' never runs and the bar is just hidden again.
        ProgressBar.Maximum = tripInfos.Count
        ProgressBar.BringToFront()
        ProgressBar.Visible = True

        Dim item As ListViewItem = Nothing

        Dim vesselInfo As VesselInfo
        Dim vesselInfoBroker As New VesselInfoBroker()
        vesselInfo = Nothing

        For i As Integer = 0 To tripInfos.Count - 1
            With tripInfos(i)
                ' Looks up one vessel per record; a halibut record whose VesselID is NullInt gets
                ' an empty first column instead.
                If m_HalibutForm AndAlso .VesselID <> NullInt Then
                    vesselInfo = vesselInfoBroker.GetRecord(.VesselID)
                    item = New ListViewItem(vesselInfo.Name)
                Else
                    If m_HalibutForm Then
                        item = New ListViewItem("")
                    Else
                        item = New ListViewItem(.BookNumber)
                    End If

                End If

                item.SubItems.Add(.OperatorsName)

                item.SubItems.Add(.DateFished.ToShortDateString())
                ' CStr of a Boolean gives "True" or "False", which the delete rules compare with
                ' Boolean.TrueString to keep uploaded records from being deleted.
                item.SubItems.Add(CStr(.Uploaded))

                If (SelectedTripInfo IsNot Nothing) AndAlso (SelectedTripInfo.TripID = .TripID) Then
                    item.Selected = True
                End If


            End With

            ' The record rides on the item so open and delete can recover it after the list is
            ' re-sorted.
            item.Tag = tripInfos(i)

            HalibutTripInfoListView.Items.Add(item)
            ProgressBar.Value += 1
        Next

        ProgressBar.Visible = False
    End Sub

    Public Function GetSelected() As HalibutTripInfo
        Return m_SelectedHalibutTripInfo
    End Function

    Public Function GetLogIndex() As Integer
        Return m_LogIndex
    End Function

    Private Sub OpenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenButton.Click, HalibutTripInfoListView.DoubleClick
        If HalibutTripInfoListView.SelectedItems.Count > 0 Then
            m_SelectedHalibutTripInfo = CType(HalibutTripInfoListView.SelectedItems(0).Tag, HalibutTripInfo)
            ' For example, after sorting by date descending, the top row gives 0 whatever its
            ' place in tripInfos.
            m_LogIndex = HalibutTripInfoListView.SelectedItems(0).Index
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub HalibutTripInfoListView_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles HalibutTripInfoListView.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column = ColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If ColumnSorter.Order = SortOrder.Ascending Then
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
        Me.HalibutTripInfoListView.Sort()
    End Sub

    Private Sub HalibutTripInfoListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HalibutTripInfoListView.SelectedIndexChanged
        If (Me.HalibutTripInfoListView.SelectedItems.Count > 0) Then
            OpenButton.Enabled = True
            For Each listItem As ListViewItem In HalibutTripInfoListView.SelectedItems
                ' For example, a selected item with Uploaded "False" whose TripID differs from the
                ' parent's qualifies; the parent trip never does.
                If (listItem.SubItems(3).Text <> Boolean.TrueString) Then
                    If (m_ParentHalibutTripInfo Is Nothing) OrElse _
                       (CType(listItem.Tag, HalibutTripInfo).TripID <> m_ParentHalibutTripInfo.TripID) Then
                        DeleteToolStripButton.Enabled = True
                        ' One qualifying item is enough, so a mixed selection enables Delete even
                        ' though the delete handler skips the items that do not qualify.
                        Exit Sub
                    End If
                End If
            Next
            DeleteToolStripButton.Enabled = False
        Else
            OpenButton.Enabled = False
            DeleteToolStripButton.Enabled = False
        End If
    End Sub

    Private Sub DeleteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripButton.Click
        Dim tripInfoBroker As New HalibutTripInfoBroker
        ' Runs backwards because removing an item also removes it from SelectedItems; going
        ' forwards would shift later indexes and skip items.
        For index As Integer = HalibutTripInfoListView.SelectedItems.Count - 1 To 0 Step -1
            If (HalibutTripInfoListView.SelectedItems(index).SubItems(3).Text <> Boolean.TrueString) AndAlso _
               ((m_ParentHalibutTripInfo Is Nothing) OrElse (CType(HalibutTripInfoListView.SelectedItems(index).Tag, HalibutTripInfo).TripID <> m_ParentHalibutTripInfo.TripID)) Then
                ' The database record is deleted before the list item is removed; an exception
                ' from DeleteRecord is not caught here and leaves the remaining items untouched.
                tripInfoBroker.DeleteRecord(CType(HalibutTripInfoListView.SelectedItems(index).Tag, HalibutTripInfo).TripID)
                HalibutTripInfoListView.Items.Remove(HalibutTripInfoListView.SelectedItems(index))
            End If
        Next
    End Sub
End Class
