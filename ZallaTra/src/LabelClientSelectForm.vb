''' <summary>
''' Lets the user pick clients or rooms, review their kept catch and print cooler labels for them.
''' Choosing a trip in the combo box refills the client list. Selecting a client fills the catch
''' list with checked rows. The print button groups the checked catch by species and passes it to
''' LabelManager once for each selected client. Globals.CatchBy switches the column headers, the
''' queries and the label call between "By Room" and "By Client". After a successful print, the
''' printed catch rows are removed and the rest are checked again.
''' </summary>
Public Class LabelClientSelectForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Room rows put the room number in the first column and the occupants in the third, so the
        ' headers are renamed and the two column widths are swapped to fit.
        If Globals.CatchBy = "By Room" Then
            ClientNameColumn.Text = "Room #"
            TagNumberColumn.Text = "Occupants"
            Dim widthHolder As Integer = ClientNameColumn.Width
            ClientNameColumn.Width = TagNumberColumn.Width
            TagNumberColumn.Width = widthHolder
        End If

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' Setting SelectedIndex to 0 inside PopulateTripCB raises SelectedIndexChanged, and that
    ''' handler loads the client list for all trips.
    ''' </summary>
    Private Sub LabelClientSelectForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateTripCB()
    End Sub


    ''' <summary>
    ''' An empty TripName means all trips, which gives four query cases: client or room mode, each
    ''' with or without a trip filter.
    ''' </summary>
    Private Sub PopulateClientListView(ByVal TripName As String)
        Dim clientBkr As New ClientBroker()
        Dim clientCol As System.Collections.Generic.List(Of Client) = Nothing
        'At the moment there is no by trip label, there is a by room label
        If Globals.CatchBy = "By Client" And TripName = "" Then
            clientCol = clientBkr.GetRecordsWithFish()
        ElseIf Globals.CatchBy = "By Client" Then
            clientCol = clientBkr.GetRecordsByTripWithFish(TripName)
        Else
            If TripName = "" Then
                clientCol = clientBkr.GetRoomsWithFish()
            Else
                clientCol = clientBkr.GetRoomsWithFish(TripName)
            End If
        End If



        ClientListView.Items.Clear()
        Dim lvi As System.Windows.Forms.ListViewItem = Nothing
        ' Each row keeps its Client in Tag. Selection and printing read the client back from Tag,
        ' not from the displayed text.
        For Each client As Client In clientCol
            If Globals.CatchBy = "By Room" Then
                Dim row() As String = {client.TagNumber, client.StartDate.ToLongDateString(), client.FirstName}
                lvi = New System.Windows.Forms.ListViewItem(row)
                lvi.Tag = client
                ClientListView.Items.Add(lvi)
            Else
                Dim row() As String = {client.ToString(), client.StartDate.ToLongDateString(), client.TagNumber}
                lvi = New System.Windows.Forms.ListViewItem(row)
                lvi.Tag = client
                ClientListView.Items.Add(lvi)
            End If


        Next
    End Sub


    ''' <summary>
    ''' OK is combined with And rather than AndAlso, so every selected label is still attempted
    ''' after a failure, but a single failure reports the whole run as failed. GetTabletFish is
    ''' called for each selected item, so every label receives the same checked catch.
    ''' </summary>
    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        'Print a label for each selected client
        Dim lblMgr As New LabelManager()
        Dim OK As Boolean = True
        For Each item As ListViewItem In ClientListView.SelectedItems
            If Globals.CatchBy = "By Room" Then
                OK = OK And lblMgr.PrintCoolerRoomLabel(CType(item.Tag, Client).TagNumber, GetTabletFish())

            Else
                OK = OK And lblMgr.PrintCoolerLabel(CType(item.Tag, Client).ClientID, GetTabletFish())
            End If

        Next


        If OK Then
            Globals.MessageForm.Message = "The label(s) were printed successfully."
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = System.Drawing.SystemIcons.Information
            Globals.MessageForm.ShowDialog(Me)

            ' The loop runs backwards because Remove shifts later indices. With rows A checked and
            ' B unchecked, A is removed and B becomes checked, so the next print covers what is
            ' left.
            For i As Integer = CatchListview.Items.Count - 1 To 0 Step -1
                If CatchListview.Items(i).Checked Then
                    CatchListview.Items(i).Remove()
                Else
                    CatchListview.Items(i).Checked = True
                End If
            Next

        Else
            Globals.MessageForm.Message = "There was an error printing the labels."
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = System.Drawing.SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)
        End If

    End Sub

    Private Sub PopulateTripCB()
        Dim mgr As New ClientBroker()
        ' Index 0 is a placeholder for all trips, and the real trip names follow it.
        Dim tripnames As System.Collections.Generic.List(Of String) = mgr.GetTripNames(-1)
        TripNameComboBox.Items.Clear()

        TripNameComboBox.Items.Add("-- All Trips --")
        TripNameComboBox.Items.AddRange(tripnames.ToArray())
        TripNameComboBox.SelectedIndex = 0
    End Sub

    Private Sub TripNameComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TripNameComboBox.SelectedIndexChanged
        If TripNameComboBox.SelectedItem IsNot Nothing Then
            ' The placeholder at index 0 maps to an empty trip name, which PopulateClientListView
            ' treats as no trip filter.
            If TripNameComboBox.SelectedIndex = 0 Then
                PopulateClientListView("")
            Else
                PopulateClientListView(TripNameComboBox.Text)
            End If

        End If
    End Sub


    Private Sub ClientListView_DoubleClick(sender As Object, e As System.EventArgs) Handles ClientListView.DoubleClick
        ' Double-clicking reuses the print handler and passes Nothing as the sender, which that
        ' handler never reads.
        PrintToolStripButton_Click(Nothing, System.EventArgs.Empty)
    End Sub

    Private Sub ClientListView_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ClientListView.SelectedIndexChanged
        ' Printing is enabled only while something is selected. The catch list shows only the
        ' first selected row's fish.
        If ClientListView.SelectedItems.Count > 0 Then

            PrintToolStripButton.Enabled = True
            PopulateCatchListView(CType(ClientListView.SelectedItems(0).Tag, Client))
        Else
            PrintToolStripButton.Enabled = False
        End If
    End Sub

    Private Sub PopulateCatchListView(ByVal Client As Client)
        Dim fishMgr As New TabletFishBroker()
        Dim fishCol As System.Collections.Generic.List(Of TabletFish) = Nothing
        ' In room mode, fish are found by the row's start date, end date and room number instead
        ' of by client ID.
        If Globals.CatchBy = "By Room" Then
            fishCol = fishMgr.GetRecordsByRoom(Client.StartDate, Client.EndDate, Client.TagNumber)
        Else
            fishCol = fishMgr.GetRecordsByClientID(Client.ClientID)
        End If

        CatchListview.Items.Clear()
        Dim lvi As System.Windows.Forms.ListViewItem = Nothing
        Dim trip As TabletTrip = Nothing
        Dim mgr As New TabletTripBroker()
        Dim item As TabletFish = Nothing
        For Each fish As TabletFish In fishCol
            'If trip record doesn't exist for this fish, or the trip record is for a different trip than the record for this fish, 
            ' then get the trip record for this fish.
            If trip Is Nothing OrElse trip.TripID <> fish.TripID Then
                trip = mgr.GetRecord(fish.TripID)
            End If

            ' Only kept fish are listed. A fish not weighed as "Pieces" gets a single row, shown
            ' in "lbs" for "Pounds" and in "in" otherwise.
            If fish.WeighType <> "Pieces" And fish.Kept = True Then
                lvi = New System.Windows.Forms.ListViewItem(fish.SpeciesName)
                lvi.SubItems.Add(trip.TripDate.ToLongDateString())
                If fish.WeighType = "Pounds" Then
                    lvi.SubItems.Add(fish.Weight & " lbs")
                Else
                    lvi.SubItems.Add(fish.Weight & " in")
                End If
                lvi.Tag = fish
                lvi.Checked = True
                CatchListview.Items.Add(lvi)
            ElseIf fish.Kept = True Then
                ' For pieces, Weight holds a count, and each piece becomes its own copy with
                ' Weight 1. For example, Weight 3 runs i from 0 to 2 and adds three "1 pc" rows,
                ' while Weight 0 adds none.
                For i As Integer = 0 To Convert.ToInt32(fish.Weight - 1)
                    item = New TabletFish
                    item.FishID = fish.FishID
                    item.Kept = fish.Kept
                    item.LocationName = fish.LocationName
                    item.Marked = fish.Marked
                    item.SideA = fish.SideA
                    item.SideB = fish.SideB
                    item.SpeciesName = fish.SpeciesName
                    item.TripID = fish.TripID
                    item.Weight = 1
                    item.WeighType = fish.WeighType
                    lvi = New System.Windows.Forms.ListViewItem(fish.SpeciesName)
                    lvi.SubItems.Add(trip.TripDate.ToLongDateString())
                    lvi.SubItems.Add("1 pc")
                    lvi.Tag = item
                    lvi.Checked = True
                    CatchListview.Items.Add(lvi)
                Next
            End If


        Next

    End Sub

    ''' <summary>
    ''' Merges consecutive checked rows of the same species into one TabletFish whose Weight is the
    ''' number of rows and whose FishID comes from the first row of the run. Checked Trout, Trout,
    ''' Bass, Trout gives Trout 2, Bass 1, Trout 1. Weight counts rows, so a 5 lb row adds only 1.
    ''' </summary>
    Private Function GetTabletFish() As System.Collections.Generic.List(Of TabletFish)

        Dim item As TabletFish = Nothing
        Dim list As New List(Of TabletFish)
        For Each lvi As ListViewItem In CatchListview.Items
            If lvi.Checked Then
                If item Is Nothing OrElse item.SpeciesName <> CType(lvi.Tag, TabletFish).SpeciesName Then

                    If item IsNot Nothing Then
                        list.Add(item)
                    End If
                    item = New TabletFish
                    item.SpeciesName = CType(lvi.Tag, TabletFish).SpeciesName
                    item.Weight = 1
                    item.FishID = CType(lvi.Tag, TabletFish).FishID
                Else
                    item.Weight += 1
                End If
            End If

        Next
        ' The last group is never added inside the loop, so it is added here. If no rows are
        ' checked, the list is returned empty.
        If item IsNot Nothing Then
            list.Add(item)
        End If


        Return list
    End Function
End Class
