' Handlers on the home form that switch its shared report area between report kinds, show or hide
' the matching toolbar buttons, filter panels and combo boxes, and fill those combo boxes from the
' client, species and guide brokers. Each report is rendered by a ReportManager into the HTML file
' at ReportManager.HTMLFileName, and ReportWebBrowser is then pointed at that file.
' CurrentReportName, CurrentSubReportName, LastFilter and BioSamplePageNumber are shared form
' state: report buttons set the report name and clear LastFilter, combo box handlers then build
' LastFilter, and the paging and Excel save handlers read both back. The selected report button is
' marked by giving it a bold, underlined font and setting the others to regular.
Imports System.IO
Imports System.ServiceModel
Imports System.Web
Imports System.Data.OleDb
Imports MapSuiteCore

Partial Public Class HomePageForm
    Inherits System.Windows.Forms.Form


#Region "Staff Report"

    ''' <summary>
    ''' Uses a single ClientControl for staff entry, created on the first click. Later clicks only
    ''' reset it.
    ''' </summary>
    Private Sub StaffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StaffToolStripMenuItem.Click
        'default child control to new client...

        If StaffControl Is Nothing Then
            ' Kept in StaffControl so that repeated clicks reuse one control and do not add more
            ' copies to StaffPanel.
            StaffControl = New ClientControl("Staff")
            StaffControl.Dock = DockStyle.Fill
            StaffPanel.Controls.Add(StaffControl)
            StaffControl.Show()
        End If

        ' Hides the success message from an earlier save and starts a new "STAFF" entry, so the
        ' panel opens on a fresh record rather than the last one.
        StaffControl.SuccessPanel.Visible = False
        StaffControl.NewClient(False, "STAFF")

        ' The panel is brought to the front before it is shown, so it covers whichever report
        ' panel was showing.
        BringControlToFront(StaffPanel)
        StaffPanel.Visible = True


    End Sub


#End Region

#Region "Biosample Pages and Next and Previous Buttons"

    ''' <summary>
    ''' BioSamplePageNumber is zero-based, and -1 means all pages. The writer is passed the number
    ''' plus one. For example, from -1 ("All Pages") a click makes it 0, passes 1, and the label
    ''' reads "Page No. 1".
    ''' </summary>
    Private Sub NextPageButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextPageButton.Click

        BioSamplePageNumber = BioSamplePageNumber + 1

        Dim r As New ReportManager(Me)

        ' A new StreamWriter on the path replaces the file's contents, so the browser is sent to
        ' the same file name, which now holds the new page.
        Dim sr As New StreamWriter(ReportManager.HTMLFileName)

        r.writeBiosampleReport("Halibut Catch Biosample Form", LastFilter, BioSamplePageNumber + 1, sr, False)

        ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)

        ' The label mirrors the writer's argument: -1 shows "All Pages", and any other value shows
        ' the page as one-based.
        If BioSamplePageNumber = -1 Then
            PageNumberLabel.Text = "All Pages"
        Else
            PageNumberLabel.Text = "Page No. " & (BioSamplePageNumber + 1)
        End If

    End Sub


    ''' <summary>
    ''' Steps back only while the number is above -1, so -1 ("All Pages") is the floor. From 0
    ''' ("Page No. 1") a click goes to -1, passes 0 to the writer and shows "All Pages". A further
    ''' click does nothing.
    ''' </summary>
    Private Sub PreviousPageButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviousPageButton.Click
        Dim r As ReportManager

        If BioSamplePageNumber > -1 Then
            BioSamplePageNumber = BioSamplePageNumber - 1

            r = New ReportManager(Me)

            Dim sr As New StreamWriter(ReportManager.HTMLFileName)

            r.writeBiosampleReport("Halibut Catch Biosample Form", LastFilter, BioSamplePageNumber + 1, sr, False)

            ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)

            If BioSamplePageNumber = -1 Then
                PageNumberLabel.Text = "All Pages"
            Else
                PageNumberLabel.Text = "Page No. " & (BioSamplePageNumber + 1)
            End If

        End If

    End Sub

#End Region

#Region "Combo Box Actions"

    Private Sub TripNameComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TripNameComboBox.SelectedIndexChanged

        Dim r As ReportManager


        ' Index 0 is the "-- All --" entry, so only a real trip adds a clause. For the biosample
        ' form, each pick replaces any trip_name clause in LastFilter, or else appends one.
        If TripNameComboBox.SelectedIndex > 0 And CurrentReportName = "Halibut Catch Biosample Form" Then
            r = New ReportManager(Me)

            If LastFilter = "" Then
                ' Single quotes in the trip name are doubled to escape them in the SQL literal.
                ' For example, O'Neil becomes 'O''Neil'.
                LastFilter = "WHERE trip_name = '" & TripNameComboBox.Text.Replace("'", "''") & "' "
            ElseIf LastFilter.Contains("trip_name = '") Then
                ' The pattern matches the quoted value, including any doubled quotes, up to the
                ' trailing space that every trip_name clause built here ends with. A lambda
                ' supplies the replacement so that a "$" in a trip name is not read as a regex
                ' substitution.
                LastFilter = System.Text.RegularExpressions.Regex.Replace(LastFilter, "trip_name = '(?:[^']|'')*' ", Function(m) "trip_name = '" & TripNameComboBox.Text.Replace("'", "''") & "' ")
            Else

                ' LastFilter already holds a WHERE clause here, such as the year clause from the
                ' sport catch report, so the trip clause is joined with AND.
                LastFilter = LastFilter & " AND trip_name = '" & TripNameComboBox.Text.Replace("'", "''") & "' "

            End If

        Else

            r = New ReportManager(Me)

            ' For other reports, "-- All --" never changes LastFilter, and a trip_name clause that
            ' is already present is left as it is. The first trip picked therefore stays in the
            ' filter until a report button clears LastFilter.
            If LastFilter = "" And TripNameComboBox.Text <> "-- All --" Then

                LastFilter = "WHERE trip_name = '" & TripNameComboBox.Text.Replace("'", "''") & "' "

            ElseIf LastFilter.Contains("trip_name = '") And TripNameComboBox.Text <> "-- All --" Then

                'do nothing

            ElseIf TripNameComboBox.Text.Trim <> "-- All --" Then

                LastFilter = LastFilter & " AND trip_name = '" & TripNameComboBox.Text.Replace("'", "''") & "' "

            End If

        End If

    End Sub

    ''' <summary>
    ''' Reloads the trip list for the chosen year. YearComboBox only holds whole years, so CInt on
    ''' its text succeeds.
    ''' </summary>
    Private Sub YearComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YearComboBox.SelectedIndexChanged
        TripNameComboBox.Items.Clear()

        Dim cb As New ClientBroker

        Dim TripNameList As List(Of String)

        TripNameList = cb.GetTripNames(CInt(YearComboBox.Text))

        TripNameComboBox.Items.Add("-- All --")

        For i = 0 To TripNameList.Count - 1
            ' Empty trip names are skipped, so the list never has a blank entry after "-- All --".
            If TripNameList(i) <> "" Then
                TripNameComboBox.Items.Add(TripNameList(i))
            End If

        Next

        ' Selecting index 0 leaves the trip filter on "-- All --". The trip handler adds no clause
        ' for that entry.
        TripNameComboBox.SelectedIndex = 0

    End Sub

#End Region

#Region "Filter"

    ''' <summary>
    ''' Flips the date picker and the board trip combo together, so each one's enabled state is
    ''' reversed at the same moment.
    ''' </summary>
    Private Sub FilterToggleButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        FromDateTimePicker.Enabled = Not FromDateTimePicker.Enabled
        BoardTripNameComboBox.Enabled = Not BoardTripNameComboBox.Enabled

    End Sub


    Private Sub FilterByToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilterByToolStripButton.Click
        ' The button text serves as the mode flag and names the mode the next click will switch
        ' to. In each branch only one of the start date picker and the board trip combo is visible
        ' and enabled.
        If FilterByToolStripButton.Text = "Filter By Start Date" Then

            FilterByToolStripButton.Text = "Filter By Trip Name"

            FromDateTimePicker.Visible = True
            FromDateLabel.Visible = True
            FromDateTimePicker.Enabled = True

            BoardTripNameLabel.Visible = False
            BoardTripNameComboBox.Visible = False

            BoardTripNameComboBox.Enabled = False

        Else

            FilterByToolStripButton.Text = "Filter By Start Date"

            FromDateTimePicker.Visible = False
            FromDateLabel.Visible = False
            FromDateTimePicker.Enabled = False

            BoardTripNameLabel.Visible = True
            BoardTripNameComboBox.Visible = True

            BoardTripNameComboBox.Enabled = True

        End If
    End Sub

#End Region

#Region "Fish Board Report"

    ''' <summary>
    ''' Regenerates the current trip report. Only the on-water report keeps its own filter, taken
    ''' from OnWaterFilterBy through ProcessFilter.
    ''' </summary>
    Private Sub ViewWeightStatusToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewWeightStatusToolStripButton.Click
        SaveToolStripButton.Visible = False
        SendToolStripButton.Visible = False


        IsPiecesReport = False

        ApplyFilterSubToolStripButton.Visible = False
        PrintSubToolStripButton.Visible = False
        FishBoardFilterPanel.Visible = False
        YearFilterPanel.Visible = False

        ReportFilterToolStripButton.Visible = True
        PrintToolStripButton.Visible = True
        SportCatchToolStripButton.Visible = True
        RefreshAllToolStripButton.Visible = True

        ' Any other CurrentReportName, including names set by other report buttons, goes to the
        ' dock-side branch, which switches CurrentReportName to "Dock Side Trip Report".
        If CurrentReportName = "On Water Trip Report" Then

            Dim ReportFilter As String = ""

            ReportFilter = ProcessFilter(OnWaterFilterBy)


            CurrentReportName = "On Water Trip Report"
            Dim r As New ReportManager(Me)


            r.writeReport("On Water Trip Report", ReportFilter, "", Nothing)

            ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)


        Else

            Dim ReportFilter As String = ""

            ReportFilter = ProcessFilter(DockKeptFilterBy)


            CurrentReportName = "Dock Side Trip Report"
            Dim r As New ReportManager(Me)


            r.writeReport("Dock Side Trip Report", ReportFilter, "", Nothing)

            ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)


        End If

    End Sub

#End Region

#Region "Guest Report"

    Private Sub GuestReportToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuestReportToolStripButton.Click

        Dim ReportFilter As String = ""

        ' Both fonts are derived from the handheld trip button's font. Every report button is set
        ' to regular, and only the clicked one gets the bold, underlined font.
        Dim NormalFont As New Font(HandheldTripReportToolStripButton.Font, FontStyle.Regular)
        Dim SelectedFont As New Font(HandheldTripReportToolStripButton.Font, FontStyle.Underline Or FontStyle.Bold)

        HandheldTripReportToolStripButton.Font = NormalFont
        DockSideKeptToolStripButton.Font = NormalFont
        FishBoardToolStripButton.Font = NormalFont
        TripWeightToolStripButton.Font = NormalFont
        TripCatchReportToolStripButton.Font = NormalFont
        GuestCatchReportToolStripButton.Font = NormalFont
        MammalReportToolStripButton.Font = NormalFont
        GuestReportToolStripButton.Font = SelectedFont

        ReportFilterToolStripButton.Visible = False

        FishBoardFilterPanel.Visible = True

        ClientNameLabel.Visible = True
        ClientNameCombobox.Visible = True

        TagNumberCombobox.Visible = True
        TagNumberLabel.Visible = True

        SpeciesNameLabel.Visible = True
        SpeciesNameCombobox.Visible = True

        FromDateLabel.Visible = False
        FromDateTimePicker.Visible = False

        BoardTripNameComboBox.Visible = False
        BoardTripNameLabel.Visible = False

        FilterByToolStripButton.Visible = False
        YearFilterPanel.Visible = False

        SubReportToolStrip.Visible = False
        MurphysFilterPanel.Visible = False

        ReportSaveToolStripButton.Visible = False

        Dim cb As New ClientBroker
        Dim cblist As List(Of Client)
        ' A Client with only FirstName set is placed at index 0 to stand for all clients. The real
        ' clients from GetRecords follow it.
        Dim cnull As New Client
        Dim cnulltag As Client

        cblist = cb.GetRecords

        ClientNameCombobox.Items.Clear()

        cnull.FirstName = "-- All Clients --"

        ClientNameCombobox.Items.Add(cnull)
        ClientNameCombobox.Items.AddRange(cblist.ToArray)

        ClientNameCombobox.SelectedIndex = 0


        ' Clients are fetched again for the tag combo. The tag combo shows TagNumber, so its
        ' placeholder carries the "all" text in TagNumber instead.
        cblist = cb.GetRecords

        TagNumberCombobox.Items.Clear()

        cnulltag = New Client

        ' With CatchBy set to "By Room", the placeholder text refers to room numbers instead of
        ' tag numbers.
        If CatchBy = "By Room" Then
            cnulltag.TagNumber = "-- All Room # --"
        Else
            cnulltag.TagNumber = "-- All Tag # --"
        End If

        TagNumberCombobox.Items.Add(cnulltag)
        TagNumberCombobox.Items.AddRange(cblist.ToArray)
        TagNumberCombobox.SelectedIndex = 0
        TagNumberCombobox.DisplayMember = "TagNumber"


        Dim sb As New SpeciesBroker
        Dim slist As List(Of Species)
        Dim snull As Species

        ' A species placeholder at index 0 follows the same scheme as the client and tag combos.
        slist = sb.GetRecords(False, "")

        SpeciesNameCombobox.Items.Clear()

        snull = New Species
        snull.SpeciesName = "-- All Species --"

        SpeciesNameCombobox.Items.Add(snull)
        SpeciesNameCombobox.Items.AddRange(slist.ToArray)

        SpeciesNameCombobox.SelectedIndex = 0

        CurrentReportName = "Guest Report"
        Dim r As New ReportManager(Me)

        ' ReportFilter is still empty here, so the first render is unfiltered. LastFilter is
        ' cleared afterwards so that later filter picks start from nothing.
        r.WriteGuestReport(ReportFilter, Nothing)

        ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)

        RefreshAllToolStripButton.Visible = True

        LastFilter = ""

    End Sub

#End Region

#Region "Trip Weight"

    Private Sub TripWeightToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TripWeightToolStripButton.Click

        Dim ReportFilter As String = ""

        Dim NormalFont As New Font(HandheldTripReportToolStripButton.Font, FontStyle.Regular)
        Dim SelectedFont As New Font(HandheldTripReportToolStripButton.Font, FontStyle.Underline Or FontStyle.Bold)

        HandheldTripReportToolStripButton.Font = NormalFont
        DockSideKeptToolStripButton.Font = NormalFont
        FishBoardToolStripButton.Font = NormalFont
        GuestReportToolStripButton.Font = NormalFont
        TripCatchReportToolStripButton.Font = NormalFont
        GuestCatchReportToolStripButton.Font = NormalFont
        MammalReportToolStripButton.Font = NormalFont


        TripWeightToolStripButton.Font = SelectedFont

        ReportFilterToolStripButton.Visible = False

        ' For "By Guide" the fish board filter panel is hidden. For every other CatchBy value it
        ' is shown.
        If CatchBy = "By Guide" Then
            FishBoardFilterPanel.Visible = False
        Else
            FishBoardFilterPanel.Visible = True
        End If

        ClientNameLabel.Visible = False
        ClientNameCombobox.Visible = False

        FromDateLabel.Visible = False
        FromDateTimePicker.Visible = False

        BoardTripNameComboBox.Visible = True
        BoardTripNameLabel.Visible = True

        FilterByToolStripButton.Visible = False
        YearFilterPanel.Visible = False

        SubReportToolStrip.Visible = False

        TagNumberLabel.Visible = False
        TagNumberCombobox.Visible = False

        SpeciesNameLabel.Visible = False
        SpeciesNameCombobox.Visible = False

        MurphysFilterPanel.Visible = False

        ReportSaveToolStripButton.Visible = False

        ' The trip list is rebuilt on each click with "-- All --" at index 0, so the selection
        ' resets to all trips.
        BoardTripNameComboBox.Items.Clear()
        BoardTripNameComboBox.Items.Add("-- All --")

        Dim cb As New ClientBroker

        Dim TripNameList As List(Of String)

        TripNameList = cb.GetTripNames(0)

        BoardTripNameComboBox.Items.AddRange(TripNameList.ToArray)

        BoardTripNameComboBox.SelectedIndex = 0


        ' Both the report and sub-report names are set, so any later handler that checks either
        ' name sees the trip weight report.
        CurrentSubReportName = "Trip Weight Report"
        CurrentReportName = "Trip Weight Report"

        Dim r As New ReportManager(Me)

        r.WriteTripWeightReport(ReportFilter, Nothing)

        ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)

        RefreshAllToolStripButton.Visible = True

        LastFilter = ""

    End Sub

#End Region

#Region "Trip Catch Report"

    Private Sub TripCatchReportToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TripCatchReportToolStripButton.Click

        Dim ReportFilter As String = ""
        

        Dim NormalFont As New Font(HandheldTripReportToolStripButton.Font, FontStyle.Regular)
        Dim SelectedFont As New Font(HandheldTripReportToolStripButton.Font, FontStyle.Underline Or FontStyle.Bold)

        HandheldTripReportToolStripButton.Font = NormalFont
        DockSideKeptToolStripButton.Font = NormalFont
        FishBoardToolStripButton.Font = NormalFont
        GuestReportToolStripButton.Font = NormalFont
        TripWeightToolStripButton.Font = NormalFont

        TripCatchReportToolStripButton.Font = SelectedFont

        MammalReportToolStripButton.Font = NormalFont
        GuestCatchReportToolStripButton.Font = NormalFont

        ReportFilterToolStripButton.Visible = False
        FishBoardFilterPanel.Visible = False


        FilterByToolStripButton.Visible = False
        YearFilterPanel.Visible = False
        SubReportToolStrip.Visible = False

        ReportSaveToolStripButton.Visible = True
        MurphysFilterPanel.Visible = True
        

        ' "By Guide" and "By Lodge" hide the trip, tag and client filters. Only "By Guide" shows
        ' the guide combo, but the combo is filled in both cases, with a blank Guide at index 0.
        If CatchBy = "By Guide" Or CatchBy = "By Lodge" Then
            ZaldarenTripNameCombobox.Visible = False
            ZaldarenTripNameLabel.Visible = False


            ZaldarenTagNumberCombobox.Visible = False
            ZaldarenTagNumberLabel.Visible = False

            ZaldarenClientNameComboBox.Visible = False
            ZaldarenClientNameLabel.Visible = False

            GuideNameLabel.Visible = CatchBy = "By Guide"
            MurphysGuideNameCombobox.Visible = CatchBy = "By Guide"

            Dim gb As New GuideBroker
            Dim glist As List(Of Guide)

            glist = gb.GetRecords

            MurphysGuideNameCombobox.Items.Clear()
            MurphysGuideNameCombobox.Items.Add(New Guide)
            MurphysGuideNameCombobox.Items.AddRange(glist.ToArray)
        Else
            ZaldarenTripNameCombobox.Visible = True
            ZaldarenTripNameLabel.Visible = True


            ZaldarenTagNumberCombobox.Visible = True
            ZaldarenTagNumberLabel.Visible = True

            ZaldarenClientNameComboBox.Visible = True
            ZaldarenClientNameLabel.Visible = True

            GuideNameLabel.Visible = False
            MurphysGuideNameCombobox.Visible = False

            Dim cb As New ClientBroker

            Dim TripNameList As List(Of String)

            ' Selecting index 0 after the refill raises the trip combo handler, which fills the
            ' client and tag combos with all clients.
            TripNameList = cb.GetTripNames(-1)

            ZaldarenTripNameCombobox.Items.Clear()
            ZaldarenTripNameCombobox.Items.Add("-- All Trips --")
            ZaldarenTripNameCombobox.Items.AddRange(TripNameList.ToArray)
            ZaldarenTripNameCombobox.SelectedIndex = 0

        End If

        CurrentReportName = "Trip Catch Report"


        Dim r As New ReportManager(Me)

        Dim sr As New StreamWriter(ReportManager.HTMLFileName)
        ' The initial render is unfiltered, written through an open writer on the shared HTML
        ' file.
        r.WriteLodgeGuestReport("Lodge Guest Fish Sheets", "", sr, False)



        ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)

        RefreshAllToolStripButton.Visible = True


        ' The sub-report name and LastFilter are cleared. CurrentReportName stays "Trip Catch
        ' Report", which is the name the Excel save handler looks for.
        CurrentSubReportName = ""

        LastFilter = ""

    End Sub

#End Region

#Region "Guest Catch Report"

    ''' <summary>
    ''' Like the trip catch report, except that the trip filter is always filled, whatever CatchBy
    ''' is.
    ''' </summary>
    Private Sub GuestCatchReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuestCatchReportToolStripButton.Click
        Dim ReportFilter As String = ""

        Dim NormalFont As New Font(HandheldTripReportToolStripButton.Font, FontStyle.Regular)
        Dim SelectedFont As New Font(HandheldTripReportToolStripButton.Font, FontStyle.Underline Or FontStyle.Bold)

        HandheldTripReportToolStripButton.Font = NormalFont
        DockSideKeptToolStripButton.Font = NormalFont
        FishBoardToolStripButton.Font = NormalFont
        GuestReportToolStripButton.Font = NormalFont
        TripWeightToolStripButton.Font = NormalFont
        TripCatchReportToolStripButton.Font = NormalFont
        MammalReportToolStripButton.Font = NormalFont
        GuestCatchReportToolStripButton.Font = SelectedFont

        ReportFilterToolStripButton.Visible = False
        FishBoardFilterPanel.Visible = False
        SubReportToolStrip.Visible = False
        YearFilterPanel.Visible = False


        MurphysFilterPanel.Visible = True

        ReportSaveToolStripButton.Visible = True

        Dim cb As New ClientBroker

        Dim TripNameList As List(Of String)

        TripNameList = cb.GetTripNames(-1)

        ZaldarenTripNameCombobox.Items.Clear()
        ZaldarenTripNameCombobox.Items.Add("-- All Trips --")
        ZaldarenTripNameCombobox.Items.AddRange(TripNameList.ToArray)
        ' Selecting index 0 raises the trip combo handler, which refills the client and tag combos
        ' with every client.
        ZaldarenTripNameCombobox.SelectedIndex = 0

        ' The save handler matches this exact name to choose the guest catch Excel export.
        CurrentReportName = "Guest Catch Report"

        Dim r As New ReportManager(Me)

        Dim sr As New StreamWriter(ReportManager.HTMLFileName)

        r.WriteMurphysGuestReport("Lodge Guest Report", "", sr, False)

        ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)

        RefreshAllToolStripButton.Visible = True

        CurrentSubReportName = ""

        LastFilter = ""

    End Sub

#End Region

#Region "Print Cooler Labels"


    Private Sub PrintCoolerLabelsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintCoolerLabelsToolStripMenuItem.Click

        ' The label dialog is shown modally, with this form as its owner.
        Dim clsf As New LabelClientSelectForm

        clsf.ShowDialog(Me)

    End Sub

#End Region


#Region "Zaldaren's Lodge Reports "


#Region "Filter Combo Boxes"

    ''' <summary>
    ''' A real trip narrows both combos to that trip's clients from GetRecordsByTripWithFish. "--
    ''' All Trips --" at index 0 loads every client instead. One client list feeds both combos: the
    ''' tag combo shows TagNumber, and each combo starts with a blank Client.
    ''' </summary>
    Private Sub ZaldarenTripNameCombobox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZaldarenTripNameCombobox.SelectedIndexChanged
        Dim cb As New ClientBroker

        Dim clist As List(Of Client) = Nothing

        If ZaldarenTripNameCombobox.SelectedIndex > 0 Then
            clist = cb.GetRecordsByTripWithFish(ZaldarenTripNameCombobox.Text)
        Else
            clist = cb.GetRecords()
        End If
        ZaldarenClientNameComboBox.Items.Clear()
        ZaldarenClientNameComboBox.Items.Add(New Client())
        ZaldarenClientNameComboBox.Items.AddRange(clist.ToArray())
        ' Setting index 0 raises each combo's handler, but at index 0 those handlers change
        ' nothing.
        ZaldarenClientNameComboBox.SelectedIndex = 0
        ZaldarenTagNumberCombobox.DisplayMember = "TagNumber"


        ZaldarenTagNumberCombobox.Items.Clear()
        ZaldarenTagNumberCombobox.Items.Add(New Client())
        ZaldarenTagNumberCombobox.Items.AddRange(clist.ToArray)
        ZaldarenTagNumberCombobox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Shared by the tag and client combos. A Client whose ClientID equals NullInt is drawn as "--
    ''' All --", and every other item keeps its default text. The cast assumes that every item is a
    ''' Client, which is true of everything the trip handler adds.
    ''' </summary>
    Private Sub ZaldarenTagNumberCombobox_Format(ByVal sender As Object, ByVal e As System.Windows.Forms.ListControlConvertEventArgs) Handles ZaldarenTagNumberCombobox.Format, ZaldarenClientNameComboBox.Format
        If e.ListItem IsNot Nothing Then
            Dim c As Client = CType(e.ListItem, Client)
            If c.ClientID = NullInt Then
                e.Value = "-- All --"
            End If
        End If
    End Sub

    ''' <summary>
    ''' A tag and a client name are mutually exclusive filters. Picking a real tag resets the client
    ''' combo to its "all" entry, and the client handler below does the reverse. Because index 0
    ''' triggers nothing, the two never bounce. For example, choosing the tag at index 3 sets the
    ''' client combo to 0, whose handler then stops.
    ''' </summary>
    Private Sub ZaldarenTagNumberCombobox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZaldarenTagNumberCombobox.SelectedIndexChanged
        If ZaldarenTagNumberCombobox.SelectedIndex > 0 Then
            ZaldarenClientNameComboBox.SelectedIndex = 0
        End If
    End Sub

    Private Sub ZaldarenClientNameComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZaldarenClientNameComboBox.SelectedIndexChanged
        If ZaldarenClientNameComboBox.SelectedIndex > 0 Then
            ZaldarenTagNumberCombobox.SelectedIndex = 0
        End If
    End Sub

#End Region

#End Region

#Region "Sport Catch Report"

    Private Sub StaffSportFishCatchToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StaffSportFishCatchToolStripButton.Click

        SaveToolStripButton.Visible = True
        SendToolStripButton.Visible = True

        NextPageButton.Visible = False
        PreviousPageButton.Visible = False
        PageNumberLabel.Visible = False

        YearFilterPanel.Visible = True
        FishBoardFilterPanel.Visible = False

        ReportFilterToolStripButton.Visible = False
        RefreshAllToolStripButton.Visible = False

        PrintToolStripButton.Visible = False

        ApplyFilterSubToolStripButton.Visible = True
        PrintSubToolStripButton.Visible = True


        TripNameComboBox.Visible = False
        TripNameLabel.Visible = False

        Dim ReportFilter As String = ""

        Try
            ' The report opens filtered to the current year, using SQLite's STRFTIME on the trip
            ' date. The clause starts with " WHERE" so that the trip handler can later append "
            ' AND trip_name = ...".
            ReportFilter = " WHERE LTRIM(STRFTIME('%Y', tablet_trip.trip_date)) = '" & Now.Year & "'"

        Catch ex As Exception
            LogException(ex.Message)
            ' If building the filter throws, the exception is logged and the "NOFILTER" marker is
            ' used instead. The save handler also treats this marker as having no filter.
            ReportFilter = "NOFILTER"
        End Try

        Dim r As New ReportManager(Me)

        CurrentSubReportName = "Staff Sportfish Catch Report"

        Dim sr As StreamWriter = openFile(ReportManager.HTMLFileName)

        r.writeSportfishCatchReport("Staff Sportfish Catch Report", ReportFilter, "", sr, False)

        ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)

        YearComboBox.Items.Clear()

        Dim ThisYear As Integer
        ThisYear = Now.Year
        Dim i As Integer

        ' Years run down from the current year to 2005, so index 0 is the current year and matches
        ' the initial filter. Selecting it raises the year handler, which loads that year's trip
        ' names.
        For i = Now.Year To 2005 Step -1
            YearComboBox.Items.Add(i).ToString()
        Next
        YearComboBox.SelectedIndex = 0

        ' The year clause is kept in LastFilter so that a later trip pick joins it with AND.
        LastFilter = ReportFilter

    End Sub

#End Region

#Region "Mammal Report"

    ''' <summary>
    ''' The mammal report has no filter UI. Its filter, save and refresh buttons are hidden, and it
    ''' is rendered with empty filter arguments.
    ''' </summary>
    Private Sub MammalReportToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MammalReportToolStripButton.Click


        SaveToolStripButton.Visible = False
        SendToolStripButton.Visible = False

        IsPiecesReport = False
        SubReportToolStrip.Visible = False

        ApplyFilterSubToolStripButton.Visible = False
        PrintSubToolStripButton.Visible = False
        FishBoardFilterPanel.Visible = False
        YearFilterPanel.Visible = False

        ReportFilterToolStripButton.Visible = False

        PrintToolStripButton.Visible = False

        SportCatchToolStripButton.Visible = True

        CurrentReportName = "Mammal Report"

        FilterByToolStripButton.Visible = False

        MurphysFilterPanel.Visible = False

        ReportSaveToolStripButton.Visible = False

        Dim NormalFont As New Font(HandheldTripReportToolStripButton.Font, FontStyle.Regular)
        Dim SelectedFont As New Font(HandheldTripReportToolStripButton.Font, FontStyle.Underline Or FontStyle.Bold)

        HandheldTripReportToolStripButton.Font = NormalFont
        DockSideKeptToolStripButton.Font = NormalFont
        FishBoardToolStripButton.Font = NormalFont
        GuestReportToolStripButton.Font = NormalFont
        TripWeightToolStripButton.Font = NormalFont
        TripCatchReportToolStripButton.Font = NormalFont
        GuestCatchReportToolStripButton.Font = NormalFont

        MammalReportToolStripButton.Font = SelectedFont

        Dim r As New ReportManager(Me)

        r.writeReport("Mammal Report", "", "", Nothing)

        ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)

        RefreshAllToolStripButton.Visible = False

    End Sub

#End Region


#Region "Excel Report Generation "

    Private Sub ReportSaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportSaveToolStripButton.Click

        Dim lb As New LodgeBroker()
        Dim llist As List(Of Lodge) = lb.GetRecords()

        ' An export is only offered when at least one lodge record exists. Otherwise the shared
        ' message dialog asks for lodge information.
        If llist.Count > 0 Then

            Dim savefiledialog1 As New Microsoft.Win32.SaveFileDialog()

            With savefiledialog1
                .AddExtension = True
                .DefaultExt = "xls"
                .Filter = "Excel File (.xls) | *.xls"
                ' A default file name is set only for the two exportable reports. Any other report
                ' returns before the dialog is shown.
                If CurrentReportName = "Trip Catch Report" Then
                    .FileName = "Trip Catch"
                ElseIf CurrentReportName = "Guest Catch Report" Then
                    .FileName = "Guest Catch"
                End If
            End With

            Dim erm As New ExcelXMLManager()

            Dim made As Boolean = False
            If CurrentReportName = "Trip Catch Report" Then
                ' This SaveFileDialog returns a nullable Boolean, so anything other than True,
                ' such as a cancel, leaves the handler before any file is written.
                If savefiledialog1.ShowDialog() <> True Then
                    Return
                End If
                Dim cb As New ClientBroker()
                Dim tripStartDate As Date = New Date()
                Dim tripName As String = ""
                ' The trip name stays empty unless a real trip is selected.
                If ZaldarenTripNameCombobox.SelectedIndex > 0 Then
                    tripName = ZaldarenTripNameCombobox.Text
                End If
                Dim fishClientID As Integer = NullInt
                If ZaldarenClientNameComboBox.SelectedIndex > 0 Then
                    fishClientID = CType(ZaldarenClientNameComboBox.SelectedItem, Client).ClientID
                End If
                ' The tag combo is checked last, so its client wins if both are set. The combo
                ' handlers keep at most one of the two away from index 0.
                If ZaldarenTagNumberCombobox.SelectedIndex > 0 Then
                    fishClientID = CType(ZaldarenTagNumberCombobox.SelectedItem, Client).ClientID
                End If
                ' The trip start date is looked up only when LastFilter holds a real filter.
                ' Otherwise the default Date value is passed.
                If LastFilter <> "" And LastFilter <> "NOFILTER" Then
                    tripStartDate = cb.GetTripStartDate(tripName, fishClientID)
                End If
                made = erm.GenerateMurphysTripCatchReport(Me, savefiledialog1.FileName, LastFilter, tripStartDate)
            ElseIf CurrentReportName = "Guest Catch Report" Then
                If savefiledialog1.ShowDialog() <> True Then
                    Return
                End If
                made = erm.GenerateMurphysGuestCatchReport(Me, savefiledialog1.FileName, LastFilter)
            Else
                Return
            End If
            ' Both outcomes move ExportControl to y = 100, enlarge it and show the panel. They
            ' differ only in which label appears. For example, "Trip Catch Report" with the word
            ' "Report" removed and trimmed gives "The Trip Catch report was saved successfully".
            If made = False Then
                ExportSuccessLabel.Visible = False
                ExportFailureLabel.Visible = True

                ExportFailureLabel.Text = "The " & CurrentReportName.Replace("Report", "").Trim & " report could not be saved"
                ExportControl.Location = New Point(ExportControl.Location.X, 100)
                ExportControl.Height = ExportControlWithPanelSize
                ExportSuccessPanel.Visible = True
            ElseIf made = True Then
                ExportSuccessLabel.Visible = True
                ExportFailureLabel.Visible = False
                ExportSuccessLabel.Text = "The " & CurrentReportName.Replace("Report", "").Trim & " report was saved successfully"
                ExportControl.Location = New Point(ExportControl.Location.X, 100)
                ExportControl.Height = ExportControlWithPanelSize
                ExportSuccessPanel.Visible = True
            End If
        Else
            ' The shared message form is filled in before it is shown modally over this form.
            Globals.MessageForm.Message = "You must enter lodge information to continue"
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)
        End If


    End Sub

#End Region

#Region "Standard Client Import "

    Private Sub ImportStaffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportStaffToolStripMenuItem.Click

        ' Delegates to ImportStaff, which does the work of the staff import.
        ImportStaff()

    End Sub

    Private Sub StandardClientListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StandardClientListToolStripMenuItem.Click
        ' Runs the client import in its "Standard" mode.
        ImportClients("Standard")
    End Sub

#End Region


End Class
