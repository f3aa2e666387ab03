Imports System.Security.Cryptography.X509Certificates
Imports BC = Org.BouncyCastle
Imports System.Text.RegularExpressions

''' <summary>
''' The report, filter, print and label jobs of the main window, run on trips and catch
''' put in through the program's own brokers.
''' </summary>
Public Class ReportJobsTests
    Private Shared ReadOnly Y As Integer = Now.Year

    Private Shared Function StartMainWindow() As HomePageForm
        ' Dialogs holds what each answered dialog showed, in order, and several tests compare it
        ' whole, so it is emptied before each window starts.
        Dialogs.Clear()
        ' The report filters and names are kept in shared fields; a test starts without another test's.
        OnWaterFilterBy = Nothing
        DockKeptFilterBy = Nothing
        CurrentSubReportName = ""
        ' The database must already hold a test's rows here, because the window is created and
        ' started after them; StartByClient and the tests add their data before calling this.
        Dim form As New HomePageForm
        Assert.True(ShowAndStart(form))
        Return form
    End Function

    ''' <summary>The report the browser was pointed at, as its cell texts separated by single spaces.</summary>
    Private Shared Function Shown() As String
        ' ReportManager writes each report to this file before the browser is pointed at it, so
        ' the file holds the last report drawn, whichever button or call drew it.
        Dim html As String = File.ReadAllText(ReportManager.HTMLFileName)
        ' Tags become spaces, entities are decoded, non-breaking spaces and U+2011 hyphens become
        ' plain ones, and each run of whitespace shrinks to one space;
        ' "<td>6.0&nbsp;lbs</td><td>Kept</td>" becomes " 6.0 lbs Kept ". Assertions can then match
        ' cell texts in order without regard to markup or line breaks.
        Return Regex.Replace(Net.WebUtility.HtmlDecode(Regex.Replace(html, "<[^>]*>", " ")).Replace(ChrW(160), " "c).Replace(ChrW(&H2011), "-"c), "\s+", " ")
    End Function

    ''' <summary>Runs act while a timer answers each modal dialog it opens: answer handles it and returns True, or it is cancelled.</summary>
    Private Shared Sub Answering(ByVal answer As Func(Of Form, Boolean), ByVal act As Action)
        ' Holds the forms already answered while they stay visible modal dialogs; a form that
        ' closes or hides leaves the set, so the same instance shown again is answered again.
        Dim handled As New HashSet(Of Form)
        ' A Windows Forms timer ticks on the UI thread and keeps ticking inside the message loop
        ' of a modal dialog opened by act; this is how a dialog gets answered while the ShowDialog
        ' call in act is still blocked.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' The open forms are copied to a list first, because answering
                                   ' a dialog can open or close forms and change the collection.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If Not (f.Modal AndAlso f.Visible) Then
                                           handled.Remove(f)
                                       ElseIf handled.Add(f) Then
                                           ' Each dialog is recorded the first time it is seen,
                                           ' before any answer runs, so Dialogs lists dialogs in
                                           ' the order they opened.
                                           Dialogs.Add(Said(f))
                                           ' Answered outside the tick, so that a dialog the answer opens is answered in turn.
                                           f.BeginInvoke(Sub() If Not answer(f) Then f.DialogResult = DialogResult.Cancel)
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            ' If act opens no modal dialog, it returns without any tick mattering; if it opens
            ' several in turn, each is answered by the same function.
            act()
        Finally
            ' Disposing stops the timer, so dialogs opened by later steps of the test are not
            ' answered by this answer function.
            timer.Dispose()
        End Try
    End Sub

    ''' <summary>A handheld trip as the handheld sends it; each fish is "species|released|weight|pieces".</summary>
    Private Shared Sub AddHandheldTrip(ByVal device As String, ByVal start As Date, ByVal anglers As Integer, ParamArray fish As String())
        ' The rows go in through the same insert commands the brokers build from the key=value
        ' lists of a handheld upload, so the reports read them as uploaded data.
        Dim broker As New RelationalBroker
        ' The trip start in this text form is the key that ties each fish to its trip together
        ' with the device.
        Dim time As String = start.ToString("yyyy-MM-dd HH:mm:ss")
        ' Each trip ends four hours after its start; a 06:00 start gives 10:00, the end time the
        ' on-water and mammal reports show.
        broker.ExecuteStatement(New TripBroker().GetInsertCommand({"type=Trip", "lodge_name=Lodge A", "device=" & device, "trip_start_time=" & time, "guide_name=Gus", "total_anglers=" & anglers, "uploaded=false", "trip_end_time=" & start.AddHours(4).ToString("yyyy-MM-dd HH:mm:ss"), "name=", "location_name="}))
        For i As Integer = 0 To fish.Length - 1
            Dim p As String() = fish(i).Split("|"c)
            ' Fish i, counted from zero, gets id i+1 and the time start plus 10×(i+1) minutes:
            ' with a 06:00 start, three fish land at 06:10, 06:20 and 06:30. The second part is
            ' the released text, "true" or "false", and an empty fourth part leaves pieces empty.
            broker.ExecuteStatement(New FishBroker().GetInsertCommand({"type=Fish", "lodge_name=Lodge A", "device=" & device, "trip_start_time=" & time, "fish_id=" & (i + 1), "time=" & start.AddMinutes(10 * (i + 1)).ToString("yyyy-MM-dd HH:mm:ss"), "species_name=" & p(0), "released=" & p(1), "marked=", "weight=" & p(2), "pieces=" & p(3)}, Nothing))
        Next
    End Sub

    ''' <summary>A dockside trip of guide Gus on day; each fish is "client|species|weight|kept|weigh type".</summary>
    Private Shared Sub AddTabletTrip(ByVal day As Date, ParamArray fish As String())
        Dim trips As New TabletTripBroker
        ' The trip runs from six to eleven hours after the start of day, a span that GetPeriod
        ' names AM, and the dock side reports show AM for these trips.
        Assert.True(trips.InsertRecord(day, "Gus", False, day, "AM", "Dock", "", "", "", "", "Lodge A", "Client", 2, 1, 1, False, day.AddHours(6), day.AddHours(11), ""))
        ' The new trip's id is taken as the record count, so this relies on trips being numbered
        ' from 1 upward with none deleted; the release inserts in the tests read the id the same
        ' way.
        Dim id As Integer = trips.GetRecordCount()
        For Each f As String In fish
            Dim p As String() = f.Split("|"c)
            ' The parts are client id, species, weight (as Decimal), kept (as Boolean) and weigh
            ' type. -9999 is passed where no number is given, and a client of -9999 is how the
            ' by-guide test puts in catch with no client.
            Assert.True(New TabletFishBroker().InsertRecord(id, 2, 1, 1, False, day, CInt(p(0)), p(1), CDec(p(2)), CBool(p(3)), "", "", -9999, -9999, p(4), "", "", -9999, -9999))
        Next
    End Sub

    ''' <summary>The lodge, three guests of two trips and one staff member, with dockside catch on 2 July and 2 August.</summary>
    Private Shared Sub AddGuestsAndCatch()
        Call New LodgeBroker().InsertRecord("Lodge A", "", "", "", "", "", "")
        Dim clients As New ClientBroker
        ' Guests 1 and 2 share the stay and the trip name Trip A; guest 3 has a later stay under
        ' Trip B, so reports filtered by trip name or date can split them.
        clients.InsertRecord(1, "Ann", "Angler", "T1", New Date(Y, 7, 1), New Date(Y, 7, 4), "", "L1", "Trip A")
        clients.InsertRecord(2, "Bob", "Boater", "T2", New Date(Y, 7, 1), New Date(Y, 7, 4), "", "L2", "Trip A")
        clients.InsertRecord(3, "Cid", "Caster", "T3", New Date(Y, 8, 1), New Date(Y, 8, 3), "", "L3", "Trip B")
        ' The staff member has the STAFF marker and neither licence nor trip name, so the staff
        ' halibut falls outside Trip A in the trip reports and is left off the fish board.
        clients.InsertRecord(4, "Sam", "Staff", "S1", New Date(Y, 7, 1), New Date(Y, 7, 4), "STAFF", "", "")
        ' First trip: guest 1 keeps a 12.5 lb Chinook and a 6 lb Coho, guest 2 keeps 3 Lingcod
        ' counted in pieces and a 9.25 lb Chinook, and the staff member keeps a 22 lb Halibut.
        AddTabletTrip(New Date(Y, 7, 2), "1|Chinook|12.5|True|Pounds", "1|Coho|6|True|Pounds", "2|Lingcod|3|True|Pieces", "2|Chinook|9.25|True|Pounds", "4|Halibut|22|True|Pounds")
        ' Second trip: guest 3 keeps a 40 lb Halibut and releases a 5 lb Coho; the False kept flag
        ' is what makes that Coho show as Released.
        AddTabletTrip(New Date(Y, 8, 2), "3|Halibut|40|True|Pounds", "3|Coho|5|False|Pounds")
    End Sub

    ''' <summary>Starts the main window on the tablet with catch tracked by client, the way the guest reports are used.</summary>
    Private Shared Function StartByClient() As HomePageForm
        ' The order matters: the data is in before the window starts, and By Client is chosen
        ' before Reports, so the first report drawn is the dock side trip report tracked by
        ' client.
        AddGuestsAndCatch()
        Dim form As HomePageForm = StartMainWindow()
        form.ByClientToolStripMenuItem.PerformClick()
        form.ReportsToolStripButton.PerformClick()
        Return form
    End Function

    ''' <summary>What the program logged, less the lines of releasing the Office stand-ins, which are no COM objects.</summary>
    Private Shared Function ErrorsBesidesRelease(ByVal folder As ProgramFolder) As String
        ' Each removed entry is a line ending in that message plus its "Parameter name: o" line;
        ' any other logged text stays and fails the caller's comparison with the empty string.
        Return Regex.Replace(folder.LoggedErrors(), ".* - Value must be a Com object\.\r?\nParameter name: o\r?\n", "")
    End Function

    ''' <summary>The rows of an Excel XML file, each as its cell texts joined by "|".</summary>
    Private Shared Function SheetRows(ByVal path As String) As String()
        ' Only cells that have an ss:Data element are matched, so a cell written without one adds
        ' no field and the fields after it move left. Cells written empty give the empty fields
        ' between bars. Inner markup is stripped, entities are decoded, U+2011 becomes '-', and
        ' each cell is trimmed.
        Return Regex.Matches(File.ReadAllText(path), "<ss:Row.*?</ss:Row>", RegexOptions.Singleline).Cast(Of Match).Select(Function(row) String.Join("|", Regex.Matches(row.Value, "<ss:Data[^>]*>(.*?)</ss:Data>", RegexOptions.Singleline).Cast(Of Match).Select(Function(cell) Net.WebUtility.HtmlDecode(Regex.Replace(cell.Groups(1).Value, "<[^>]*>", "")).Replace(ChrW(&H2011), "-"c).Trim()))).ToArray()
    End Function

    ''' <summary>
    ''' Email settings that hand mail to Outlook, whose stand-in writes it into the returned folder,
    ''' and the Exports folder that the mail jobs empty before they write their attachment.
    ''' </summary>
    Private Shared Function MailThroughOutlook(ByVal folder As ProgramFolder) As String
        Dim broker As New ConfigBroker
        With broker.GetRecord()
            ' Each setting is read from the stored record and written back as it was, except the
            ' first two addresses, the lodge name, the sender address and the two flags passed as
            ' True and False. The send tests show the first address as the agency recipient and
            ' the second as the head office recipient.
            broker.UpdateRecord("agency@example.org", "office@example.org", .SMTP, "Lodge A", "lodge@example.org", .UploadURL, .UploadUsername, .UploadPassword, .ExportsToHeadOffice, .SelectedDevice, .OutboundSSL, .Username, .Password, .OutboundPort, .FisheryManagerEmail, True, False, .TrackByGuide, .TrackByLodge, .TrackByRoom, .TrackByClient, .RecordMammals, .CrestUserName, .CrestPassWord, .CrestPath, .LastSyncDate, .CRESTProgram)
        End With
        ' The outbox path reaches the mail code only through this process-wide variable, so it
        ' stays set for later tests in the same process until one of them sets it again.
        Environment.SetEnvironmentVariable("OutlookOutbox", folder.Path & "Outbox")
        ' The send jobs write their attachment under Exports, and the send tests read it back from
        ' there, so the folder has to exist before the first send.
        Directory.CreateDirectory(folder.Path & "Exports")
        Return folder.Path & "Outbox"
    End Function

    ''' <summary>The day and weekday the sportfish reports start a row with, such as "2-Jul|Thursday".</summary>
    Private Shared Function Day(ByVal month As Integer, ByVal dayOfMonth As Integer) As String
        Dim dated As New Date(Y, month, dayOfMonth)
        ' Day(7, 2) gives "2-Jul|" followed by the weekday name from DayOfWeek for that day in
        ' year Y, so the weekday part changes from year to year; tests swap the bar for a space to
        ' match report text.
        Return dayOfMonth & "-" & MonthName(month, True) & "|" & dated.DayOfWeek.ToString()
    End Function

    <Fact>
    Public Sub OnWaterReportListsEachTripWithItsCatchAndViewByPiecesCountsKeptAndReleased()
        Using folder As New ProgramFolder
            ' The first trip has a kept Chinook and a kept Halibut, and a Coho released by its
            ' "true" second part; the second trip has two kept Coho.
            AddHandheldTrip("Dev1", New Date(Y, 7, 1, 6, 0, 0), 3, "Chinook|false|12.5|", "Halibut|false|30|", "Coho|true|4|")
            AddHandheldTrip("Dev2", New Date(Y, 7, 9, 7, 0, 0), 2, "Coho|false|5.44|", "Coho|false|6|")
            Dim form As HomePageForm = StartMainWindow()
            ' Handheld has to be chosen before Reports, so the report drawn is the on-water trip
            ' report.
            form.HandheldToolStripMenuItem2.PerformClick()
            form.ReportsToolStripButton.PerformClick()
            Dim report As String = Shown()
            Assert.Contains("On Water Trip Report", report)
            ' Within a trip the fish are listed newest first: the Coho at 07:20 comes before the
            ' one at 07:10. Weights show one decimal, so 5.44 reads 5.4, and trip times are month
            ' first.
            Assert.Contains($"Dev2 07/09/{Y} 07:00:00 2 07/09/{Y} 11:00:00 Species Name Length Girth Size/Pieces Marked Kept/Rel Predator Time Fishery Coho 6.0 lbs Kept 07:20:00 Coho 5.4 lbs Kept 07:10:00", report)
            Assert.Contains($"Dev1 07/01/{Y} 06:00:00 3 07/01/{Y} 10:00:00", report)
            Assert.Contains("Coho 4.0 lbs Released 06:30:00 Halibut 30.0 lbs Kept 06:20:00 Chinook 12.5 lbs Kept 06:10:00", report)

            form.ViewStatusToolStripButton.PerformClick()
            report = Shown()
            ' By pieces, each fish counts one in its kept or released column: the second trip's
            ' two kept Coho give "Coho 2 0", and the first trip's released Coho gives "Coho 0 1".
            Assert.Contains("Species Name Total Kept Total Released Coho 2 0", report)
            Assert.Contains("Species Name Total Kept Total Released Chinook 1 0 Coho 0 1 Halibut 1 0", report)

            form.ViewWeightStatusToolStripButton.PerformClick()
            ' The weight view draws the fish list again, so the released Coho shows with its
            ' weight.
            Assert.Contains("Coho 4.0 lbs Released", Shown())
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub ManageReportFilterExcludesTripsAndCatchAndApplyFilterKeepsTheFilter()
        Using folder As New ProgramFolder
            AddHandheldTrip("Dev1", New Date(Y, 7, 1, 6, 0, 0), 3, "Chinook|false|12.5|")
            AddHandheldTrip("Dev2", New Date(Y, 7, 9, 7, 0, 0), 2, "Coho|false|5.44|", "Coho|false|6|")
            Dim form As HomePageForm = StartMainWindow()
            form.HandheldToolStripMenuItem2.PerformClick()
            ' The trip report button draws the report with no filter applied, so both trips show
            ' before filtering.
            form.HandheldTripReportToolStripButton.PerformClick()
            Assert.Contains("Dev1", Shown())
            ' The weight row drops the 5.44 lb Coho, and the trip start row, set to a day between
            ' the two trips, drops the first trip; only the second trip and its 6.0 lb Coho are
            ' left.
            Answering(Function(dialog)
                          Dim filter As RecFilterForm = DirectCast(dialog, RecFilterForm)
                          filter.FilterComboBox.SelectedIndex = filter.FilterComboBox.FindStringExact("Weight")
                          filter.OperatorComboBox.SelectedItem = ">"
                          filter.ValueTextBox.Text = "5.5"
                          filter.AddToolStripButton.PerformClick()
                          filter.FilterComboBox.SelectedIndex = filter.FilterComboBox.FindStringExact("Trip Start Time")
                          filter.OperatorComboBox.SelectedItem = ">="
                          filter.ValueDateTimePicker.Value = New Date(Y, 7, 5)
                          filter.AddToolStripButton.PerformClick()
                          filter.RefreshAllToolStripButton.PerformClick()
                          Return True
                      End Function, AddressOf form.ReportFilterToolStripButton.PerformClick)
            Dim report As String = Shown()
            Assert.Contains("Dev2", report)
            Assert.Contains("Coho 6.0 lbs Kept", report)
            Assert.DoesNotContain("5.4 lbs", report)
            Assert.DoesNotContain("Dev1", report)

            ' Choosing the report again draws it unfiltered while the saved filter rows are kept;
            ' Refresh All then applies them, giving the same page as the filtered one.
            form.HandheldTripReportToolStripButton.PerformClick()
            Assert.Contains("Dev1", Shown())
            form.RefreshAllToolStripButton.PerformClick()
            Assert.Equal(report, Shown())
            ' Opened again, the dialog shows the saved rows and applies them as they were.
            form.HandheldTripReportToolStripButton.PerformClick()
            Answering(Function(dialog)
                          ' Both rows added in the first opening are listed again.
                          Assert.Equal(2, DirectCast(dialog, RecFilterForm).FilterListView.Items.Count)
                          DirectCast(dialog, RecFilterForm).RefreshAllToolStripButton.PerformClick()
                          Return True
                      End Function, AddressOf form.ReportFilterToolStripButton.PerformClick)
            Assert.Equal(report, Shown())
            form.Close()
            ' The filter dialog is recorded by its title once per opening, and it opened twice.
            Assert.Equal({"On Water Trip Report", "On Water Trip Report"}, Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub DockSideReportListsEachTripsCatchByClientAndViewByPiecesTotalsIt()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            Dim report As String = Shown()
            ' Dock side dates are day first, so the second trip shows as 02/08. Each trip is
            ' followed by one row per fish naming its client, and guest 3's Coho reads Released
            ' because it was stored as not kept.
            Assert.Contains($"Dock Side Trip Report Lodge Name Trip Date Period Guide Name Lodge A 02/08/{Y} AM Gus Client Name Species Name Size/Pieces Kept/Rel Marked Location Name Weigh Type Cid Caster Halibut 40.00 lbs Kept Pounds Cid Caster Coho 5.00 lbs Released Pounds", report)
            ' The Lingcod entry is weighed in pieces, so its size reads "3 pcs", while pound
            ' weights show two decimals, such as 9.25 lbs and 22.00 lbs.
            Assert.Contains($"Lodge A 02/07/{Y} AM Gus Client Name Species Name Size/Pieces Kept/Rel Marked Location Name Weigh Type Ann Angler Chinook 12.50 lbs Kept Pounds Ann Angler Coho 6.00 lbs Kept Pounds Bob Boater Lingcod 3 pcs Kept Pieces Bob Boater Chinook 9.25 lbs Kept Pounds Sam Staff Halibut 22.00 lbs Kept Pounds", report)

            form.ViewStatusToolStripButton.PerformClick()
            report = Shown()
            Assert.Contains($"02/08/{Y} AM Gus Species Name Total Kept Total Released Coho 0 1 Halibut 1 0", report)
            ' By pieces, a fish weighed in pounds counts one and a pieces entry counts its number:
            ' the two Chinook of the first trip give 2, the Lingcod entry gives 3, and Coho gives
            ' 1 kept.
            Assert.Contains($"02/07/{Y} AM Gus Species Name Total Kept Total Released Chinook 2 0 Coho 1 0 Halibut 1 0 Lingcod 3 0", report)
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub DockSideReportFilteredByTripDateListsTheTripsWhoseCatchWasAllReleased()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            ' Two more August trips, on which Cid released a Coho and kept nothing.
            For Each dayOfMonth As Integer In {3, 4}
                ' No fish rows are given, so each of these trips holds only the release added
                ' next.
                AddTabletTrip(New Date(Y, 8, dayOfMonth))
                ' The quantity is the day number, 3 or 4, which is why those trips show Coho 3 pcs
                ' and 4 pcs; client 3 is guest 3, and the trip id is read right after the trip is
                ' added.
                Assert.True(New TabletReleaseBroker().InsertRecord(New TabletTripBroker().GetRecordCount(), 2, 1, 1, False, New Date(Y, 8, dayOfMonth), 3, "Coho", dayOfMonth, "", "", "", -9999, -9999, ""))
            Next
            ' The Trip Date row keeps trips from the start of the second trip's month on, which
            ' leaves out the first trip and keeps the trips that have only releases.
            Answering(Function(dialog)
                          Dim filter As RecFilterForm = DirectCast(dialog, RecFilterForm)
                          filter.FilterComboBox.SelectedIndex = filter.FilterComboBox.FindStringExact("Trip Date")
                          filter.OperatorComboBox.SelectedItem = ">="
                          filter.ValueDateTimePicker.Value = New Date(Y, 8, 1)
                          filter.AddToolStripButton.PerformClick()
                          filter.RefreshAllToolStripButton.PerformClick()
                          Return True
                      End Function, AddressOf form.ReportFilterToolStripButton.PerformClick)
            Dim report As String = Shown()
            Assert.Contains($"Lodge A 04/08/{Y} AM Gus Client Name Species Name Size/Pieces Kept/Rel Marked Location Name Weigh Type Cid Caster Coho 4 pcs Released Pieces", report)
            Assert.Contains($"Lodge A 03/08/{Y} AM Gus Client Name Species Name Size/Pieces Kept/Rel Marked Location Name Weigh Type Cid Caster Coho 3 pcs Released Pieces", report)
            Assert.Contains("Cid Caster Halibut 40.00 lbs Kept Pounds", report)
            Assert.DoesNotContain($"02/07/{Y}", report)
            ' The released report names the client of each release.
            Call New ReportManager(form).writeReport("Dock Side Released Report", "", "", Nothing)
            ' The released report gives a quantity column rather than a weigh type, so the release
            ' of 4 reads "Coho 4".
            Assert.Contains($"Lodge A 04/08/{Y} AM Gus Client Name Species Name Quantity Location Name Cid Caster Coho 4", Shown())
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub DockSideReportByGuideViewByPiecesTotalsOnlyTheFilteredCatch()
        Using folder As New ProgramFolder
            ' Gus's boat, whose catch is put in by guide, with no client.
            AddTabletTrip(New Date(Y, 7, 2), "-9999|Chinook|12.5|True|Pounds", "-9999|Coho|6|True|Pounds", "-9999|Coho|5|True|Pounds")
            ' Trip 1 gets a release of 2 Coho, named by guide in place of a client.
            Assert.True(New TabletReleaseBroker().InsertRecord(1, 2, 1, 1, False, New Date(Y, 7, 2), -9999, "Coho", 2, "", "Gus", "", -9999, -9999, ""))
            Dim form As HomePageForm = StartMainWindow()
            form.ByGuideToolStripMenuItem.PerformClick()
            form.ReportsToolStripButton.PerformClick()
            form.ViewStatusToolStripButton.PerformClick()
            ' Two kept Coho (6 and 5 lb) and the release of 2 give "Coho 2 2"; the single Chinook
            ' gives "1 0".
            Assert.Contains("Species Name Total Kept Total Released Chinook 1 0 Coho 2 2", Shown())
            ' Each row is added to the rows before it; a weight leaves out the released pieces, which have none.
            For Each row In {New With {.Column = "Species Name", .Operator = "=", .Value = "Coho", .Totals = "Coho 2 2"}, New With {.Column = "Weight/Pieces", .Operator = ">", .Value = "5.5", .Totals = "Coho 1 0"}}
                Answering(Function(dialog)
                              Dim filter As RecFilterForm = DirectCast(dialog, RecFilterForm)
                              filter.FilterComboBox.SelectedIndex = filter.FilterComboBox.FindStringExact(row.Column)
                              filter.OperatorComboBox.SelectedItem = row.Operator
                              filter.ValueTextBox.Text = row.Value
                              ' AND joins the new row to the row saved by the previous pass,
                              ' because the dialog keeps its rows between openings.
                              filter.ConditionComboBox.SelectedItem = "AND"
                              filter.AddToolStripButton.PerformClick()
                              filter.RefreshAllToolStripButton.PerformClick()
                              Return True
                          End Function, AddressOf form.ReportFilterToolStripButton.PerformClick)
                ' EndsWith checks the last totals table, the one for the filtered catch: after
                ' species = Coho it is still 2 2, and after weight above 5.5 only the 6 lb Coho is
                ' left, giving 1 0.
                Assert.EndsWith("Species Name Total Kept Total Released " & row.Totals, Shown().TrimEnd())
            Next
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub GuestReportShowsEachGuestsDressedWeightsAndApplyFilterKeepsOneGuest()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            ' A sub-report seen before must not be what Apply Filter shows.
            form.SportCatchToolStripButton.PerformClick()
            form.GuestReportToolStripButton.PerformClick()
            Dim report As String = Shown()
            ' Dressed weights in these reports are 0.6 of the stored weight: 12.5 gives 7.5, 6
            ' gives 3.6 and 9.25 gives 5.55. Catch dates show year first.
            Assert.Contains($"Ann Angler T1 L1 Catch Date Guide Name Species Name Dressed Weight(Lbs) {Y}-07-02 Gus Chinook 7.5 {Y}-07-02 Gus Coho 3.6", report)
            Assert.Contains($"Bob Boater T2 L2 Catch Date Guide Name Species Name Dressed Weight(Lbs) {Y}-07-02 Gus Chinook 5.55", report)
            Assert.Contains("Cid Caster", report)

            ' The client box picks the one guest to keep, and Refresh All applies it.
            form.ClientNameCombobox.SelectedIndex = form.ClientNameCombobox.FindStringExact("Bob Boater")
            form.RefreshAllToolStripButton.PerformClick()
            report = Shown()
            Assert.Contains($"Bob Boater T2 L2 Catch Date Guide Name Species Name Dressed Weight(Lbs) {Y}-07-02 Gus Chinook 5.55", report)
            Assert.DoesNotContain("Ann Angler", report)
            Assert.DoesNotContain("Cid Caster", report)
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub TripWeightReportTotalsEachTripsSpeciesAndApplyFilterKeepsOneTrip()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            form.TripWeightToolStripButton.PerformClick()
            Dim report As String = Shown()
            Assert.Contains("Trip Number/Name Species Name Total Weight (Lbs) Dressed Weight (Lbs)", report)
            ' Weights are totalled per trip name and species: the two Trip A Chinook weigh 12.5 +
            ' 9.25 = 21.75, dressed 21.75 × 0.6 = 13.05. The 40 lb Halibut gives 24.
            Assert.Contains("Trip A Chinook 21.75 13.05 Trip A Coho 6 3.6", report)
            Assert.Contains("Trip B Halibut 40 24", report)

            form.BoardTripNameComboBox.SelectedItem = "Trip B"
            form.RefreshAllToolStripButton.PerformClick()
            report = Shown()
            Assert.Contains("Trip B Halibut 40 24", report)
            Assert.DoesNotContain("Trip A", report)
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub FishBoardShowsTheLatestArrivalsAndFilterByStartDateShowsAnEarlierOne()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            form.FishBoardToolStripButton.PerformClick()
            Dim report As String = Shown()
            Assert.Contains("T3 Cid Caster L3", report)
            ' Before any filter the board shows only guest 3 of the later stay; the first stay's
            ' guests are not on it.
            Assert.Contains("40 lbs Halibut", report)
            Assert.DoesNotContain("Ann Angler", report)

            ' Filter By makes the from-date picker visible; its value is only used after this.
            form.FilterByToolStripButton.PerformClick()
            Assert.True(form.FromDateTimePicker.Visible)
            form.FromDateTimePicker.Value = New Date(Y, 7, 1)
            form.RefreshAllToolStripButton.PerformClick()
            report = Shown()
            ' Each guest's kept catch fills one line: 9.25 lb rounds to 9.3, and a pieces entry
            ' shows as count x species, as in 3xLingcod.
            Assert.Contains("T1 Ann Angler L1 12.5 lbs Chinook 6 lbs Coho", report)
            Assert.Contains("T2 Bob Boater L2 9.3 lbs Chinook 3xLingcod", report)
            Assert.DoesNotContain("Cid Caster", report)
            ' The staff member is left off the board although the stay starts on the same day as
            ' the guests'.
            Assert.DoesNotContain("Sam Staff", report)
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub MammalReportListsTheSightingsOfEachTripThatHasThem()
        Using folder As New ProgramFolder
            AddHandheldTrip("Dev1", New Date(Y, 7, 1, 6, 0, 0), 3, "Chinook|false|12.5|")
            ' This trip has no fish and no sightings, so it must not appear in the mammal report.
            AddHandheldTrip("Dev2", New Date(Y, 7, 2, 6, 0, 0), 3)
            ' One sighting of 3 animals on the first trip, tied to it by device and trip start
            ' text.
            Call New RelationalBroker().ExecuteStatement(New MammalBroker().GetInsertCommand({"type=Mammal", "lodge_name=Lodge A", "device=Dev1", $"trip_start_time={Y}-07-01 06:00:00", $"time={Y}-07-01 08:15:00", "species_name=Orca Whale", "num_seen=3", "alive=true", "certainty=Certain", "behaviour=Travelling"}))
            Dim form As HomePageForm = StartMainWindow()
            form.HandheldToolStripMenuItem2.PerformClick()
            form.MammalReportToolStripButton.PerformClick()
            Dim report As String = Shown()
            Assert.Contains($"Mammal Report Trip ID Name Device Trip Start Time Trip End Time 1 Dev1 07/01/{Y} 06:00:00 07/01/{Y} 10:00:00", report)
            ' The sighting time is written day first and without seconds, unlike the trip times on
            ' the line above.
            Assert.Contains($"Orca Whale 3 01/07/{Y} 08:15 Alive Certain Travelling", report)
            Assert.DoesNotContain("Dev2", report)
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub SportfishStaffAndBiosampleReportsCountTheYearsCatchAndSaveWritesItToExcel()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            form.StaffSportFishCatchToolStripButton.PerformClick()
            ' The staff report has one row per day; the first trip's day carries a 1 before the
            ' next day's row starts.
            Assert.Contains(Day(7, 2).Replace("|", " ") & " 1 " & Day(7, 3).Replace("|", " "), Shown())

            form.SportCatchToolStripButton.PerformClick()
            ' Press is given the save click and the file name, and the sheet is then read back
            ' from that path.
            Press(AddressOf form.SaveToolStripButton.PerformClick, {folder.Path & "sport.xls"})
            Dim rows As String() = SheetRows(folder.Path & "sport.xls")
            ' Each row starts with the day, the weekday and the guide; empty fields mark species
            ' columns with no catch, and the 1, 2 and 3 are counts in their columns.
            Assert.Contains(Day(7, 2) & "|Gus|||||||||1||||||||2||||3||", rows)
            Assert.Contains(Day(8, 2) & "|Gus||||||||||1|||||||||1||||", rows)
            ' The Totals row sums both days column by column, so each column holds the 1 or the 2
            ' and 3 from the day rows above.
            Assert.Contains("Totals||||||||||1|1|||||||2||1||3||", rows)
            Assert.Equal("The Sportfish Catch report was saved successfully", form.ExportSuccessLabel.Text)

            form.BioSampleToolStripButton.PerformClick()
            ' The biosample report lists each halibut of the year with its size, dated day first.
            Assert.Contains($"Date (DD/MM/YYYY) Fish No. Halibut Size 02/07/{Y} 1 22 lbs 02/08/{Y} 1 40 lbs", Shown())
            ' A year with no catch leaves no sized rows once the sub-filter is applied.
            form.YearComboBox.SelectedItem = Y - 1
            form.ApplyFilterSubToolStripButton.PerformClick()
            Assert.DoesNotContain(" lbs", Shown())
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub BiosampleSaveWritesAWorkbookOfItsRowsWithTheDatesDayFirst()
        Using folder As New ProgramFolder
            AddHandheldTrip("Dev1", New Date(Y, 7, 2, 6, 0, 0), 3, "Halibut|false|22|")
            AddHandheldTrip("Dev1", New Date(Y, 8, 2, 6, 0, 0), 3, "Halibut|false|40|")
            ' An ampersand in the lodge name has to be escaped in the saved file for
            ' XDocument.Load below to read it; the title row shows it decoded.
            Execute("UPDATE lodge SET lodge_name = 'Lodge A & Sons'")
            Dim form As HomePageForm = StartMainWindow()
            form.HandheldToolStripMenuItem2.PerformClick()
            form.HandheldTripReportToolStripButton.PerformClick()
            form.BioSampleToolStripButton.PerformClick()
            Press(AddressOf form.SaveToolStripButton.PerformClick, {folder.Path & "bio.xls"})
            Assert.Equal("The Halibut Biosample report was saved successfully", form.ExportSuccessLabel.Text)
            Dim ss As Xml.Linq.XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
            ' Each row becomes its ss:Index attribute, or nothing when absent, then a bar and its
            ' cell texts joined by bars.
            Dim rows = Xml.Linq.XDocument.Load(folder.Path & "bio.xls").Descendants(ss + "Row").Select(Function(r) r.Attribute(ss + "Index")?.Value & "|" & String.Join("|", r.Elements().Select(Function(c) c.Value.Trim())))
            ' The title row has no index; rows 3 and 4 are the two-line header, whose unit reads
            ' Pounds when each fish was weighed in pounds, and each fish row gives the date day
            ' first, the fish number and the weight.
            Assert.Equal({"|Catch Biosample Report (Lodge A & Sons)", "3|Date|Fish No.|Halibut", "4|(DD/MM/YYYY)||Pounds", $"5|02/07/{Y}|1|22", $"6|02/08/{Y}|1|40"}, rows)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DockSideBiosampleSaveGivesEachRowTheUnitItWasWeighedIn()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            ' The trip is added after the window started, and the biosample button still lists it;
            ' this halibut was measured in inches.
            AddTabletTrip(New Date(Y, 8, 3), "3|Halibut|31.25|True|Inches")
            form.BioSampleToolStripButton.PerformClick()
            Press(AddressOf form.SaveToolStripButton.PerformClick, {folder.Path & "bio.xls"})
            Assert.Equal("The Halibut Biosample report was saved successfully", form.ExportSuccessLabel.Text)
            Dim ss As Xml.Linq.XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
            Dim rows = Xml.Linq.XDocument.Load(folder.Path & "bio.xls").Descendants(ss + "Row").Select(Function(r) r.Attribute(ss + "Index")?.Value & "|" & String.Join("|", r.Elements().Select(Function(c) c.Value.Trim())))
            ' With mixed units the header says Size and each size carries its own unit: 31.25
            ' inches shows as 31.3 in. Skip(2) drops the title and the first header row.
            Assert.Equal({"4|(DD/MM/YYYY)||Size", $"5|02/07/{Y}|1|22 lbs", $"6|02/08/{Y}|1|40 lbs", $"7|03/08/{Y}|1|31.3 in"}, rows.Skip(2))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SportfishCatchReportGivesTheCatchOfADayWithNoSubAreaItsOwnRow()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            ' Of Gus's catch on 2 July only Ann's Coho was caught at a location of a sub-area.
            Execute("INSERT INTO location (location_name, stat_area, sub_area) VALUES ('Bay', 12, '12-3')")
            Execute("UPDATE tablet_fish SET location_name = 'Bay' WHERE species_name = 'Coho' AND weight = 6")
            form.SportCatchToolStripButton.PerformClick()
            ' Chinook and Lingcod, caught where no sub-area is known, keep their row ahead of the sub-area's.
            Dim day2 As String = Day(7, 2).Replace("|", " ")
            ' The catch without a sub-area is on the first row of the day, with counts 2 and 3;
            ' the second row, for sub-area 12-3, carries the Coho's 1.
            Assert.Contains($"{day2} Gus 2 3 {day2} Gus 2 12 12-3 1 ", Shown())
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub SendReportMailsTheSportfishReportToTheTickedRecipients()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            Dim outbox As String = MailThroughOutlook(folder)
            form.SportCatchToolStripButton.PerformClick()
            ' On the recipients dialog only head office is ticked and Send is pressed; the
            ' confirmation is answered Yes and any other dialog is cancelled.
            Answering(Function(dialog)
                          If TypeOf dialog Is ReportSendForm Then
                              DirectCast(dialog, ReportSendForm).SendHOCheckBox.Checked = True
                              DirectCast(dialog, ReportSendForm).SendToolStripButton.PerformClick()
                          Else
                              ' DecisionForm in an Is comparison is the form's default instance,
                              ' so only a confirmation shown through that instance gets Yes.
                              dialog.DialogResult = If(dialog Is DecisionForm, DialogResult.Yes, DialogResult.Cancel)
                          End If
                          Return True
                      End Function, AddressOf form.SendToolStripButton.PerformClick)
            Assert.Equal({"Report Recipients", "Are you sure you want to send the Sportfish Catch report?"}, Dialogs)
            ' Single fails unless exactly one mail file was written, so this also shows that one
            ' send was made.
            Dim mail As String = File.ReadAllText(Directory.GetFiles(outbox).Single())
            ' Only the head office address is in To, because only that box was ticked; carriage
            ' returns are removed before comparing.
            Assert.Equal($"To: office@example.org{vbLf}Subject: Sportfish Catch Report{vbLf}Attachment: {folder.Path}Exports\Sportfish Report.xls{vbLf}{vbLf}The attached document contains report information from Lodge A.", mail.Replace(vbCr, "").TrimEnd())
            ' The attachment is the same sportfish sheet a save writes, with the same first day
            ' row.
            Assert.Contains(Day(7, 2) & "|Gus|||||||||1||||||||2||||3||", SheetRows(folder.Path & "Exports/Sportfish Report.xls"))
            form.Close()
            Assert.Equal("", ErrorsBesidesRelease(folder))
        End Using
    End Sub

    <Fact>
    Public Sub SendReportHandsThunderbirdTheWholeBodyWhenTheLodgeNameHasQuotesAndAComma()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            MailThroughOutlook(folder)
            ' The lodge name gets an apostrophe, double quotes and a comma, the characters the
            ' compose argument must carry through.
            Assert.True(New LodgeBroker().UpdateRecord("Ann's ""Big Cove"", Quadra", "", "", "", "", "", "", "Lodge A"))
            ' Thunderbird as its installer registers it, a stand-in that writes its arguments one a line.
            File.WriteAllText(folder.Path & "thunderbird", $"#!/bin/sh{vbLf}printf '%s\n' ""$@"" > '{folder.Path}args.tmp' && mv '{folder.Path}args.tmp' '{folder.Path}args'{vbLf}")
            Process.Start("chmod", $"+x ""{folder.Path}thunderbird""").WaitForExit()
            ' These registry values tell the program where the client's executable is, so it
            ' launches the script written above.
            Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Mozilla\Mozilla Thunderbird", "CurrentVersion", "1.0")
            Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Mozilla\Mozilla Thunderbird\1.0\Main", "PathToExe", folder.Path & "thunderbird")
            form.SportCatchToolStripButton.PerformClick()
            Answering(Function(dialog)
                          If TypeOf dialog Is EMailSetupForm Then
                              DirectCast(dialog, EMailSetupForm).UseThunderbirdCheckBox.Checked = True
                              DirectCast(dialog, EMailSetupForm).SaveToolStripButton.PerformClick()
                          ElseIf TypeOf dialog Is ReportSendForm Then
                              DirectCast(dialog, ReportSendForm).SendHOCheckBox.Checked = True
                              DirectCast(dialog, ReportSendForm).SendToolStripButton.PerformClick()
                              Return True
                          End If
                          dialog.DialogResult = If(dialog Is DecisionForm, DialogResult.Yes, DialogResult.Cancel)
                          Return True
                      End Function, Sub()
                                        ' The settings are saved before the send, so the send uses
                                        ' the client chosen by UseThunderbirdCheckBox.
                                        form.EmailSettingsToolStripMenuItem.PerformClick()
                                        form.SendToolStripButton.PerformClick()
                                    End Sub)
            Dim waited As Integer = 0
            ' The script runs as a separate process and can finish after the click returns, so the
            ' test polls up to about 300 × 100 ms, 30 seconds.
            Do Until File.Exists(folder.Path & "args") OrElse waited > 300
                Threading.Thread.Sleep(100) : waited += 1
            Loop
            ' Removing the keys keeps later tests from finding this client.
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Mozilla")
            ' Thunderbird splits the compose argument at its commas and decodes each value given without quotes.
            Dim args As String() = File.ReadAllLines(folder.Path & "args")
            ' The script writes one argument a line, and the program passed exactly two.
            Assert.Equal(2, args.Length)
            ' Split at commas, the compose string's third piece is the body; it decodes to the
            ' whole text, comma and quotes included, so the body's own comma was escaped.
            Assert.Equal("body=The attached document contains report information from Ann's ""Big Cove"", Quadra.", Uri.UnescapeDataString(args(1).Split(","c)(2)))
            form.Close()
            Assert.Equal("", ErrorsBesidesRelease(folder))
        End Using
    End Sub

    ''' <summary>A certificate for 127.0.0.1 with its key, made by BouncyCastle (Mono has no CertificateRequest).</summary>
    Private Shared Function SelfSignedCertificate() As X509Certificate2
        Dim keys As New BC.Crypto.Generators.RsaKeyPairGenerator
        ' A 2048-bit RSA key pair, generated fresh for each call.
        keys.Init(New BC.Crypto.KeyGenerationParameters(New BC.Security.SecureRandom, 2048))
        Dim pair As BC.Crypto.AsymmetricCipherKeyPair = keys.GenerateKeyPair()
        Dim name As New BC.Asn1.X509.X509Name("CN=127.0.0.1")
        Dim generator As New BC.X509.X509V3CertificateGenerator
        ' Issuer and subject are the same name, so the certificate is self-signed; its serial
        ' number is 1.
        generator.SetSerialNumber(BC.Math.BigInteger.One) : generator.SetIssuerDN(name) : generator.SetSubjectDN(name) : generator.SetPublicKey(pair.Public)
        ' Validity runs from a day before to a day after now, so small clock differences between
        ' making and using it do not matter.
        generator.SetNotBefore(Now.AddDays(-1)) : generator.SetNotAfter(Now.AddDays(1))
        Dim store As BC.Pkcs.Pkcs12Store = New BC.Pkcs.Pkcs12StoreBuilder().Build()
        ' Key and certificate go into one PKCS#12 store, so the certificate loaded from it carries
        ' the private key that AuthenticateAsServer needs.
        store.SetKeyEntry("test", New BC.Pkcs.AsymmetricKeyEntry(pair.Private), {New BC.Pkcs.X509CertificateEntry(generator.Generate(New BC.Crypto.Operators.Asn1SignatureFactory("SHA256WITHRSA", pair.Private)))})
        Using pfx As New MemoryStream
            ' The store is saved and loaded with the same empty password.
            store.Save(pfx, "".ToCharArray(), New BC.Security.SecureRandom)
            Return New X509Certificate2(pfx.ToArray(), "")
        End Using
    End Function

    ''' <summary>The client's stream, with a certificate over SSL as its server.</summary>
    Private Shared Function Opened(ByVal client As Net.Sockets.TcpClient, ByVal certificate As X509Certificate2) As Stream
        ' With no certificate the plain network stream is returned, for the SMTP case without SSL.
        If certificate Is Nothing Then Return client.GetStream()
        Dim ssl As New Net.Security.SslStream(client.GetStream())
        ' Runs the server side of the TLS handshake and blocks until the client has finished it.
        ssl.AuthenticateAsServer(certificate)
        Return ssl
    End Function

    ''' <summary>
    ''' Receives one mail as an SMTP server on 127.0.0.1 port 25, the port the program sends to when
    ''' SSL is off (its port setting is used only with SSL), or with a certificate over SSL from the
    ''' first byte on a free port, given back in port; returns the commands and data received.
    ''' </summary>
    Private Shared Function ReceiveOneMail(Optional ByVal certificate As X509Certificate2 = Nothing, Optional ByRef port As Integer = 25) As Task(Of String)
        ' A port of 0 lets the system pick a free port.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, port)
        listener.Start()
        ' The actual port is written back to the ByRef port before the task starts, so the caller
        ' can put it in the settings; the listener is already listening before the program sends.
        port = DirectCast(listener.LocalEndpoint, Net.IPEndPoint).Port
        Return Task.Run(Function()
                            Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient(), stream As Stream = Opened(client, certificate), reader As New StreamReader(stream), writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
                                ' The listener stops after the first connection, so only that
                                ' client is served.
                                listener.Stop()
                                Dim received As New Text.StringBuilder
                                writer.WriteLine("220 ready")
                                Dim line As String = reader.ReadLine()
                                ' Every command but DATA and QUIT is recorded and answered 250.
                                ' DATA is answered 354; then lines are recorded up to and
                                ' including the lone "." and answered 250. A closed connection
                                ' gives a null line and ends both loops.
                                Do Until line Is Nothing OrElse line = "QUIT"
                                    received.AppendLine(line)
                                    If line = "DATA" Then
                                        writer.WriteLine("354 go on")
                                        Do
                                            line = reader.ReadLine()
                                            received.AppendLine(line)
                                        Loop Until line Is Nothing OrElse line = "."
                                    End If
                                    writer.WriteLine("250 ok")
                                    line = reader.ReadLine()
                                Loop
                                ' QUIT itself is not recorded, so the result is the commands and
                                ' message lines up to it, in order.
                                writer.WriteLine("221 bye")
                                Return received.ToString()
                            End Using
                        End Function)
    End Function

    <Theory, InlineData(False), InlineData(True)>
    Public Sub SendReportMailsTheReportThroughTheSmtpServerOfTheEmailSettings(ByVal useSsl As Boolean)
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            MailThroughOutlook(folder)
            ' With Use SSL, a self-signed certificate that only this test trusts, on a free port.
            Dim certificate As X509Certificate2 = If(useSsl, SelfSignedCertificate(), Nothing)
            ' The callback accepts only a certificate whose hash equals this one's, so the program
            ' trusts the self-signed server.
            If useSsl Then Net.ServicePointManager.ServerCertificateValidationCallback = Function(sender, cert, chain, errors) cert.GetCertHashString() = certificate.GetCertHashString()
            Dim port As Integer = If(useSsl, 0, 25)
            ' The server listens before any click, so the program's connection finds it.
            Dim received As Task(Of String) = ReceiveOneMail(certificate, port)
            Answering(Function(dialog)
                          If TypeOf dialog Is EMailSetupForm Then
                              ' Clearing UseOutlookCheckBox makes the program send through SMTP
                              ' with the host, SSL flag and port set here.
                              DirectCast(dialog, EMailSetupForm).UseOutlookCheckBox.Checked = False
                              DirectCast(dialog, EMailSetupForm).SMTPTextBox.Text = "127.0.0.1"
                              DirectCast(dialog, EMailSetupForm).OutboundSSLCheckBox.Checked = useSsl
                              DirectCast(dialog, EMailSetupForm).OutboundPortTextBox.Text = port.ToString()
                              DirectCast(dialog, EMailSetupForm).SaveToolStripButton.PerformClick()
                          ElseIf TypeOf dialog Is ReportSendForm Then
                              ' With both recipients ticked, the RCPT lines come agency first,
                              ' then head office.
                              DirectCast(dialog, ReportSendForm).SendBRAVETRACheckBox.Checked = True
                              DirectCast(dialog, ReportSendForm).SendHOCheckBox.Checked = True
                              DirectCast(dialog, ReportSendForm).SendToolStripButton.PerformClick()
                              Return True
                          End If
                          dialog.DialogResult = If(dialog Is DecisionForm, DialogResult.Yes, DialogResult.Cancel)
                          Return True
                      End Function, Sub()
                                        form.EmailSettingsToolStripMenuItem.PerformClick()
                                        form.SportCatchToolStripButton.PerformClick()
                                        form.SendToolStripButton.PerformClick()
                                    End Sub)
            ' Waits up to 30 seconds for the whole mail to be received.
            Assert.True(received.Wait(30000))
            ' Reset so later tests get the default certificate checks.
            Net.ServicePointManager.ServerCertificateValidationCallback = Nothing
            Dim mail As String = received.Result
            Assert.Contains($"MAIL FROM:<lodge@example.org>{vbLf}RCPT TO:<agency@example.org>{vbLf}RCPT TO:<office@example.org>{vbLf}DATA", mail)
            Assert.Contains("Subject: Sportfish Catch Report", mail)
            Assert.Contains("The attached document contains report information from Lodge A.", mail)
            Assert.Contains("filename=""Sportfish Report.xls""", mail)
            Assert.Equal({"Email Settings", "Report Recipients", "Are you sure you want to send the Sportfish Catch report?"}, Dialogs)
            form.Close()
            Assert.Equal("", ErrorsBesidesRelease(folder))
        End Using
    End Sub

    <Fact>
    Public Sub ReportSaveWritesTheTripCatchAndGuestCatchFiguresToExcel()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            form.TripCatchReportToolStripButton.PerformClick()
            ' The unfiltered total row: Chinook 2, Coho 1 (guest 3's Coho was released), Halibut 2
            ' (staff and guest 3) and Lingcod 3, in the column order Chinook, Coho (H), Chum,
            ' Sockeye, Pink, Halibut, Lingcod, Rockfish.
            Assert.Contains("6 Cid Caster 40 lbs Total 2 1 0 0 0 2 3 0 0", Shown())
            form.ZaldarenTripNameCombobox.SelectedItem = "Trip A"
            form.RefreshAllToolStripButton.PerformClick()
            Press(AddressOf form.ReportSaveToolStripButton.PerformClick, {folder.Path & "trip.xls"})
            Dim rows As String() = SheetRows(folder.Path & "trip.xls")
            ' Each Trip A fish gets its own numbered row with its size in its species column;
            ' Skip(3) drops the rows above the first fish.
            Assert.Equal({"1|Ann Angler|12.5 lbs||||||||", "2|Ann Angler||6 lbs|||||||", "3|Bob Boater|||||||3 pcs||", "4|Bob Boater|9.25 lbs||||||||"}, rows.Skip(3).Take(4))
            ' With only Trip A, the Halibut total falls from 2 to 0, since neither halibut belongs
            ' to Trip A.
            Assert.Contains("|Total|2|1|0|0|0|0|3|0|0", rows)
            Assert.DoesNotContain(rows, Function(row) row.Contains("Cid Caster"))

            form.GuestCatchReportToolStripButton.PerformClick()
            Press(AddressOf form.ReportSaveToolStripButton.PerformClick, {folder.Path & "guest.xls"})
            rows = SheetRows(folder.Path & "guest.xls")
            ' Counted from the guest's name row, the sixth row is Day Two, when that guest's catch
            ' was taken: the Chinook counts 1 pcs and the Lingcod 3 pcs, with the guide last.
            Dim bob As Integer = Array.IndexOf(rows, "Name|Bob Boater")
            Assert.Equal({"Day Two|1 pcs||||||3 pcs||Gus", "Day Three|||||||||", "Day Four|||||||||", "Total|1|0|0|0|0|0|3|0|"}, rows.Skip(bob + 6).Take(4))
            Assert.Equal("The Guest Catch report was saved successfully", form.ExportSuccessLabel.Text)
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub GuestCatchReportStartsTheDaysOfAGuestWhoKeptNoFishAtDayOne()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            ' Dee, listed after Cid, who kept a fish on his second day, only released one.
            Assert.True(New ClientBroker().InsertRecord(5, "Dee", "Diver", "T5", New Date(Y, 8, 1), New Date(Y, 8, 3), "", "L5", "Trip B"))
            ' A Coho on trip 2 for client 5 with kept False, so the new guest kept nothing.
            Assert.True(New TabletFishBroker().InsertRecord(2, 2, 1, 1, False, New Date(Y, 8, 2), 5, "Coho", 4D, False, "", "", -9999, -9999, "Pounds", "", "", -9999, -9999))
            form.GuestCatchReportToolStripButton.PerformClick()
            ' EndsWith shows the new guest is the last block; with no kept catch the guide still
            ' fills Day One and every total is 0.
            Assert.EndsWith("Dee Diver Licence # L5 ID Tag # T5 Chinook Coho (H) Chum Sockeye Pink Halibut Lingcod Rockfish Guide Name Day One Gus Day Two Day Three Day Four Total 0 0 0 0 0 0 0 0", Shown().TrimEnd())
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub EmailHeadOfficeAndEmailBravetraMailTheSelectedTrips()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            Dim outbox As String = MailThroughOutlook(folder)
            form.ExportToolStripButton.PerformClick()
            ' Selecting all rows sends both dock side trips.
            form.ExportControl.ExportTabletDataGridView.SelectAll()
            ' Every confirmation gets Yes and every other dialog is cancelled.
            Dim yes As Func(Of Form, Boolean) = Function(dialog)
                                                    dialog.DialogResult = If(dialog Is DecisionForm, DialogResult.Yes, DialogResult.Cancel)
                                                    Return True
                                                End Function
            Answering(yes, AddressOf form.EmailHOToolStripButton.PerformClick)
            Dim mail As String = Directory.GetFiles(outbox).Single()
            Assert.StartsWith($"To: office@example.org{vbLf}Subject: BRAVETRA Rec ELog Report", File.ReadAllText(mail).Replace(vbCr, ""))
            Dim rows As String() = SheetRows(Directory.GetFiles(folder.Path & "Exports").Single())
            ' Rows 4 to 9 are the header and then each first-trip fish with its species code and
            ' size; Kept reads True for all five.
            Assert.Equal({"Species Name|Hart Code|Weight/Length/Pieces|Kept|Marked|Location Name", "Chinook|124|12.5|True||", "Coho|115|6|True||", "Lingcod|467|3|True||", "Chinook|124|9.25|True||", "Halibut|614|22|True||"}, rows.Skip(3).Take(6))
            ' Deleted so the next mail is the only file left in the outbox.
            File.Delete(mail)
            ' The marked values set here are what the adipose counts below are built from.
            Execute("UPDATE tablet_fish SET marked = 'Marked' WHERE weight = 9.25")
            Execute("INSERT INTO tablet_fish (trip_id, species_name, weight, kept, marked, weigh_type) VALUES (1, 'Chinook', 1, 1, 'Marked', 'Pieces'), (1, 'Chinook', 1, 1, 'Unmarked', 'Pieces'), (1, 'Coho', 1, 1, 'Unmarked', 'Pieces'), (1, 'Coho', 1, 1, 'Unmarked', 'Pieces')")
            Execute("INSERT INTO tablet_release (trip_id, species_name, quantity, marked) VALUES (1, 'Coho', 2, 'Marked')")

            ' Email BRAVETRA is behind the activation check, stored as the Activate dialog stores it.
            Assert.True(New VersionBroker().UpdateActivated(True))
            Answering(yes, AddressOf form.EmailBRAVETRAToolStripButton.PerformClick)
            Assert.StartsWith($"To: agency@example.org{vbLf}Subject: BRAVETRA Rec ELog Export", File.ReadAllText(Directory.GetFiles(outbox).Single()).Replace(vbCr, ""))
            Dim export As String = File.ReadAllText(Directory.GetFiles(folder.Path & "Exports", "*.xml").Single())
            Assert.Contains($"<trip_date>02/07/{Y}</trip_date>", export)
            Assert.Contains($"<trip_date>02/08/{Y}</trip_date>", export)
            ' Each species of the 2 July trip carries its own counts of unmarked (present) and marked (absent) kept fish, one a row, and of marked released fish.
            Assert.Equal({"Chinook|2|2|", "Coho|3||2", "Halibut|1||", "Lingcod|3||"}, Xml.Linq.XDocument.Parse(export).Root.Elements("header_info").First().Elements("catch_info").Select(Function(c) c.Element("species_name").Value & "|" & c.Element("kept_adipose_present").Value & "|" & c.Element("kept_adipose_absent").Value & "|" & c.Element("released_adipose_absent").Value))
            form.Close()
            Assert.Equal("", ErrorsBesidesRelease(folder))
            Assert.Equal({"Are you sure you want to email the trip report?", "Are you sure you want to email the trip data to the reporting agency?"}, Dialogs)
        End Using
    End Sub

    <Fact>
    Public Sub PrintingTheFishBoardWritesItsSheetThroughExcel()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            form.FishBoardToolStripButton.PerformClick()
            form.FilterByToolStripButton.PerformClick()
            form.FromDateTimePicker.Value = New Date(Y, 7, 1)
            form.RefreshAllToolStripButton.PerformClick()
            Answering(Function(dialog)
                          ' The print dialog's Print button starts the print; returning True keeps
                          ' the answer from cancelling it.
                          DirectCast(dialog, PrintForm).PrintButton.PerformClick()
                          Return True
                      End Function, AddressOf form.PrintToolStripButton.PerformClick)
            ' The print job writes tmp.xls in the program folder as tab-separated lines; cells are
            ' trimmed and joined by bars.
            Dim sheet As String() = File.ReadAllLines(folder.Path & "tmp.xls").Select(Function(line) String.Join("|", line.Split(ControlChars.Tab).Select(Function(cell) cell.Trim()))).ToArray()
            ' The sheet name line comes first, then the report title.
            Assert.Equal({"Sheet2", "Fish Board Report"}, sheet.Take(2))
            ' Each guest's line matches the board row, followed by empty columns and the size mark
            ' Lg.
            Assert.Contains("T1|Ann Angler|L1|12.5 lbs Chinook|6 lbs Coho|||||||||Lg|", sheet)
            Assert.Contains("T2|Bob Boater|L2|9.3 lbs Chinook|3xLingcod|||||||||Lg|", sheet)
            Assert.DoesNotContain(sheet, Function(line) line.Contains("Cid Caster"))
            form.Close()
            Assert.Equal({"Print"}, Dialogs)
            Assert.Equal("", ErrorsBesidesRelease(folder))
        End Using
    End Sub

    <Fact>
    Public Sub PrintCoolerLabelsPrintsTheChosenGuestsCatchOnADymoLabel()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartByClient()
            ' The label files are written into the folder this variable names.
            Environment.SetEnvironmentVariable("DymoLabelFolder", folder.Path & "Labels")
            Answering(Function(dialog)
                          ' Any other dialog, such as the success message, is answered False and
                          ' so cancelled.
                          Dim labels As LabelClientSelectForm = TryCast(dialog, LabelClientSelectForm)
                          If labels Is Nothing Then Return False
                          ' Guests are listed in the order they were added, staff included.
                          Assert.Equal({"Ann Angler", "Bob Boater", "Cid Caster", "Sam Staff"}, labels.ClientListView.Items.Cast(Of ListViewItem).Select(Function(item) item.Text))
                          ' The second guest: the Chinook and the Lingcod entry, split into three
                          ' single-piece rows.
                          labels.ClientListView.Items(1).Selected = True
                          Assert.Equal({"Chinook 9.25 lbs", "Lingcod 1 pc", "Lingcod 1 pc", "Lingcod 1 pc"}, labels.CatchListview.Items.Cast(Of ListViewItem).Select(Function(item) item.Text & " " & item.SubItems(2).Text))
                          ' Unchecking one Lingcod row leaves Lingcod - 2 on the label.
                          labels.CatchListview.Items(3).Checked = False
                          labels.PrintToolStripButton.PerformClick()
                          labels.Close()
                          Return True
                      End Function, AddressOf form.PrintCoolerLabelsToolStripMenuItem.PerformClick)
            Dim label As String = File.ReadAllText(Directory.GetFiles(folder.Path & "Labels").Single()).Replace(vbCr, "")
            ' The label groups the checked catch by species with a count, Chinook - 1 and Lingcod
            ' - 2, and leaves catch_3 empty.
            Assert.EndsWith($"first_name: Bob{vbLf}last_name: Boater{vbLf}trip_start_date: {New Date(Y, 7, 1).ToLongDateString()}{vbLf}licence_number: L2{vbLf}lodge_name: Lodge A{vbLf}catch_1: Chinook - 1{vbLf}{vbLf}catch_2: Lingcod - 2{vbLf}{vbLf}catch_3: {vbLf}", label)
            ' By Room, the label template names the room's occupants.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CoolerLabel.label"), folder.Path & "CoolerLabel.label")
            ' A new guest in room T1 on the same trip.
            Assert.True(New ClientBroker().InsertRecord(5, "Dee", "Diver", "T1", New Date(Y, 7, 1), New Date(Y, 7, 4), "", "L5", "Trip A"))
            ' A kept Coho of client 5 with room T1 given, the room the label below prints.
            Assert.True(New TabletFishBroker().InsertRecord(1, 2, 1, 1, False, New Date(Y, 7, 2), 5, "Coho", 4D, True, "", "", -9999, -9999, "Pounds", "", "T1", -9999, -9999))
            form.ByRoomToolStripMenuItem.PerformClick()
            Answering(Function(dialog)
                          Dim labels As LabelClientSelectForm = TryCast(dialog, LabelClientSelectForm)
                          If labels Is Nothing Then Return False
                          ' Each guest is listed under the room number; either occupant prints the room.
                          labels.ClientListView.Items.Cast(Of ListViewItem).Last(Function(item) item.Text = "T1").Selected = True
                          labels.PrintToolStripButton.PerformClick()
                          labels.Close()
                          Return True
                      End Function, AddressOf form.PrintCoolerLabelsToolStripMenuItem.PerformClick)
            ' The label file with the greatest name is taken as the one just printed.
            label = File.ReadAllText(Directory.GetFiles(folder.Path & "Labels").Max()).Replace(vbCr, "")
            ' The occupants are joined by a comma in first_name, and licence_number holds the room
            ' number.
            Assert.EndsWith($"TEXT: Occupants: {vbLf}TEXT_1: {vbLf}TEXT__1: Room #:{vbLf}first_name: Ann Angler, Dee Diver{vbLf}last_name: {vbLf}trip_start_date: {New Date(Y, 7, 1).ToLongDateString()}{vbLf}licence_number: T1{vbLf}lodge_name: Lodge A{vbLf}catch_1: Coho - 1{vbLf}{vbLf}catch_2: {vbLf}catch_3: {vbLf}", label)
            form.Close()
            Assert.Equal("", ErrorsBesidesRelease(folder))
            ' Each print shows the selection dialog, then the success message.
            Assert.Equal({"Cooler Labels", "The label(s) were printed successfully.", "Cooler Labels", "The label(s) were printed successfully."}, Dialogs)
        End Using
    End Sub

    <Fact>
    Public Sub PaperLogbookReportListsTripsWithTheirCatchAndItsFilterAndOrderApply()
        Using folder As New ProgramFolder
            Dim trips As New HalibutTripInfoBroker
            For Each trip In {New With {.Day = 3, .Marina = "Marina A", .Species = "Lingcod", .Kept = 2, .Released = 1}, New With {.Day = 9, .Marina = "Marina B", .Species = "Halibut", .Kept = 1, .Released = 0}}
                ' Each trip has the same guide, a six-to-noon outing, vessel B1, a permit made
                ' from the day, its marina, and one catch row counted in pieces.
                Assert.True(trips.InsertTripVesselCatchInfo(-9999, "Otto", New Date(Y, 6, trip.Day), True, New Date(Y, 6, trip.Day, 6, 0, 0), New Date(Y, 6, trip.Day, 12, 0, 0), 6, 4, True, 12, "12-1", "Cove", -9999, "", "", False, "B1", "P" & trip.Day, False, "", "", trip.Marina, False, "", "", "",
                    New List(Of HalibutSalmonCatch), New List(Of HalibutCatch) From {New HalibutCatch With {.SpeciesName = trip.Species, .Kept = trip.Kept, .Released = trip.Released, .WeighType = "pcs"}}, New List(Of HalibutBioData)))
            Next
            Dim form As HomePageForm = StartMainWindow()
            form.PaperLogbookToolStripMenuItem.PerformClick()
            form.ReportsToolStripButton.PerformClick()
            Dim control As ReportControl = form.HalibutControl.Controls.OfType(Of ReportControl)().Single()
            ' Mono's browser keeps no document text, so the page is made again as LoadReport makes it.
            Dim report As Func(Of String) = Function() Regex.Replace(Net.WebUtility.HtmlDecode(Regex.Replace(control.ReportManager.GenerateReport(control.ReportSettings, If(control.ReportSettings.OrderByListViewItems Is Nothing, "", control.ReportSettings.GetOrderBy()), control.Filter, "", form), "<[^>]*>", " ")).Replace(ChrW(&H2011), "-"c), "\s+", " ")
            ' Without an order the later trip comes first.
            Assert.Matches($"Marina B B1 Otto {Y}-06-09 .* Halibut 1 pcs 0 pcs .*Marina A B1 Otto {Y}-06-03 .* Lingcod 2 pcs 1 pcs", report())

            Answering(Function(dialog)
                          Dim order As OrderByForm = DirectCast(dialog, OrderByForm)
                          ' Ordering by Date Fished puts the earlier trip first.
                          order.ColumnComboBox.SelectedIndex = order.ColumnComboBox.FindStringExact("Date Fished")
                          order.AddToolStripButton.PerformClick()
                          order.ApplyToolStripButton.PerformClick()
                          Return True
                      End Function, AddressOf control.ReportOrderByToolStripButton.PerformClick)
            Assert.Matches("Marina A .* Lingcod 2 pcs .*Marina B .* Halibut 1 pcs", report())

            Answering(Function(dialog)
                          Dim filter As FilterForm = DirectCast(dialog, FilterForm)
                          filter.FilterComboBox.SelectedIndex = filter.FilterComboBox.FindStringExact("Vessel/Lodge/Marina Name")
                          ' Index 0 is the first operator, which the filter text below shows to be
                          ' "=".
                          filter.OperatorComboBox.SelectedIndex = 0
                          filter.ValueTextBox.Text = "Marina A"
                          filter.AddToolStripButton.PerformClick()
                          filter.ApplyToolStripButton.PerformClick()
                          Return True
                      End Function, AddressOf control.ReportFilterToolStripButton.PerformClick)
            ' The filter is kept as text, with the column in brackets and the value in quotes.
            Assert.Equal("[Vessel/Lodge/Marina Name] = 'Marina A'", control.Filter)
            Assert.Contains("Lingcod 2 pcs 1 pcs", report())
            Assert.DoesNotContain("Marina B", report())
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PaperLogbookFilterTakesAValueAgainAfterANullOperatorAndListsLikeOnce()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartMainWindow()
            form.PaperLogbookToolStripMenuItem.PerformClick()
            form.ReportsToolStripButton.PerformClick()
            Dim control As ReportControl = form.HalibutControl.Controls.OfType(Of ReportControl)().Single()
            Dim typable As Boolean, likes As Integer
            Answering(Function(dialog)
                          Dim filter As FilterForm = DirectCast(dialog, FilterForm)
                          ' Each column picked in turn, the text column last.
                          For i As Integer = 0 To filter.FilterComboBox.Items.Count - 1
                              filter.FilterComboBox.SelectedIndex = i
                          Next
                          filter.FilterComboBox.SelectedIndex = filter.FilterComboBox.FindStringExact("Vessel/Lodge/Marina Name")
                          ' After each column was picked in turn, the text column's list holds
                          ' Like once, so the operator list is built anew on each pick rather than
                          ' added to.
                          likes = filter.OperatorComboBox.Items.Cast(Of Object).Count(Function(o) o.ToString() = "Like")
                          filter.OperatorComboBox.SelectedIndex = filter.OperatorComboBox.FindStringExact("Is Null")
                          ' Back to the first operator after Is Null, the value box has to be
                          ' enabled again.
                          filter.OperatorComboBox.SelectedIndex = 0
                          typable = filter.ValueTextBox.Enabled
                          ' Returning False cancels the dialog, so nothing is applied.
                          Return False
                      End Function, AddressOf control.ReportFilterToolStripButton.PerformClick)
            Assert.Equal(1, likes)
            Assert.True(typable)
            form.Close()
        End Using
    End Sub

    <Theory>
    <InlineData("ConvertWeight(10, 'LBS', 'KG', 2)", "4.54")>
    <InlineData("ConvertWeight(2, 'KG', 'LBS', 1)", "4.4")>
    <InlineData("ConvertWeight(3, 'LBS', 'OZ', 1)", "")>
    <InlineData("ConvertLength(10, 'CM', 'IN', 1)", "3.9")>
    <InlineData("ConvertLength(10, 'IN', 'CM', 1)", "25.4")>
    <InlineData("GetPeriod('2026-07-02 06:00:00', '2026-07-02 11:00:00')", "AM")>
    <InlineData("GetPeriod('2026-07-02 13:00:00', '2026-07-02 17:00:00')", "PM")>
    <InlineData("GetPeriod('2026-07-02 10:00:00', '2026-07-02 15:00:00')", "Mid Day")>
    <InlineData("GetPeriod('2026-07-02 08:00:00', '2026-07-02 17:00:00')", "All Day")>
    <InlineData("GetPeriod('2026-07-02 20:00:00', '2026-07-03 02:00:00')", "Late Night")>
    Public Sub ReportSqlFunctionsConvertUnitsAndNameTripPeriods(ByVal expression As String, ByVal expected As String)
        Using folder As New ProgramFolder, connection As Data.SQLite.SQLiteConnection = RelationalBroker.GetConnection()
            connection.Open()
            ' Convert.ToString turns a null result into "", the pound-to-ounce case. 10 lb is
            ' 4.536 kg, rounded to 4.54. Periods go by the start and end hours: 06 to 11 AM, 13 to
            ' 17 PM, 10 to 15 Mid Day, 08 to 17 All Day, 20 to 02 Late Night.
            Assert.Equal(expected, Convert.ToString(New Data.SQLite.SQLiteCommand("SELECT " & expression, connection).ExecuteScalar()))
        End Using
    End Sub

    <Theory>
    <InlineData("12.5", "Pounds", "12.50 lbs")>
    <InlineData("12", "Pounds", "12.00 lbs")>
    <InlineData("3", "Pieces", "3 pcs")>
    <InlineData("30.5", "Inches", "30.50 in")>
    <InlineData("76", "Centimeters", "76 cm")>
    Public Sub DockSideSizeColumnShowsEachWeighTypeInItsUnit(ByVal weight As String, ByVal weighType As String, ByVal expected As String)
        ' The form is never shown here; the report is drawn through writeReport alone.
        Using folder As New ProgramFolder, form As New HomePageForm
            AddTabletTrip(New Date(Y, 7, 2), $"-9999|Chinook|{weight}|True|{weighType}")
            ' CatchBy and CurrentReportName are set directly, as the menus would set them.
            CatchBy = "By Lodge"
            CurrentReportName = "Dock Side Trip Report"
            Call New ReportManager(form).writeReport("Dock Side Trip Report", "", "", Nothing)
            ' Pounds and inches get two decimals, while pieces and centimetres get none: 12
            ' becomes 12.00 lbs, and 76 stays 76 cm.
            Assert.Contains($"Chinook {expected} Kept {weighType}", Shown())
        End Using
    End Sub

    <Fact>
    Public Sub DockSideReportByRoomFilteredByWeightListsTheRoomsReleasesToo()
        Using folder As New ProgramFolder
            AddTabletTrip(New Date(Y, 7, 2))
            ' A kept Chinook with room R1 given.
            Assert.True(New TabletFishBroker().InsertRecord(1, 2, 1, 1, False, New Date(Y, 7, 2), -9999, "Chinook", 12.5D, True, "", "", -9999, -9999, "Pounds", "", "R1", -9999, -9999))
            ' A release of 2 Coho in room R1.
            Assert.True(New TabletReleaseBroker().InsertRecord(1, 2, 1, 1, False, New Date(Y, 7, 2), -9999, "Coho", 2, "", "", "R1", -9999, -9999, ""))
            Dim form As HomePageForm = StartMainWindow()
            form.ByRoomToolStripMenuItem.PerformClick()
            form.ReportsToolStripButton.PerformClick()
            Answering(Function(dialog)
                          Dim filter As RecFilterForm = DirectCast(dialog, RecFilterForm)
                          filter.FilterComboBox.SelectedIndex = filter.FilterComboBox.FindStringExact("Weight/Pieces")
                          filter.OperatorComboBox.SelectedItem = ">"
                          filter.ValueTextBox.Text = "1"
                          filter.AddToolStripButton.PerformClick()
                          filter.RefreshAllToolStripButton.PerformClick()
                          Return True
                      End Function, AddressOf form.ReportFilterToolStripButton.PerformClick)
            Dim report As String = Shown()
            Assert.Contains("R1 Chinook 12.50 lbs Kept Pounds", report)
            ' The release of 2 pieces is still listed under the Weight/Pieces filter above 1.
            Assert.Contains("R1 Coho 2 pcs Released Pieces", report)
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Theory>
    <InlineData("fish.weight", ">", "5.5", "<TRIPFILTER></TRIPFILTER><CATCHFILTER>AND (fish.weight > '5.5')</CATCHFILTER>")>
    <InlineData("fish.released", "=", "True", "<TRIPFILTER></TRIPFILTER><CATCHFILTER>AND (fish.released = 1 )</CATCHFILTER>")>
    <InlineData("fish.released", "=", "False", "<TRIPFILTER></TRIPFILTER><CATCHFILTER>AND ( fish.released = 0 )</CATCHFILTER>")>
    <InlineData("guide_name", "=", "O'Neil", "<TRIPFILTER>WHERE guide_name = 'O''Neil'</TRIPFILTER><CATCHFILTER></CATCHFILTER>")>
    <InlineData("trip_date", ">=", "2026-07-05", "<TRIPFILTER>WHERE LTrim(STRFTIME('%Y', trip_date)) || LTRIM(STRFTIME('%m', trip_date)) || LTRIM(STRFTIME('%d', trip_date)) >= '20260705'</TRIPFILTER><CATCHFILTER></CATCHFILTER>")>
    Public Sub ReportFilterRowsBecomeTripAndCatchConditions(ByVal column As String, ByVal comparison As String, ByVal value As String, ByVal expected As String)
        Using form As New HomePageForm
            ' A filter array as the filter dialog keeps it: its rows, then one empty slot.
            Dim row As New ListViewItem({"", column, comparison, value})
            row.SubItems(1).Tag = column
            ' A catch column becomes an AND condition in CATCHFILTER, and a trip column a WHERE in
            ' TRIPFILTER. True and False become 1 and 0, an apostrophe is doubled, and a date
            ' value loses its dashes to be compared as eight digits.
            Assert.Equal(expected, form.ProcessFilter({row, Nothing}))
        End Using
    End Sub

    <Fact>
    Public Sub StaffSportfishWithNoGuestsThisYearCoversThisYearFromItsFirstDay()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartMainWindow()
            form.StaffSportFishCatchToolStripButton.PerformClick()
            Dim report As String = Shown()
            ' With no guests, the report covers the current year and starts at its first day.
            Assert.Contains($"Sportfish Catch Program {Y}", report)
            Assert.Contains(Day(1, 1).Replace("|", " "), report)
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub
End Class
