''' <summary>
''' Lets the user browse and edit the stored tablet records: a trip list, and for the selected trip
''' its catch, release and bio data lists on a tab control. Picking a trip stores its Tag object,
''' refills the three child lists from their brokers in species order, and sets which delete buttons
''' are shown; picking a child row stores that row's object and index. Update buttons and
''' double-clicks open modal edit forms seeded with the stored objects, and delete buttons confirm,
''' call the broker and drop the row only when the broker reports success. Reload rebuilds the trip
''' list and reselects rows by the stored indexes, so the selection handlers must have recorded them
''' first.
''' </summary>
Public Class EditDataControl

    ''' <summary>
    ''' Each of these fields holds the object taken from the Tag of the row last selected in its
    ''' list, and is handed to the edit forms opened below.
    ''' </summary>
    Dim TabletTrip As TabletTrip
    Dim TabletFish As TabletFish
    Dim TabletRelease As TabletRelease
    Dim TabletBioData As TabletBioData

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The guide column only stays in the trip list when the catch mode is neither by lodge nor
        ' by guide; LoadTabletTrips checks for this column before adding a guide sub-item, so the
        ' column and the row cells stay in step.
        If CatchBy = "By Lodge" Or CatchBy = "By Guide" Then
            TabletListView.Columns.Remove(Me.ColumnHeaderTabletGuideName)
        Else
            If TabletListView.Columns.Contains(Me.ColumnHeaderTabletGuideName) = False Then
                TabletListView.Columns.Add(Me.ColumnHeaderTabletGuideName)
            End If
        End If
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub UpdateTabletCatch_ToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateTabletCatch_ToolStripButton.Click
        ' Opens the catch editor modally for the stored trip and catch; ShowDialog(Me) blocks
        ' until the form closes.
        Dim TabletCatchForm As New TabletCatchForm("Update Catch", Me.TabletTrip, TabletFish)
        TabletCatchForm.ShowDialog(Me)
    End Sub

    Private Sub UpdateTabletTripToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateTabletTripToolStripButton.Click
        ' The trip editor gets the trip object stored by TabletListView_SelectedIndexChanged.
        Dim TabletTripForm As New TabletTripForm("Update Trip", Me.TabletTrip)
        TabletTripForm.ShowDialog(Me)
    End Sub

    Private Sub TabletListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabletListView.DoubleClick
        ' A double-click on a trip row does the same as the update trip button.
        Dim TabletTripForm As New TabletTripForm("Update Trip", Me.TabletTrip)
        TabletTripForm.ShowDialog(Me)
    End Sub

    Private Sub TabletCatchListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabletCatchListView.DoubleClick
        ' A double-click on a catch row does the same as the update catch button.
        Dim TabletCatchForm As New TabletCatchForm("Update Catch", Me.TabletTrip, TabletFish)
        TabletCatchForm.ShowDialog(Me)
    End Sub

    Private Sub UpdateTabletRelease_ToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateTabletRelease_ToolStripButton.Click
        ' The release editor gets both the stored trip and the release object stored by the
        ' release list's selection handler.
        Dim TabletReleaseForm As New TabletReleaseForm("Update Release", Me.TabletTrip, Me.TabletRelease)
        TabletReleaseForm.ShowDialog(Me)
    End Sub

    Private Sub TabletReleaseListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabletReleaseListView.DoubleClick
        ' A double-click on a release row does the same as the update release button.
        Dim TabletReleaseForm As New TabletReleaseForm("Update Release", Me.TabletTrip, Me.TabletRelease)
        TabletReleaseForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' One handler serves both the double-click on the bio data list and its update button.
    ''' </summary>
    Private Sub BioDataListview_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BioDataListview.DoubleClick, UpdateBioDataToolStripButton.Click
        Dim TabletBioDataForm As New TabletBioDataForm("Update Bio Data", Me.TabletTrip, Me.TabletBioData)
        TabletBioDataForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Fills the catch list for the trip held in Me.TabletTrip, so that field must be set before
    ''' this is called; the query uses its TripID.
    ''' </summary>
    Public Sub LoadTabletCatch(ByVal TripID As Integer)
        Try
            Dim TabletFishBroker As New TabletFishBroker
            ' SelectedItems is read here but not used later in this method.
            Dim SelectedItems As ListView.SelectedListViewItemCollection = TabletCatchListView.SelectedItems
            Dim newTabletFish As TabletFish
            Dim oTabletFish As List(Of TabletFish) = TabletFishBroker.GetRecordsOrderBySpecies(Me.TabletTrip.TripID)
            Dim newItem As ListViewItem
            Dim newSubItem_Keep, newSubItem_Mark, newSubItem_Weight, newSubItem_Location As ListViewItem.ListViewSubItem
            Dim x As Integer

            ' The update button stays off until a catch row is selected again, because the list is
            ' about to be cleared.
            UpdateTabletCatch_ToolStripButton.Enabled = False
            TabletCatchListView.Items.Clear()

            For x = 0 To oTabletFish.Count - 1
                newTabletFish = oTabletFish(x)
                ' The species name is the row's first cell; the sub-items added below fill the
                ' kept, marked, weight and location columns in that order, matching the column sum
                ' in TabletCatchResize.
                newItem = New ListViewItem(newTabletFish.SpeciesName)

                ' Storing the record in the Tag lets the selection and delete handlers get back
                ' the whole TabletFish, including its FishID.
                newItem.Tag = newTabletFish
                newSubItem_Keep = New ListViewItem.ListViewSubItem
                newSubItem_Mark = New ListViewItem.ListViewSubItem
                newSubItem_Weight = New ListViewItem.ListViewSubItem
                newSubItem_Location = New ListViewItem.ListViewSubItem

                newSubItem_Keep.Text = newTabletFish.Kept
                newSubItem_Mark.Text = newTabletFish.Marked
                ' A weight of zero or less shows as a blank cell, so a weight of 0 appears empty
                ' rather than as "0".
                If newTabletFish.Weight > 0 Then
                    newSubItem_Weight.Text = newTabletFish.Weight
                Else
                    newSubItem_Weight.Text = ""
                End If
                newSubItem_Location.Text = newTabletFish.LocationName

                newItem.SubItems.Add(newSubItem_Keep)
                newItem.SubItems.Add(newSubItem_Mark)
                newItem.SubItems.Add(newSubItem_Weight)
                newItem.SubItems.Add(newSubItem_Location)

                TabletCatchListView.Items.Add(newItem)

            Next
        Catch ex As Exception
            'Logger
            UpdateTabletCatch_ToolStripButton.Enabled = False
            ' Only the exception message is logged; rows added before the failure stay in the
            ' list.
            LogManager.LogException(ex.Message)
        End Try
        ' Runs after the Try block, so the columns are resized even when loading fails.
        TabletCatchResize()
    End Sub

    ''' <summary>
    ''' Runs whenever the trip selection changes, including when it is cleared; it drives every
    ''' child list.
    ''' </summary>
    Private Sub TabletListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabletListView.SelectedIndexChanged
        Dim SelectedItems As ListView.SelectedListViewItemCollection = CType(sender, ListView).SelectedItems
        If SelectedItems.Count > 0 Then
            Me.Tablet_Main_TabControl.Enabled = True
            Dim SelectedItem As ListViewItem = CType(sender, ListView).SelectedItems(0)
            ' The selected row's Tag is the TabletTrip stored by LoadTabletTrips; the three
            ' loaders below read Me.TabletTrip, so this assignment must come first.
            Me.TabletTrip = SelectedItem.Tag
            UpdateTabletTripToolStripButton.Enabled = True
            LoadTabletCatch(Me.TabletTrip.TripID)
            LoadTabletRelease(Me.TabletTrip.TripID)
            LoadTabletBioData(Me.TabletTrip.TripID)
            ' The stored index is what Reload uses to reselect this trip after the list is
            ' rebuilt.
            TabletTripIndex = CType(sender, ListView).SelectedItems(0).Index
            ' Delete buttons are shown only for trips not yet uploaded; an uploaded trip's records
            ' cannot be deleted from here.
            If Not CType(TabletListView.SelectedItems(0).Tag, TabletTrip).Uploaded Then
                DeleteTripToolStripButton.Visible = True
                DeleteTableCatchToolStripButton.Visible = True
                DeleteTableReleaseButton.Visible = True
                DeleteBioDataToolStripButton.Visible = True
            Else
                DeleteTripToolStripButton.Visible = False
                DeleteTableCatchToolStripButton.Visible = False
                DeleteTableReleaseButton.Visible = False
                DeleteBioDataToolStripButton.Visible = False

            End If
            DeleteTripToolStripButton.Enabled = True

        Else
            ' With no trip selected, the child lists are emptied and the indexes reset to -1 so
            ' Reload will not reselect anything.
            UpdateTabletTripToolStripButton.Enabled = False
            Me.Tablet_Main_TabControl.Enabled = False
            TabletCatchListView.Items.Clear()
            TabletReleaseListView.Items.Clear()
            BioDataListview.Items.Clear()
            TabletTripIndex = -1
            DeleteTableCatchToolStripButton.Visible = False
            DeleteTableReleaseButton.Visible = False
            DeleteTripToolStripButton.Enabled = False
            DeleteBioDataToolStripButton.Visible = False
        End If
        ' Turns the catch and release update buttons off, since their lists were just refilled or
        ' cleared and nothing in them is selected.
        DisableButtons()
    End Sub

    ''' <summary>
    ''' Fills the release list for Me.TabletTrip, in the same way as LoadTabletCatch.
    ''' </summary>
    Private Sub LoadTabletRelease(ByVal TripID As Integer)
        Try
            Dim TabletReleaseBroker As New TabletReleaseBroker
            Dim newTabletRelease As TabletRelease
            Dim oTabletRelease As List(Of TabletRelease) = TabletReleaseBroker.GetRecordsOrderBySpecies(Me.TabletTrip.TripID)
            Dim newItem As ListViewItem
            Dim newSubItem_Quantity, newSubItem_Location As ListViewItem.ListViewSubItem
            Dim x As Integer

            UpdateTabletRelease_ToolStripButton.Enabled = False
            TabletReleaseListView.Items.Clear()

            For x = 0 To oTabletRelease.Count - 1
                newTabletRelease = oTabletRelease(x)
                newItem = New ListViewItem(newTabletRelease.SpeciesName)
                newItem.Tag = newTabletRelease
                newSubItem_Quantity = New ListViewItem.ListViewSubItem
                newSubItem_Location = New ListViewItem.ListViewSubItem

                ' A quantity of zero or less is shown as a blank cell.
                If newTabletRelease.Quantity > 0 Then
                    newSubItem_Quantity.Text = newTabletRelease.Quantity
                Else
                    newSubItem_Quantity.Text = ""
                End If
                newSubItem_Location.Text = newTabletRelease.LocationName

                ' Sub-item order is quantity then location, matching the column sum in
                ' TabletReleaseResize.
                newItem.SubItems.Add(newSubItem_Quantity)
                newItem.SubItems.Add(newSubItem_Location)

                TabletReleaseListView.Items.Add(newItem)
            Next
        Catch ex As Exception
            'Logger
            LogManager.LogException(ex.Message)
            UpdateTabletRelease_ToolStripButton.Enabled = False
        End Try
        ' Resizing runs even if the load failed.
        TabletReleaseResize()
    End Sub

    ''' <summary>
    ''' Fills the bio data list for Me.TabletTrip; each optional value is compared against the
    ''' NullDec or NullInt sentinel and shown blank when it equals it.
    ''' </summary>
    Private Sub LoadTabletBioData(ByVal TripID As Integer)
        Try
            Dim TabletBioDataBroker As New TabletBioDataBroker
            Dim newBioData As TabletBioData
            Dim oBioData As List(Of TabletBioData) = TabletBioDataBroker.GetRecordsOrderBySpecies(Me.TabletTrip.TripID)
            Dim newItem As ListViewItem
            Dim x As Integer

            UpdateBioDataToolStripButton.Enabled = False
            BioDataListview.Items.Clear()
            newBioData = Nothing
            For x = 0 To oBioData.Count - 1
                newBioData = oBioData(x)

                newItem = New ListViewItem(newBioData.SpeciesName)
                newItem.Tag = newBioData

                If newBioData.ForkLength <> NullDec Then
                    ' A value and its unit are joined by a space, for example a fork length of
                    ' 52.5 with unit "cm" becomes "52.5 cm".
                    newItem.SubItems.Add(newBioData.ForkLength & " " & newBioData.ForkLengthUnit)
                Else
                    newItem.SubItems.Add("")
                End If

                If newBioData.Weight <> NullDec Then
                    newItem.SubItems.Add(newBioData.Weight & " " & newBioData.WeightUnit)
                Else
                    newItem.SubItems.Add("")
                End If


                ' Sex and adipose fin are added as stored, with no sentinel check.
                newItem.SubItems.Add(newBioData.Sex)

                If newBioData.HeadTagNumber = NullInt Then
                    newItem.SubItems.Add("")
                Else
                    newItem.SubItems.Add(newBioData.HeadTagNumber)
                End If
                ' Cells are added in the same order as the headers summed in TabletBioDataResize:
                ' fork length, weight, sex, head tag, adipose fin, DNA, scale book and scale
                ' number.
                newItem.SubItems.Add(newBioData.AdiposeFin)

                If newBioData.DNANumber = NullInt Then
                    newItem.SubItems.Add("")
                Else
                    newItem.SubItems.Add(newBioData.DNANumber)
                End If

                If newBioData.ScaleBookNumber = NullInt Then
                    newItem.SubItems.Add("")
                Else
                    newItem.SubItems.Add(newBioData.ScaleBookNumber)
                End If
                If newBioData.ScaleNumber = NullInt Then
                    newItem.SubItems.Add("")
                Else
                    newItem.SubItems.Add(newBioData.ScaleNumber)
                End If
                BioDataListview.Items.Add(newItem)
            Next

        Catch ex As Exception
            'Logger
            LogManager.LogException(ex.Message)
            UpdateBioDataToolStripButton.Enabled = False
        End Try

        ' Resizing runs after the Try block whether or not loading succeeded.
        TabletBioDataResize()
    End Sub

    ''' <summary>
    ''' Stores the selected catch and its index for the editor, delete and Reload; clearing the
    ''' selection resets the index to -1 and turns the buttons off.
    ''' </summary>
    Private Sub TabletCatchListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabletCatchListView.SelectedIndexChanged
        Dim SelectedItems As ListView.SelectedListViewItemCollection = CType(sender, ListView).SelectedItems
        If SelectedItems.Count > 0 Then
            UpdateTabletCatch_ToolStripButton.Enabled = True
            Dim SelectedItem As ListViewItem = CType(sender, ListView).SelectedItems(0)
            Me.TabletFish = SelectedItem.Tag
            ' Reload uses this index to reselect the same catch row by position.
            TabletCatchIndex = CType(sender, ListView).SelectedItems(0).Index
            DeleteTableCatchToolStripButton.Enabled = True
        Else
            UpdateTabletCatch_ToolStripButton.Enabled = False
            TabletCatchIndex = -1
            DeleteTableCatchToolStripButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the catch handler, for release rows.
    ''' </summary>
    Private Sub TabletReleaseListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabletReleaseListView.SelectedIndexChanged
        Dim SelectedItems As ListView.SelectedListViewItemCollection = CType(sender, ListView).SelectedItems
        If SelectedItems.Count > 0 Then
            UpdateTabletRelease_ToolStripButton.Enabled = True
            Dim SelectedItem As ListViewItem = CType(sender, ListView).SelectedItems(0)
            Me.TabletRelease = SelectedItem.Tag
            TabletReleaseIndex = CType(sender, ListView).SelectedItems(0).Index
            DeleteTableReleaseButton.Enabled = True
        Else
            UpdateTabletRelease_ToolStripButton.Enabled = False
            TabletReleaseIndex = -1
            DeleteTableReleaseButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the catch handler, for bio data rows.
    ''' </summary>
    Private Sub BioDataListview_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BioDataListview.SelectedIndexChanged
        Dim SelectedItems As ListView.SelectedListViewItemCollection = CType(sender, ListView).SelectedItems
        If SelectedItems.Count > 0 Then
            UpdateBioDataToolStripButton.Enabled = True
            Dim SelectedItem As ListViewItem = CType(sender, ListView).SelectedItems(0)
            Me.TabletBioData = SelectedItem.Tag
            TabletBioDataIndex = CType(sender, ListView).SelectedItems(0).Index
            DeleteBioDataToolStripButton.Enabled = True
        Else
            UpdateBioDataToolStripButton.Enabled = False
            TabletBioDataIndex = -1
            DeleteBioDataToolStripButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sizes every column to its header, then gives the location column whatever width is left so
    ''' the row fills the list.
    ''' </summary>
    Private Sub TabletCatchResize()
        TabletCatchListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        ' The extra 21 pixels are kept back from the sum; for example a 600 wide list with other
        ' columns of 100, 60, 70 and 80 gives the location column 600 - (310 + 21) = 269.
        ColumnHeaderCatchLocation.Width = TabletCatchListView.Width - (ColumnHeaderCatchSpeciesName.Width + ColumnHeaderCatchKept.Width + ColumnHeaderCatchMarked.Width + ColumnHeaderCatchWeight.Width + 21)
    End Sub
    ''' <summary>
    ''' Only the catch and release update buttons are reset here; the bio data and trip buttons are
    ''' set by their own handlers.
    ''' </summary>
    Private Sub DisableButtons()
        UpdateTabletCatch_ToolStripButton.Enabled = False
        UpdateTabletRelease_ToolStripButton.Enabled = False
    End Sub
    ''' <summary>
    ''' Gives the location column the width left after species name, quantity and the same 21 pixel
    ''' margin.
    ''' </summary>
    Private Sub TabletReleaseResize()
        TabletReleaseListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        ColumnHeaderReleaseLocation.Width = TabletReleaseListView.Width - (ColumnHeaderReleaseSpeciesName.Width + ColumnHeaderReleaseQuantity.Width + 21)
    End Sub

    ''' <summary>
    ''' The trip list only gets header sizing; no column is stretched to fill the width.
    ''' </summary>
    Private Sub TabletTripsResize()
        TabletListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
    End Sub

    ''' <summary>
    ''' Stretches the scale number column, the last one, to fill the width left after the other
    ''' eight columns and the 21 pixel margin.
    ''' </summary>
    Private Sub TabletBioDataResize()
        BioDataListview.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        ScaleNumberHeader.Width = BioDataListview.Width - (BioSpeciesNameHeader.Width + ForkLengthHeader.Width + WeightHeader.Width + SexHeader.Width + HeadTagNumberHeader.Width + AdiposeFinHeader.Width + DNANumberHeader.Width + ScaleBookNumberHeader.Width + 21)
    End Sub

    ''' <summary>
    ''' Rebuilds the trip list from the broker in date order; a trip whose lodge name equals
    ''' LodgeName is marked selected.
    ''' </summary>
    Public Sub LoadTabletTrips(ByVal LodgeName As String)
        Dim oTabletTripBroker As New TabletTripBroker
        Dim oTabletTrip As List(Of TabletTrip) = oTabletTripBroker.GetRecordsByDate()
        Dim TabletTrip As TabletTrip
        Dim newItem As ListViewItem
        Dim mySubItem_TripDate, mySubItem_Period, mySubItem_Area1Location, mySubItem_GuideName As ListViewItem.ListViewSubItem
        Dim myIndex As Integer
        Dim x As Integer

        UpdateTabletTripToolStripButton.Enabled = False
        ' The tab control stays disabled until a trip is selected in
        ' TabletListView_SelectedIndexChanged.
        Me.Tablet_Main_TabControl.Enabled = False
        TabletListView.Items.Clear()
        TabletCatchListView.Items.Clear()
        mySubItem_TripDate = Nothing
        mySubItem_Period = Nothing
        mySubItem_Area1Location = Nothing
        mySubItem_GuideName = Nothing
        For x = 0 To oTabletTrip.Count - 1
            TabletTrip = oTabletTrip(x)
            newItem = New ListViewItem(TabletTrip.LodgeName)
            ' When several trips match, myIndex ends on the last match; with no match it stays 0,
            ' so the first row is scrolled to.
            If LodgeName = TabletTrip.LodgeName Then
                newItem.Selected = True
                myIndex = x
            End If
            mySubItem_TripDate = New ListViewItem.ListViewSubItem
            mySubItem_TripDate.Text = TabletTrip.TripDate

            mySubItem_Area1Location = New ListViewItem.ListViewSubItem
            mySubItem_Area1Location.Text = TabletTrip.Area1
            mySubItem_Period = New ListViewItem.ListViewSubItem
            mySubItem_Period.Text = TabletTrip.Period
            ' Date and period come first; the guide cell is added only if its column exists, then
            ' the area cell, which keeps cells aligned with the columns whether or not the guide
            ' column was removed.
            newItem.SubItems.Add(mySubItem_TripDate)
            newItem.SubItems.Add(mySubItem_Period)
            If TabletListView.Columns.Contains(Me.ColumnHeaderTabletGuideName) = True Then
                mySubItem_GuideName = New ListViewItem.ListViewSubItem
                mySubItem_GuideName.Text = TabletTrip.GuideName
                newItem.SubItems.Add(mySubItem_GuideName)
            End If
            newItem.SubItems.Add(mySubItem_Area1Location)

            newItem.Tag = TabletTrip
            TabletListView.Items.Add(newItem)
        Next
        ' Scrolls to the last row first and then to the matched row; the guard avoids indexing an
        ' empty list.
        If oTabletTrip.Count > 0 Then
            TabletListView.Items(oTabletTrip.Count - 1).EnsureVisible()
            TabletListView.Items(myIndex).EnsureVisible()
        End If
        TabletTripsResize()
    End Sub

    ''' <summary>
    ''' Prepares the control for display: selects the second tab, sizes the lists, loads trips with
    ''' no lodge match and hooks the tab click handler.
    ''' </summary>
    Public Sub LoadTabletDataControl()
        Me.Tablet_Main_TabControl.SelectTab(1)
        TabletTripsResize()
        TabletCatchResize()
        TabletReleaseResize()
        LoadTabletTrips("")
        ' Removing the handler before adding it means repeated calls leave only one TabletTabClick
        ' attached.
        RemoveHandler Tablet_Main_TabControl.Click, AddressOf TabletTabClick
        AddHandler Tablet_Main_TabControl.Click, AddressOf TabletTabClick
        ' The upper-cased literal sets DataPanel to "TABLET".
        DataPanel = "Tablet".ToUpper
    End Sub

    ''' <summary>
    ''' Applies the current catch mode to the guide column, reloads the trips and restores the
    ''' previous selections by position.
    ''' </summary>
    Public Sub Reload()
        If CatchBy = "By Lodge" Or CatchBy = "By Guide" Then
            TabletListView.Columns.Remove(Me.ColumnHeaderTabletGuideName)
        Else
            If TabletListView.Columns.Contains(Me.ColumnHeaderTabletGuideName) = False Then
                ' The guide column is inserted just before the location column, matching the cell
                ' order built in LoadTabletTrips.
                TabletListView.Columns.Insert(TabletListView.Columns.IndexOf(Me.ColumnHeaderLocation), Me.ColumnHeaderTabletGuideName)
            End If
        End If
        LoadTabletTrips("")
        ' Each restore checks the stored index is set and still within the row count, since rows
        ' may have been removed since it was recorded.
        If TabletTripIndex <> -1 And TabletTripIndex < TabletListView.Items.Count Then
            ' Selecting the trip row raises its selection handler, which refills the child lists;
            ' the catch, release and bio data restores below depend on that happening first.
            TabletListView.Items(TabletTripIndex).Selected = True
            TabletListView.Items(TabletTripIndex).Focused = True
            TabletListView.Select()
        End If
        If TabletCatchIndex <> -1 And TabletCatchIndex < TabletCatchListView.Items.Count Then
            TabletCatchListView.Items(TabletCatchIndex).Selected = True
            TabletCatchListView.Items(TabletCatchIndex).Focused = True
            TabletCatchListView.Select()
        End If
        If TabletReleaseIndex <> -1 And TabletReleaseIndex < TabletReleaseListView.Items.Count Then
            TabletReleaseListView.Items(TabletReleaseIndex).Selected = True
            TabletReleaseListView.Items(TabletReleaseIndex).Focused = True
            TabletReleaseListView.Select()
        End If
        If TabletBioDataIndex <> -1 And TabletBioDataIndex < BioDataListview.Items.Count Then
            BioDataListview.Items(TabletBioDataIndex).Selected = True
            BioDataListview.Items(TabletBioDataIndex).Focused = True
            BioDataListview.Select()
        End If

    End Sub

    ''' <summary>
    ''' Column widths depend on the list's current width, so the catch or release list is resized
    ''' when its tab is chosen; tabs are told apart by their caption text.
    ''' </summary>
    Private Sub TabletTabClick(ByVal sender As Object, ByVal e As EventArgs)
        If Tablet_Main_TabControl.SelectedTab.Text = "Catch Data" Then
            TabletCatchResize()
        ElseIf Tablet_Main_TabControl.SelectedTab.Text = "Release Data" Then
            TabletReleaseResize()
        End If
    End Sub


    ''' <summary>
    ''' Asks for confirmation, then deletes the selected trip by TripID and removes its row only
    ''' when the broker returns True.
    ''' </summary>
    Private Sub DeleteTripToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteTripToolStripButton.Click
        DecisionForm.Message = "Are you sure you want to delete the selected trip?"
        DecisionForm.Details = ""
        DecisionForm.Icon = SystemIcons.Question
        DecisionForm.Text = ""

        If DecisionForm.ShowDialog(Me) = DialogResult.Yes Then
            Dim TabletTripBroker As New TabletTripBroker
            If TabletTripBroker.DeleteRecord(CType(TabletListView.SelectedItems(0).Tag, TabletTrip).TripID) = True Then
                TabletListView.Items.Remove((TabletListView.SelectedItems(0)))
            Else
                ' On failure the user is told that all catches of the trip must be deleted first.
                MessageForm.Message = "There was an error deleting the trip." & vbNewLine & "You must delete all the catches for the trip before deleting the trip."
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.Text = ""
                MessageForm.ShowDialog(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected catch by FishID after confirmation; the row stays in the list if the
    ''' broker reports failure.
    ''' </summary>
    Private Sub DeleteTableCatchToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteTableCatchToolStripButton.Click
        DecisionForm.Message = "Are you sure you want to delete the selected catch?"
        DecisionForm.Details = ""
        DecisionForm.Icon = SystemIcons.Question
        DecisionForm.Text = ""

        If DecisionForm.ShowDialog(Me) = DialogResult.Yes Then
            Dim TabletFishBroker As New TabletFishBroker
            If TabletFishBroker.DeleteRecord(CType(TabletCatchListView.SelectedItems(0).Tag, TabletFish).FishID) = True Then
                TabletCatchListView.Items.Remove((TabletCatchListView.SelectedItems(0)))
            Else
                MessageForm.Message = "There was an error deleting the information from the database."
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.Text = ""
                MessageForm.ShowDialog(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected release by ReleaseID after confirmation, removing the row only on
    ''' success.
    ''' </summary>
    Private Sub DeleteTableReleaseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteTableReleaseButton.Click
        DecisionForm.Message = "Are you sure you want to delete the selected release?"
        DecisionForm.Details = ""
        DecisionForm.Icon = SystemIcons.Question
        DecisionForm.Text = ""

        If DecisionForm.ShowDialog(Me) = DialogResult.Yes Then
            Dim TabletReleaseBroker As New TabletReleaseBroker
            If TabletReleaseBroker.DeleteRecord(CType(TabletReleaseListView.SelectedItems(0).Tag, TabletRelease).ReleaseID) = True Then
                TabletReleaseListView.Items.Remove((TabletReleaseListView.SelectedItems(0)))
            Else
                MessageForm.Message = "There was an error deleting the information from the database."
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.Text = ""
                MessageForm.ShowDialog(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected bio data record by BioDataID after confirmation, removing the row only
    ''' on success.
    ''' </summary>
    Private Sub DeleteBioDataToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteBioDataToolStripButton.Click
        DecisionForm.Message = "Are you sure you want to delete the selected Bio Data?"
        DecisionForm.Details = ""
        DecisionForm.Icon = SystemIcons.Question
        DecisionForm.Text = ""

        If DecisionForm.ShowDialog(Me) = DialogResult.Yes Then
            Dim TabletBioDataBroker As New TabletBioDataBroker
            If TabletBioDataBroker.DeleteRecord(CType(BioDataListview.SelectedItems(0).Tag, TabletBioData).BioDataID) = True Then
                BioDataListview.Items.Remove((BioDataListview.SelectedItems(0)))
            Else
                MessageForm.Message = "There was an error deleting the information from the database."
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.Text = ""
                MessageForm.ShowDialog(Me)
            End If

        End If
    End Sub


End Class
