' Shows a sortable list of logged catch and release records for the dockside screen, filtered by
' trip, client tag, room, guide, trip date and location according to the global CatchBy mode. The
' constructor hides and rearranges the filter controls for that mode. Load fills each filter
' combobox with a blank first entry followed by its data. Each filter change then calls
' PopulateCatchListView, which queries the fish and release brokers and rebuilds the list. Each
' row keeps its TabletFish or TabletRelease record in Tag, which the edit and delete handlers read
' back. When the main form holds a current tablet trip, the current-trip checkbox limits results
' to that trip and rearranges the layout to show the total number of fishers.
Imports System.Windows.Forms.Control

Public Class DocksideReviewControl

    ''' <summary>
    ''' Owning main form. Its m_TabletTrip supplies the current trip for filtering, and it performs
    ''' navigation to the splash screen and to the edit control.
    ''' </summary>
    Private m_Mainform As DocksideMainform = Nothing
    ''' <summary>
    ''' Comparer that the constructor installs as the list view's item sorter. The column-click
    ''' handler changes its column and order and then re-sorts.
    ''' </summary>
    Private ColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' Set once the current-trip checkbox has been checked. The unchecked branch moves the location
    ''' and next controls back only when this is True, and nothing sets it back to False.
    ''' </summary>
    Private PreviousChecked As Boolean = False


    ''' <summary>
    ''' Stores the sorter and main form, then adapts the filter row to CatchBy. By Guide swaps the
    ''' trip-name and tag controls for the guide picker and moves the date into the tag slot. By
    ''' Lodge hides those and the guide picker, moves the date into the trip-name slot and drops the
    ''' first list column. By Room relabels the tag column and swaps the tag picker for the room
    ''' picker. Any other value keeps the designer layout.
    ''' </summary>
    Public Sub New(ByVal DocksideMainform As DocksideMainform)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.ColumnSorter = New ListViewColumnSorter()

        ' Add any initialization after the InitializeComponent() call.
        Me.CatchListview.ListViewItemSorter = Me.ColumnSorter
        Me.m_Mainform = DocksideMainform

        If CatchBy = "By Guide" Then

            TripNameLabel.Visible = False
            TripNameCombobox.Visible = False
            TagNumberCombobox.Visible = False
            TagNumberLabel.Visible = False
            NextClientButton.Visible = False

            GuideNameLabel.Visible = True
            GuideNameCombobox.Visible = True
            ' Moving the date label and button into the hidden tag controls' places closes the gap
            ' those controls leave.
            TripDateLabel.Location = TagNumberLabel.Location
            TripDateButton.Location = TagNumberCombobox.Location

        ElseIf CatchBy = "By Lodge" Then

            TripNameLabel.Visible = False
            TripNameCombobox.Visible = False
            TagNumberCombobox.Visible = False
            TagNumberLabel.Visible = False
            NextClientButton.Visible = False


            GuideNameLabel.Visible = False
            GuideNameCombobox.Visible = False
            TripDateButton.Location = TripNameCombobox.Location
            TripDateLabel.Location = TripNameLabel.Location
            ' Lodge rows carry no guide, room or tag subitem in PopulateCatchListView, so one
            ' column is removed here to match.
            Me.CatchListview.Columns.RemoveAt(0)
        ElseIf CatchBy = "By Room" Then
            TagNumberColumn.Text = "Room #"
            TagNumberLabel.Visible = False
            TagNumberCombobox.Visible = False
            RoomNumberLabel.Visible = True
            RoomNumberCombobox.Visible = True
            ' In this mode the same button steps through rooms instead of client tags, as
            ' NextClientButton_Click shows.
            NextClientButton.Text = "Next Room"
        End If

        ' The location picker sits 25 pixels right of wherever the date button ended up for this
        ' mode, with its label 2 pixels to its left. ShowCurrentTripCheckBox_CheckedChanged
        ' restores this same position when the box is unchecked.
        Me.LocationCombobox.Location = New Point(Me.TripDateButton.Location.X + Me.TripDateButton.Width + 25, Me.LocationCombobox.Location.Y)
        Me.LocationLabel.Location = New Point(Me.LocationCombobox.Location.X - 2, Me.LocationLabel.Location.Y)
        Me.ShowCurrentTripCBPanel.Location = New Point(Me.ShowCurrentTripCBPanel.Location.X, Me.ShowCurrentTripCBPanel.Location.Y)

    End Sub


    ''' <summary>
    ''' Fills the filter comboboxes while their change handlers are detached. Each Populate method
    ''' ends by setting SelectedIndex to 0, which would otherwise start a list query while the other
    ''' pickers are still empty or unselected. The handlers are reattached only once every picker
    ''' holds its selected blank first entry.
    ''' </summary>
    Private Sub DocksideReviewControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        RemoveHandler LocationCombobox.SelectedIndexChanged, AddressOf LocationCombobox_SelectedIndexChanged
        RemoveHandler RoomNumberCombobox.SelectedIndexChanged, AddressOf RoomNumberCombobox_SelectedIndexChanged
        RemoveHandler TagNumberCombobox.SelectedIndexChanged, AddressOf TagNumberCombobox_SelectedIndexChanged
        RemoveHandler GuideNameCombobox.SelectedIndexChanged, AddressOf GuideNameCombobox_SelectedIndexChanged
        RemoveHandler TripNameCombobox.SelectedIndexChanged, AddressOf TripNameCombobox_SelectedIndexChanged

        'Populate location combobox
        PopulateLocationCB()
        ' Date.MinValue means no date here, and it is the only value for which PopulateClientCB
        ' loads clients.
        PopulateRoomCB(Date.MinValue)

        'Populate the tag number combobox with data
        PopulateClientCB(Date.MinValue)

        'Populate the guide name combobox with data
        PopulateGuideCB()

        'Set Trip date button, trip name and populate combobox
        TripDateButton.Text = ""
        PopulateTripNameCB()

        AddHandler TripNameCombobox.SelectedIndexChanged, AddressOf TripNameCombobox_SelectedIndexChanged
        AddHandler GuideNameCombobox.SelectedIndexChanged, AddressOf GuideNameCombobox_SelectedIndexChanged
        AddHandler TagNumberCombobox.SelectedIndexChanged, AddressOf TagNumberCombobox_SelectedIndexChanged
        AddHandler RoomNumberCombobox.SelectedIndexChanged, AddressOf RoomNumberCombobox_SelectedIndexChanged
        AddHandler LocationCombobox.SelectedIndexChanged, AddressOf LocationCombobox_SelectedIndexChanged

        'Populate Catch Listview with catch. If current trip has started then show only the 
        'catch for current trip and make check box visible.
        If Me.m_Mainform.m_TabletTrip IsNot Nothing Then
            ' Setting Checked raises CheckedChanged when the value actually changes, and that
            ' handler fills the list for the current trip. This branch does not call
            ' PopulateCatchListView itself.
            Me.ShowCurrentTripCheckBox.Visible = True
            Me.ShowCurrentTripCheckBox.Checked = True

            'set total number of fishers
            PopulateTotalFishers(Me.m_Mainform.m_TabletTrip.TripID)

        Else 'make check box invisible and unchecked and populate
            Me.ShowCurrentTripCheckBox.Visible = False
            Me.ShowCurrentTripCheckBox.Checked = False
            ' With no current trip the checkbox is hidden and the list is filled directly, with
            ' every filter at its empty value: NullInt for both IDs, Date.MinValue for the date
            ' and empty strings for the rest.
            PopulateCatchListView(NullInt, NullInt, Date.MinValue, "", "", "", "", "")
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds the whole list from two broker queries chosen by CatchBy, with logged fish first
    ''' and releases appended after them. Each row's main text is the trip date, looked up per
    ''' record through TabletTripBroker. It is followed by a mode column (guide, room or client tag;
    ''' none for By Lodge), species with its mark, amount with unit, location, and Kept or Released.
    ''' Period goes straight to the brokers, and every caller in this control passes an empty string
    ''' for it.
    ''' </summary>
    Private Sub PopulateCatchListView(ByVal TripID As Integer, ByVal ClientID As Integer, ByVal TripDate As Date, ByVal Period As String, _
                                      ByVal TripName As String, ByVal GuideName As String, ByVal RoomNumber As String, ByVal Location As String)

        'Get all the tablet catch records for given tablet/client and debrief
        Dim TabletFishBrokerObject As New TabletFishBroker()
        Dim CatchReviewRecords As List(Of TabletFish) = Nothing

        ' By Client and any unrecognised mode fall to the Else branch, which is the only query
        ' that uses ClientID and TripName.
        If ZallaTra.CatchBy = "By Guide" Then
            CatchReviewRecords = TabletFishBrokerObject.GetCatchReviewRecordsByGuide(TripID, TripDate, Period, GuideName, Location)
            ' Guide and Lodge rename the mode column header on every call. By Room keeps the "Room
            ' #" header set in the constructor.
            Me.TagNumberColumn.Text = "Guide Name"
        ElseIf ZallaTra.CatchBy = "By Lodge" Then
            CatchReviewRecords = TabletFishBrokerObject.GetCatchReviewRecordsByLodge(TripID, TripDate, Period, Location)
            Me.TagNumberColumn.Text = "Trip Date"
        ElseIf ZallaTra.CatchBy = "By Room" Then
            CatchReviewRecords = TabletFishBrokerObject.GetCatchReviewRecordsByRoom(TripID, TripDate, Period, RoomNumber, Location)
        Else
            CatchReviewRecords = TabletFishBrokerObject.GetCatchReviewRecords(TripID, ClientID, TripDate, Period, TripName, Location)
        End If

        Me.CatchListview.Items.Clear()
        Dim TabletCatchListViewItem As ListViewItem = Nothing
        Dim ClientBrokerObject As New ClientBroker
        ' Cached client shared by both loops. It is fetched again only when a record's ClientID
        ' differs from the previous one, so a run of records from the same client costs one
        ' lookup.
        Dim ClientObject As Client = Nothing


        Dim TabletReleaseBrokerObject As TabletReleaseBroker
        Dim CatchReleaseReviewRecords As List(Of TabletRelease)

        Dim TabletTripBrokerObject As New TabletTripBroker()
        Dim TabletTripObject As TabletTrip = Nothing

        ' The array's upper bound is Count - 1, so zero records gives a bound of -1, which is an
        ' empty array, and AddRange then adds nothing. The rows are filled in order and added to
        ' the list in one call.
        Dim CatchListViewItems(CatchReviewRecords.Count - 1) As ListViewItem
        Dim itemnum As Integer = 0

        For Each TabletFishObject As TabletFish In CatchReviewRecords

            ' One trip lookup per fish record supplies the date shown as the row's main text.
            TabletTripObject = TabletTripBrokerObject.GetRecord(TabletFishObject.TripID)

            TabletCatchListViewItem = New ListViewItem(CStr(TabletTripObject.TripDate))

            'add Guide Name or Tag Number
            If ZallaTra.CatchBy = "By Guide" Then
                ' A guide name on the fish record wins, and the trip's guide is used only when the
                ' fish record's guide name is empty.
                If TabletFishObject.GuideName = "" Then
                    TabletCatchListViewItem.SubItems.Add(TabletTripObject.GuideName)
                Else
                    TabletCatchListViewItem.SubItems.Add(TabletFishObject.GuideName)
                End If

            ElseIf ZallaTra.CatchBy = "By Room" Then
                TabletCatchListViewItem.SubItems.Add(TabletFishObject.RoomNumber)
            ElseIf ZallaTra.CatchBy = "By Client" Then
                If ClientObject Is Nothing OrElse ClientObject.ClientID <> TabletFishObject.ClientID Then
                    ClientObject = ClientBrokerObject.GetRecord(TabletFishObject.ClientID)
                End If
                TabletCatchListViewItem.SubItems.Add(ClientObject.TagNumber)
            End If

            'add species and markes combinations
            TabletCatchListViewItem.SubItems.Add(TabletFishObject.SpeciesName & " " & TabletFishObject.Marked)

            'add pieces/pounds
            If TabletFishObject.WeighType.ToUpper = "POUNDS" Then
                ' ToUpper makes the unit match case-insensitive. Any WeighType other than the
                ' three measures, including an empty one, is treated as a count, converted to a
                ' whole number by Convert.ToInt32 and shown with " pcs".
                TabletCatchListViewItem.SubItems.Add(TabletFishObject.Weight & " lbs")
            ElseIf TabletFishObject.WeighType.ToUpper = "INCHES" Then
                TabletCatchListViewItem.SubItems.Add(TabletFishObject.Weight & " in")
            ElseIf TabletFishObject.WeighType.ToUpper = "CENTIMETERS" Then
                TabletCatchListViewItem.SubItems.Add(TabletFishObject.Weight & " cm")
            Else
                TabletCatchListViewItem.SubItems.Add(Convert.ToInt32(TabletFishObject.Weight) & " pcs")
            End If
            'add location, kept or rel, and tag
            TabletCatchListViewItem.SubItems.Add(TabletFishObject.LocationName)
            ' Fish rows show Kept or Released from their flag. Release rows below are always
            ' labelled Released.
            If TabletFishObject.Kept = True Then
                TabletCatchListViewItem.SubItems.Add("Kept")
            Else
                TabletCatchListViewItem.SubItems.Add("Released")
            End If
            ' Tag carries the source record. EditButton_Click switches on its runtime type, and
            ' DeleteButton_Click hands the selected rows holding it to the broker.
            TabletCatchListViewItem.Tag = TabletFishObject

            CatchListViewItems(itemnum) = TabletCatchListViewItem
            itemnum = itemnum + 1
        Next

        ' All fish rows go into the list as one batch before any release row is built.
        Me.CatchListview.Items.AddRange(CatchListViewItems)

        'Get all the tablet releases for given tablet/client and period
        TabletReleaseBrokerObject = New TabletReleaseBroker()
        CatchReleaseReviewRecords = Nothing

        ' Same mode switch as the fish query, but the release broker's guide query takes GuideName
        ' before TripDate, the reverse of the fish broker's order.
        If ZallaTra.CatchBy = "By Guide" Then
            CatchReleaseReviewRecords = TabletReleaseBrokerObject.GetCatchReviewRecordsByGuide(TripID, GuideName, TripDate, Period, Location)
        ElseIf ZallaTra.CatchBy = "By Lodge" Then
            CatchReleaseReviewRecords = TabletReleaseBrokerObject.GetCatchReviewRecordsByLodge(TripID, TripDate, Period, Location)
        ElseIf ZallaTra.CatchBy = "By Room" Then
            CatchReleaseReviewRecords = TabletReleaseBrokerObject.GetCatchReviewRecordsByRoom(TripID, TripDate, Period, RoomNumber, Location)
        Else
            ' The client query here takes the trip name straight from TripNameCombobox.Text, not
            ' from the TripName parameter.
            CatchReleaseReviewRecords = TabletReleaseBrokerObject.GetCatchReviewRecords(TripID, ClientID, TripDate, Period, Me.TripNameCombobox.Text, Location)
        End If
        Dim ReleaseListViewItems(CatchReleaseReviewRecords.Count - 1) As ListViewItem
        Dim releaseItemNum As Integer = 0

        'Add each release to the listview
        For Each TabletReleaseObject As TabletRelease In CatchReleaseReviewRecords


            ' Each release also costs one trip lookup for its date.
            TabletTripObject = TabletTripBrokerObject.GetRecord(TabletReleaseObject.TripID)

            TabletCatchListViewItem = New ListViewItem(CStr(TabletTripObject.TripDate))

            'add Guide Name or Tag Number
            If ZallaTra.CatchBy = "By Guide" Then

                If TabletTripObject Is Nothing OrElse TabletReleaseObject.TripID <> TabletTripObject.TripID Then
                    TabletTripObject = TabletTripBrokerObject.GetRecord(TabletReleaseObject.TripID)
                End If

                ' For releases the trip's guide wins, and the release's own guide name is only the
                ' fallback, which is the opposite precedence to fish rows.
                If TabletTripObject.GuideName = "" Then
                    TabletCatchListViewItem.SubItems.Add(TabletReleaseObject.GuideName)
                Else
                    TabletCatchListViewItem.SubItems.Add(TabletTripObject.GuideName)
                End If

            ElseIf ZallaTra.CatchBy = "By Room" Then
                TabletCatchListViewItem.SubItems.Add(TabletReleaseObject.RoomNumber)
            ElseIf ZallaTra.CatchBy = "By Client" Then
                If ClientObject Is Nothing OrElse ClientObject.ClientID <> TabletReleaseObject.ClientID Then
                    ClientObject = ClientBrokerObject.GetRecord(TabletReleaseObject.ClientID)
                End If
                TabletCatchListViewItem.SubItems.Add(ClientObject.TagNumber)
            End If

            'add species and markes combinations
            TabletCatchListViewItem.SubItems.Add(TabletReleaseObject.SpeciesName & " " & TabletReleaseObject.Marked)

            'add pieces/pounds
            TabletCatchListViewItem.SubItems.Add(TabletReleaseObject.Quantity & " pcs")

            'add location, released, and tag
            TabletCatchListViewItem.SubItems.Add(TabletReleaseObject.LocationName)
            ' Release rows have no kept flag, so they are always Released, and their amount is the
            ' Quantity count shown in pieces.
            TabletCatchListViewItem.SubItems.Add("Released")

            ' Tag holds the TabletRelease so the edit handler can tell it apart from a fish row.
            TabletCatchListViewItem.Tag = TabletReleaseObject

            ReleaseListViewItems(releaseItemNum) = TabletCatchListViewItem
            releaseItemNum = releaseItemNum + 1
        Next

        ' Releases are appended after all fish rows in one batch.
        Me.CatchListview.Items.AddRange(ReleaseListViewItems)
    End Sub


    ''' <summary>
    ''' Fills the tag picker with a blank Client, which is selected, followed by the tablet clients.
    ''' Clients are fetched only when TripDate is Date.MinValue, which is the only value this
    ''' control passes.
    ''' </summary>
    Private Sub PopulateClientCB(ByVal TripDate As Date)

        'Get all the tablet rec. clients from db
        Dim ClientBrokerObject As New ClientBroker()
        Dim TabletClients As List(Of Client) = Nothing

        If TripDate = Date.MinValue Then
            TabletClients = ClientBrokerObject.GetTabletClients(True)
        End If

        'Populate the tag number combobox with those clients
        Me.TagNumberCombobox.Items.Clear()
        ' DisplayMember makes the combobox show each Client's TagNumber, while SelectedItem stays
        ' the Client object that the handlers cast back.
        Me.TagNumberCombobox.DisplayMember = "TagNumber"

        ' The blank Client at index 0 is the no-client choice, and NextClientButton wraps back to
        ' it after the last client.
        Me.TagNumberCombobox.Items.Add(New Client())
        Me.TagNumberCombobox.Items.AddRange(TabletClients.ToArray())
        Me.TagNumberCombobox.SelectedIndex = 0

    End Sub


    ''' <summary>
    ''' Fills the room picker with the tablet room strings for the date. Load passes Date.MinValue.
    ''' </summary>
    Private Sub PopulateRoomCB(ByVal TripDate As Date)

        'Get all the rooms in tablet clients from db
        Dim ClientBrokerObject As New ClientBroker()
        Dim TabletRooms As List(Of String) = ClientBrokerObject.GetTabletRooms(TripDate, "")
        'Populate the room number combobox with those rooms
        Me.RoomNumberCombobox.Items.Clear()
        ' A blank entry is added only when the list has none, so there is at most one blank. When
        ' the list has none, the blank becomes index 0 and is the initial selection.
        If TabletRooms.Contains("") = False Then
            Me.RoomNumberCombobox.Items.Add("")
        End If

        Me.RoomNumberCombobox.Items.AddRange(TabletRooms.ToArray())
        Me.RoomNumberCombobox.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Fills the guide picker with a blank Guide, selected first, followed by all guides. Handlers
    ''' cast SelectedItem to Guide and read its GuideName.
    ''' </summary>
    Private Sub PopulateGuideCB()

        'Get all the guides from db
        Dim GuideBrokerObject As New GuideBroker
        Dim Guides As List(Of Guide) = GuideBrokerObject.GetRecords

        'Populate the guide name combobox with those guides
        Me.GuideNameCombobox.Items.Clear()

        Me.GuideNameCombobox.Items.Add(New Guide())
        Me.GuideNameCombobox.Items.AddRange(Guides.ToArray())
        Me.GuideNameCombobox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills the location picker with a blank Location, selected first, followed by the locations
    ''' assigned to "Tablet". Every refresh casts SelectedItem to Location and reads LocationName,
    ''' so this picker must hold only Location objects.
    ''' </summary>
    Private Sub PopulateLocationCB()

        'Get all the location from db from the tablet
        Dim LocationBrokerObject As New LocationBroker()
        Dim TabletLocations As List(Of Location) = LocationBrokerObject.GetAssignedRecords("Tablet")

        'Populate the tablet Location combobox
        Me.LocationCombobox.Items.Clear()

        Me.LocationCombobox.Items.Add(New Location())
        Me.LocationCombobox.Items.AddRange(TabletLocations.ToArray())
        Me.LocationCombobox.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Fills the trip-name picker with a blank entry, selected first, followed by the trip names
    ''' for the current calendar year from Now.Year. Handlers read the picker's Text.
    ''' </summary>
    Private Sub PopulateTripNameCB()
        Dim ClientBrokerObject As New ClientBroker()
        Dim TripNames As List(Of String) = ClientBrokerObject.GetTripNames(Now.Year)

        Me.TripNameCombobox.Items.Clear()
        Me.TripNameCombobox.Items.Add("")
        Me.TripNameCombobox.Items.AddRange(TripNames.ToArray)
        Me.TripNameCombobox.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Opens DateForm at the date held in the button's Tag, which must therefore convert with
    ''' CDate. On OK the chosen date is stored back in Tag, where every refresh reads it.
    ''' </summary>
    Private Sub TripDateButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TripDateButton.Click
        Dim DateFormObject As New DateForm(CDate(TripDateButton.Tag))
        If DateFormObject.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            TripDateButton.Tag = DateFormObject.SelectedDate
            ' MonthAbbr is indexed from zero, so day 5 of month 3 shows MonthAbbr(2) followed by "
            ' 5, " and the year.
            TripDateButton.Text = ZallaTra.MonthAbbr(DateFormObject.SelectedDate.Month - 1) & " " & DateFormObject.SelectedDate.Day & ", " & DateFormObject.SelectedDate.Year

            Dim theGuideName As String = ""
            If Me.GuideNameCombobox.SelectedItem IsNot Nothing Then
                theGuideName = DirectCast(Me.GuideNameCombobox.SelectedItem, Guide).GuideName
            End If

            'repopulate catch listview
            If Me.TagNumberCombobox.SelectedItem IsNot Nothing Then
                ' This refresh passes NullInt for the trip whatever the checkbox says, and the
                ' button is hidden while the box is checked. With no client selected it passes 0
                ' as ClientID, where the other handlers pass NullInt.
                PopulateCatchListView(NullInt, DirectCast(Me.TagNumberCombobox.SelectedItem, Client).ClientID, CDate(TripDateButton.Tag), "", Me.TripNameCombobox.Text, theGuideName, Me.RoomNumberCombobox.Text, DirectCast(Me.LocationCombobox.SelectedItem, Location).LocationName)
            Else
                PopulateCatchListView(NullInt, 0, CDate(TripDateButton.Tag), "", Me.TripNameCombobox.Text, theGuideName, Me.RoomNumberCombobox.Text, DirectCast(Me.LocationCombobox.SelectedItem, Location).LocationName)
            End If


        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list with the new location plus the current guide, client, room, trip name and
    ''' date. The trip ID is the main form's current trip only while the checkbox is checked.
    ''' </summary>
    Private Sub LocationCombobox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LocationCombobox.SelectedIndexChanged
        Dim theGuideName As String = ""
        If Me.GuideNameCombobox.SelectedItem IsNot Nothing Then
            theGuideName = DirectCast(Me.GuideNameCombobox.SelectedItem, Guide).GuideName
        End If

        Dim theClientID As Integer = NullInt
        If Me.TagNumberCombobox.SelectedItem IsNot Nothing Then
            theClientID = DirectCast(Me.TagNumberCombobox.SelectedItem, Client).ClientID
        End If

        If Me.LocationCombobox.SelectedItem IsNot Nothing Then
            If Me.m_Mainform.m_TabletTrip IsNot Nothing And Me.ShowCurrentTripCheckBox.Checked Then
                PopulateCatchListView(Me.m_Mainform.m_TabletTrip.TripID, theClientID, CDate(TripDateButton.Tag), "", Me.TripNameCombobox.Text, theGuideName, Me.RoomNumberCombobox.Text, DirectCast(Me.LocationCombobox.SelectedItem, Location).LocationName)
            Else
                PopulateCatchListView(NullInt, theClientID, CDate(TripDateButton.Tag), "", Me.TripNameCombobox.Text, theGuideName, Me.RoomNumberCombobox.Text, DirectCast(Me.LocationCombobox.SelectedItem, Location).LocationName)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Steps the room or tag picker to the next entry and wraps from the last entry to index 0, the
    ''' blank entry. Setting SelectedIndex raises that picker's SelectedIndexChanged, which
    ''' refreshes the list. With 5 entries and index 4 selected, 4 + 1 = 5 is not below 5, so it
    ''' wraps to 0.
    ''' </summary>
    Private Sub NextClientButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextClientButton.Click
        If CatchBy = "By Room" Then
            If Me.RoomNumberCombobox.Items.Count > 0 Then
                If (Me.RoomNumberCombobox.SelectedIndex + 1) < Me.RoomNumberCombobox.Items.Count Then
                    Me.RoomNumberCombobox.SelectedIndex = Me.RoomNumberCombobox.SelectedIndex + 1
                Else
                    Me.RoomNumberCombobox.SelectedIndex = 0
                End If
            End If

        Else
            If Me.TagNumberCombobox.Items.Count > 0 Then
                If (Me.TagNumberCombobox.SelectedIndex + 1) < Me.TagNumberCombobox.Items.Count Then
                    Me.TagNumberCombobox.SelectedIndex = Me.TagNumberCombobox.SelectedIndex + 1
                Else
                    Me.TagNumberCombobox.SelectedIndex = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaves the navigation away from this control to the main form.
    ''' </summary>
    Private Sub MainMenuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuButton.Click
        Me.m_Mainform.LoadSplashScreen()
    End Sub

    ''' <summary>
    ''' Also handles double-clicks on the list. Only the first selected row is opened. The exact
    ''' runtime type of its Tag decides which argument of LoadDocksideDailyTripControl gets the
    ''' record, and the other argument is Nothing.
    ''' </summary>
    Private Sub EditButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditButton.Click, CatchListview.DoubleClick

        'If one item is selected in the list view then
        '   determine whether its a TabletRelease or TabletFish
        '   Display the DocksideDailyTripControl with the selected data
        If Me.CatchListview.SelectedItems.Count >= 1 Then
            ' GetType with Is compares exact types, so a subclass of either record type would
            ' match neither branch and nothing would open.
            If Me.CatchListview.SelectedItems.Item(0).Tag.GetType Is GetType(TabletFish) Then
                Me.m_Mainform.LoadDocksideDailyTripControl(DirectCast(Me.CatchListview.SelectedItems.Item(0).Tag, TabletFish), Nothing)
            ElseIf Me.CatchListview.SelectedItems.Item(0).Tag.GetType Is GetType(TabletRelease) Then
                Me.m_Mainform.LoadDocksideDailyTripControl(Nothing, CType(Me.CatchListview.SelectedItems.Item(0).Tag, TabletRelease))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Refreshes for the newly selected client. It runs on user selection and on each
    ''' NextClientButton step, but not during Load, where its handler is detached.
    ''' </summary>
    Private Sub TagNumberCombobox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TagNumberCombobox.SelectedIndexChanged
        If Me.TagNumberCombobox.SelectedItem IsNot Nothing Then
            Dim theGuideName As String = ""
            If Me.GuideNameCombobox.SelectedItem IsNot Nothing Then
                theGuideName = DirectCast(Me.GuideNameCombobox.SelectedItem, Guide).GuideName
            End If

            If Me.m_Mainform.m_TabletTrip IsNot Nothing And Me.ShowCurrentTripCheckBox.Checked Then
                PopulateCatchListView(Me.m_Mainform.m_TabletTrip.TripID, DirectCast(Me.TagNumberCombobox.SelectedItem, Client).ClientID, CDate(TripDateButton.Tag), "", Me.TripNameCombobox.Text, theGuideName, Me.RoomNumberCombobox.Text, DirectCast(Me.LocationCombobox.SelectedItem, Location).LocationName)
            Else
                PopulateCatchListView(NullInt, DirectCast(Me.TagNumberCombobox.SelectedItem, Client).ClientID, CDate(TripDateButton.Tag), "", Me.TripNameCombobox.Text, theGuideName, Me.RoomNumberCombobox.Text, DirectCast(Me.LocationCombobox.SelectedItem, Location).LocationName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes for the selected room and passes NullInt as ClientID, so the tag picker takes no
    ''' part in room filtering.
    ''' </summary>
    Private Sub RoomNumberCombobox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RoomNumberCombobox.SelectedIndexChanged
        If Me.RoomNumberCombobox.SelectedItem IsNot Nothing Then
            Dim theGuideName As String = ""
            If Me.GuideNameCombobox.SelectedItem IsNot Nothing Then
                theGuideName = DirectCast(Me.GuideNameCombobox.SelectedItem, Guide).GuideName
            End If

            If Me.m_Mainform.m_TabletTrip IsNot Nothing And Me.ShowCurrentTripCheckBox.Checked Then
                PopulateCatchListView(Me.m_Mainform.m_TabletTrip.TripID, NullInt, CDate(TripDateButton.Tag), "", Me.TripNameCombobox.Text, theGuideName, Me.RoomNumberCombobox.Text, DirectCast(Me.LocationCombobox.SelectedItem, Location).LocationName)
            Else
                PopulateCatchListView(NullInt, NullInt, CDate(TripDateButton.Tag), "", Me.TripNameCombobox.Text, theGuideName, Me.RoomNumberCombobox.Text, DirectCast(Me.LocationCombobox.SelectedItem, Location).LocationName)
            End If
        End If
    End Sub
    ' Determine whether the column is the same as the last column clicked.
    Private Sub ListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles CatchListview.ColumnClick

        ' Determine if clicked column is already the column that is being sorted.
        If (e.Column = Me.ColumnSorter.SortColumn) Then
            ' Reverse the current sort direction for this column.
            If (Me.ColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending) Then
                Me.ColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
            Else
                Me.ColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            Me.ColumnSorter.SortColumn = e.Column
            ' Switching to another column resets to ascending whatever order the previous column
            ' had. Sort then reorders the rows through ColumnSorter because it is the list's
            ' ListViewItemSorter.
            Me.ColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.CatchListview.Sort()

    End Sub

    ''' <summary>
    ''' Asks for confirmation, hands every selected row to DeleteTabletFishAndRelease, and on
    ''' success removes those rows from the list without querying again. The message forms have
    ''' Message, Details and Icon set before each ShowDialog, so no text from an earlier use carries
    ''' over.
    ''' </summary>
    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        'Delete selected catch items from the database


        DecisionForm.Message = "Are you sure you want to delete the selected catch data?"
        DecisionForm.Details = ""
        DecisionForm.Icon = SystemIcons.Question

        'Show the user a message form asking them if they are sure 
        '   delete selected catch
        If DecisionForm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then

            Dim TripBroker As New TabletTripBroker()

            ' The broker receives the list view's SelectedItems collection itself. On a False
            ' result the list is left unchanged and an error message is shown.
            If TripBroker.DeleteTabletFishAndRelease(Me.CatchListview.SelectedItems) Then

                MessageForm.Message = "The catch data has been deleted successfully"
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Information

                'Show the user a success message to indicate success
                MessageForm.ShowDialog(Me)

                'Remove the items from the listview
                For index As Integer = Me.CatchListview.SelectedItems.Count - 1 To 0 Step -1
                    ' Walks the selection from its end and removes each row by its list index.
                    ' Removing a row also drops it from SelectedItems, so going backwards keeps
                    ' the remaining positions valid. With rows 2, 5 and 7 selected it removes 7,
                    ' then 5, then 2.
                    Me.CatchListview.Items.RemoveAt(Me.CatchListview.SelectedItems.Item(index).Index)
                Next


            Else

                MessageForm.Message = "There was an error deleting the catch data"
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error

                'Show the user an error message to indicate failure 
                MessageForm.ShowDialog(Me)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Edit is enabled only when exactly one row is selected, matching EditButton_Click opening a
    ''' single record. A double-click still reaches that handler whatever the button state.
    ''' </summary>
    Private Sub CatchListview_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CatchListview.SelectedIndexChanged

        If Me.CatchListview.SelectedItems.Count > 1 Then
            Me.EditButton.Enabled = False
        ElseIf Me.CatchListview.SelectedItems.Count > 0 Then
            Me.EditButton.Enabled = True
        Else
            Me.EditButton.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Selecting each row raises the list's selection events, so with more than one row the edit
    ''' button ends up disabled.
    ''' </summary>
    Private Sub SelectAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllButton.Click


        ' Select the available listview items in ListView

        For Each listItem As ListViewItem In Me.CatchListview.Items
            listItem.Selected = True
        Next listItem


    End Sub


    ''' <summary>
    ''' The trip ID is worked out once and shared by both calls. Without a selected client the
    ''' ClientID is NullInt.
    ''' </summary>
    Private Sub TripNameCombobox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TripNameCombobox.SelectedIndexChanged

        Dim theGuideName As String = ""
        If Me.GuideNameCombobox.SelectedItem IsNot Nothing Then
            theGuideName = DirectCast(Me.GuideNameCombobox.SelectedItem, Guide).GuideName
        End If

        Dim theTripID As Integer = NullInt
        If Me.m_Mainform.m_TabletTrip IsNot Nothing And Me.ShowCurrentTripCheckBox.Checked Then
            theTripID = Me.m_Mainform.m_TabletTrip.TripID
        End If

        If Me.TagNumberCombobox.SelectedItem IsNot Nothing Then
            PopulateCatchListView(theTripID, DirectCast(Me.TagNumberCombobox.SelectedItem, Client).ClientID, CDate(TripDateButton.Tag), "", Me.TripNameCombobox.Text, theGuideName, Me.RoomNumberCombobox.Text, DirectCast(Me.LocationCombobox.SelectedItem, Location).LocationName)
        Else
            PopulateCatchListView(theTripID, NullInt, CDate(TripDateButton.Tag), "", Me.TripNameCombobox.Text, theGuideName, Me.RoomNumberCombobox.Text, DirectCast(Me.LocationCombobox.SelectedItem, Location).LocationName)
        End If
    End Sub

    ''' <summary>
    ''' Requires the tag picker to have a selected Client, which PopulateClientCB ensures by
    ''' selecting its blank entry.
    ''' </summary>
    Private Sub GuideNameCombobox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuideNameCombobox.SelectedIndexChanged
        If Me.GuideNameCombobox.SelectedItem IsNot Nothing Then
            If Me.m_Mainform.m_TabletTrip IsNot Nothing And Me.ShowCurrentTripCheckBox.Checked Then
                PopulateCatchListView(Me.m_Mainform.m_TabletTrip.TripID, DirectCast(Me.TagNumberCombobox.SelectedItem, Client).ClientID, CDate(TripDateButton.Tag), "", Me.TripNameCombobox.Text, DirectCast(Me.GuideNameCombobox.SelectedItem, Guide).GuideName, Me.RoomNumberCombobox.Text, DirectCast(Me.LocationCombobox.SelectedItem, Location).LocationName)
            Else
                PopulateCatchListView(NullInt, DirectCast(Me.TagNumberCombobox.SelectedItem, Client).ClientID, CDate(TripDateButton.Tag), "", Me.TripNameCombobox.Text, DirectCast(Me.GuideNameCombobox.SelectedItem, Guide).GuideName, Me.RoomNumberCombobox.Text, DirectCast(Me.LocationCombobox.SelectedItem, Location).LocationName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gathers every filter, using empty defaults for unselected pickers. When the box is checked
    ''' it limits the list to the main form's current trip and swaps the date controls for the
    ''' fisher count; when unchecked it restores the date controls and lists across trips. The box
    ''' is shown only when the main form has a current trip, as Load sets, so currentTrip is
    ''' expected to be set whenever Checked is True.
    ''' </summary>
    Private Sub ShowCurrentTripCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowCurrentTripCheckBox.CheckedChanged


        Dim GuideName As String = ""
        If Me.GuideNameCombobox.SelectedItem IsNot Nothing Then
            GuideName = DirectCast(Me.GuideNameCombobox.SelectedItem, Guide).GuideName
        End If

        Dim TripName As String = ""
        If Me.TripNameCombobox.SelectedItem IsNot Nothing Then
            ' The trip and room pickers hold plain strings, so SelectedItem converts directly.
            TripName = CType(Me.TripNameCombobox.SelectedItem, String)
        End If

        Dim LocationName As String = ""
        If Me.LocationCombobox.SelectedItem IsNot Nothing Then
            LocationName = DirectCast(Me.LocationCombobox.SelectedItem, Location).LocationName
        End If

        Dim theClientID As Integer = NullInt
        If Me.TagNumberCombobox.SelectedItem IsNot Nothing Then
            theClientID = DirectCast(Me.TagNumberCombobox.SelectedItem, Client).ClientID
        End If

        Dim theRoom As String = ""
        If Me.RoomNumberCombobox.SelectedItem IsNot Nothing Then
            theRoom = CType(Me.RoomNumberCombobox.SelectedItem, String)
        End If

        ' The date stays in the filter even in current-trip mode, where the date button is hidden.
        Dim TripDate As Date = CDate(Me.TripDateButton.Tag)

        Dim currentTrip As TabletTrip = Me.m_Mainform.m_TabletTrip

        If Me.ShowCurrentTripCheckBox.Checked = True Then
            Me.TripDateButton.Visible = False
            Me.TripDateLabel.Visible = False
            Me.TotalNumFishersLabel.Visible = True
            Me.TotalNumFishersTextbox.Visible = True

            ' The location combobox slides up to 300 pixels left into the space of the hidden date
            ' button, stopping where its label reaches the left edge. For example, at x = 536 it
            ' moves to x = 236.
            Me.LocationCombobox.Location = New Point(Math.Max(Me.LocationCombobox.Location.X - 300, 2), Me.LocationCombobox.Location.Y)
            Me.LocationLabel.Location = New Point(Me.LocationCombobox.Location.X - 2, Me.LocationLabel.Location.Y)

            ' The next button follows 25 pixels right of the location picker's new position.
            Me.NextClientButton.Location = New Point(Me.LocationCombobox.Location.X + Me.LocationCombobox.Width + 25, Me.NextClientButton.Location.Y)

            PopulateCatchListView(currentTrip.TripID, theClientID, TripDate, "", TripName, GuideName, theRoom, LocationName)

            PreviousChecked = True

            ' The fisher count goes 25 pixels after the next button when it is shown, and after
            ' the location picker when it is not, as in By Guide and By Lodge.
            If Me.NextClientButton.Visible = True Then
                Me.TotalNumFishersTextbox.Location = New Point(Me.NextClientButton.Location.X + Me.NextClientButton.Width + 25, Me.TotalNumFishersTextbox.Location.Y)
            Else
                Me.TotalNumFishersTextbox.Location = New Point(Me.LocationCombobox.Location.X + Me.LocationCombobox.Width + 25, Me.TotalNumFishersTextbox.Location.Y)
            End If

            ' The label sits 2 pixels left of its textbox, the same offset used for the location
            ' label.
            Me.TotalNumFishersLabel.Location = New Point(Me.TotalNumFishersTextbox.Location.X - 2, Me.TotalNumFishersLabel.Location.Y)

        Else
            Me.TripDateButton.Visible = True
            Me.TripDateLabel.Visible = True
            Me.TotalNumFishersLabel.Visible = False
            Me.TotalNumFishersTextbox.Visible = False

            ' Move back to the base position only after a check has moved it left. The base is
            ' 25 pixels right of the date button, as set in the constructor.
            If PreviousChecked Then
                Me.LocationCombobox.Location = New Point(Me.TripDateButton.Location.X + Me.TripDateButton.Width + 25, Me.LocationCombobox.Location.Y)
                Me.LocationLabel.Location = New Point(Me.LocationCombobox.Location.X - 2, Me.LocationLabel.Location.Y)
                Me.NextClientButton.Location = New Point(Me.LocationCombobox.Location.X + Me.LocationCombobox.Width + 25, Me.NextClientButton.Location.Y)
            End If

            ' When unchecked, the list covers all trips: the trip ID is NullInt and the other
            ' filters are kept.
            PopulateCatchListView(NullInt, theClientID, TripDate, "", TripName, GuideName, theRoom, LocationName)
        End If
    End Sub

    ''' <summary>
    ''' Shows the fisher total for a trip, or leaves the box empty when the broker returns NullInt.
    ''' Load calls it only when a current trip exists.
    ''' </summary>
    Private Sub PopulateTotalFishers(ByVal TripID As Integer)

        Dim tripBroker As New TabletTripBroker()
        Dim totalfishers As Integer = tripBroker.GetTotalFishers(TripID)
        If totalfishers = NullInt Then
            Me.TotalNumFishersTextbox.Text = ""
        Else
            Me.TotalNumFishersTextbox.Text = CStr(totalfishers)
        End If

    End Sub

End Class
