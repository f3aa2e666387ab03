Imports System.Data.SQLite

''' <summary>
''' The catch and trip data-entry jobs, each run from the main window on a fresh program
''' folder with the shipped areas and species and a few locations.
''' </summary>
Public Class DataEntryJobsTests

    Private Shared Sub Exec(ByVal sql As String, ParamArray values() As Object)
        ' The database path is built from the current directory at the time of the call, so
        ' seeding lands in whatever program folder is current when the test runs.
        Using connection As SQLiteConnection = RelationalBroker.GetConnection(Directory.GetCurrentDirectory() & "/Database/Rec_ELog.S3DB")
            connection.Open()
            Using command As New SQLiteCommand(sql, connection)
                ' Zero values leave the command with no parameters, which suits literal-only
                ' statements such as the location insert.
                For i As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("p" & i, values(i))
                Next
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>One location in each of the shipped stat areas 12 and 13 (the species are the shipped ones).</summary>
    Private Shared Sub SeedLookups()
        ' Two location rows of three values each: one in stat area 12 with sub-area '12-3' and one
        ' in stat area 13 with 'All'. The logbook fills below pick area 12 and then index 0 of the
        ' sub-area and location lists, which relies on these rows.
        Exec("INSERT INTO location VALUES ('Bay A', 12, '12-3'), ('Point B', 13, 'All')")
    End Sub

    ''' <summary>Shows the main window, lets its start-up run, then picks the device.</summary>
    Friend Shared Function StartMainWindow(ByVal device As String, Optional ByVal form As HomePageForm = Nothing) As HomePageForm
        ' Clearing the shared message list first means a test's later checks on Dialogs see only
        ' messages raised from this start onward.
        Dialogs.Clear()
        ' Tests that need the program's default form instance pass it in; the others get a fresh
        ' window.
        If form Is Nothing Then form = New HomePageForm
        Assert.True(ShowAndStart(form))
        ' Clicking only an unchecked entry whose text matches means an already selected device is
        ' never clicked again, and an unknown device name leaves the selection unchanged.
        For Each item As ToolStripMenuItem In form.DeviceTypeToolStripMenuItem.DropDownItems
            If item.Text = device AndAlso Not item.Checked Then Click(item)
        Next
        Return form
    End Function

    ''' <summary>Clicks as a user would; a dialog the click opens is closed and its message kept.</summary>
    Private Shared Sub Click(ByVal item As ToolStripItem)
        ' The lambda performs the click and returns True at once, so RunUntil's wait ends as soon
        ' as the click has returned.
        RunUntil(Function()
                     item.PerformClick()
                     Return True
                 End Function)
    End Sub

    ''' <summary>
    ''' Depth-first search of parent's descendants in control order, returning the first control of
    ''' type T. The parent itself is never tested, and a match deep under an earlier child wins over
    ''' a direct later child. Nothing is returned when no descendant matches.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal parent As Control) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then Return DirectCast(c, T)
            ' Recursing before moving to the next sibling is what gives the depth-first order
            ' described above.
            Dim inner As T = Find(Of T)(c)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Selects the paper-logbook device and opens its screen; the logbook control is then looked up
    ''' inside the shared HalibutLogbookPanel.
    ''' </summary>
    Private Shared Function OpenLogbook() As HomePageForm
        Dim form As HomePageForm = StartMainWindow("Paper Logbook")
        Click(form.LogbookToolStripButton)
        Return form
    End Function

    ''' <summary>
    ''' Fills every required field of one paper-logbook trip. Gear 08:00 to 11:30 gives the 3.5
    ''' hours fished the tests expect. The angler count is taken as text so callers can pass values
    ''' that are not numbers.
    ''' </summary>
    Private Shared Sub FillLogbookTrip(ByVal log As LogbookControl, ByVal vessel As String, ByVal anglers As String, ByVal chinookKept As Integer, ByVal lingcodKept As Integer)
        log.VesselLodgeMarinaTextbox.Text = vessel
        log.OperatorsNameTextbox.Text = "Op " & vessel
        log.InterviewedYesRadioButton.Checked = True
        log.GuidedNoRadioButton.Checked = True
        log.GearStartTextbox.Text = "08:00"
        log.GearEndTextbox.Text = "11:30"
        log.NumberAnglersTextbox.Text = anglers
        ' Area "12" matches the seeded location in stat area 12, so the sub-area and location
        ' lists have an entry at index 0.
        log.CreelAreaComboBox.SelectedItem = "12"
        log.SubAreaComboBox.SelectedIndex = 0
        log.FishingLocationComboBox.SelectedIndex = 0
        ' Row 0 of the salmon grid, cell 1, is the count the read-back later checks, and row 0 of
        ' the other-catch grid is the one read back as Lingcod.
        log.SalmonDataGridView.Rows(0).Cells(1).Value = chinookKept
        log.OtherCatchDataGridView.Rows(0).Cells(1).Value = lingcodKept
    End Sub

    ''' <summary>Makes the given cells of a row current in turn, as Tab does: Mono writes "" back into each blank one left.</summary>
    Private Shared Sub TabAcross(ByVal grid As DataGridView, ByVal row As Integer, ParamArray cells() As Integer)
        ' The grid takes the focus first so that each change of current cell leaves the previous
        ' cell as a user's Tab would, committing whatever the cell holds.
        grid.Select()
        For Each cell In cells
            ' Each assignment ends the edit in the cell left. Listing a cell twice, as the callers
            ' do with cell 3, visits it again after the others.
            grid.CurrentCell = grid.Rows(row).Cells(cell)
        Next
    End Sub

    ''' <summary>
    ''' Two trips are saved, the window is closed and disposed, and a new one reads them back; the
    ''' asserts run on both the screen and the brokers.
    ''' </summary>
    <Fact>
    Public Sub PaperLogbookTripsAreSavedAndReadBackAfterARestart()
        Using folder As New ProgramFolder
            SeedLookups()
            Dim form As HomePageForm = OpenLogbook()
            Dim log As LogbookControl = Find(Of LogbookControl)(form.HalibutLogbookPanel)
            ' A non-numeric angler count is refused and nothing is stored.
            FillLogbookTrip(log, "Vessel One", "two", 2, 1)
            Click(log.VesselSaveToolStripButton)
            Assert.True(log.LogbookSummaryInfoFailureLabel.Visible)
            Assert.Equal("There is an error with the required fields.", log.LogbookSummaryInfoFailureLabel.Text)
            Assert.Empty(New HalibutTripInfoBroker().GetRecords(False))
            ' Only the angler count is corrected; the other fields from the failed attempt are
            ' kept and the second save succeeds.
            log.NumberAnglersTextbox.Text = "2"
            Click(log.VesselSaveToolStripButton)
            Assert.True(log.LogbookSummaryInfoSuccessLabel.Visible)
            ' Starts a blank trip so the second fill becomes a separate record instead of
            ' overwriting the first.
            Click(log.NewVesselToolStripButton)
            FillLogbookTrip(log, "Vessel Two", "3", 1, 4)
            ' Tab passes the blank count cells and the biological grid's entry row, its species cell too.
            TabAcross(log.SalmonDataGridView, 0, 1, 2, 3, 4, 5)
            TabAcross(log.OtherCatchDataGridView, 0, 1, 2)
            ' Row 0 of the biological grid is visited before any sample exists; the trip must
            ' still save, so blank cells passed this way must not be taken as entered values.
            TabAcross(log.BiologicalDataDataGridView, 0, 3, 0, 1, 2, 3, 5, 9)
            ' One quota halibut kept brings its biological sample row, which needs a round weight.
            Dim halibut As DataGridViewRow = log.OtherCatchDataGridView.Rows(log.OtherCatchDataGridView.RowCount - 1)
            ' The species cell holds Species objects, so the value assigned is the matching object
            ' from the cell's own list, not the name string.
            halibut.Cells(0).Value = CType(halibut.Cells(0), DataGridViewComboBoxCell).Items.Cast(Of Species).Single(Function(s) s.SpeciesName = "Halibut (Quota)")
            halibut.Cells(1).Value = "1"
            log.BiologicalDataDataGridView.Rows(0).Cells(5).Value = "12.5"
            log.BiologicalDataDataGridView.Rows(0).Cells(6).Value = "lbs"
            ' This save succeeds only because the sample row created by the halibut count was
            ' given a weight and unit just above.
            Click(log.VesselSaveToolStripButton)
            Assert.True(log.LogbookSummaryInfoSuccessLabel.Visible)
            form.Close()
            form.Dispose()

            ' A fresh window opened on the same folder shows that the trips come from the database
            ' and not from the earlier form's state.
            form = OpenLogbook()
            log = Find(Of LogbookControl)(form.HalibutLogbookPanel)
            ' The first step back lands on the most recently saved trip (the second vessel) and
            ' the next one on the first trip.
            Click(log.PreviousLogToolStripButton)
            Assert.Equal("Vessel Two", log.VesselLodgeMarinaTextbox.Text)
            Assert.Equal("3", log.NumberAnglersTextbox.Text)
            ' Derived from the gear times, not stored text: 08:00 to 11:30 is 3 hours 30 minutes,
            ' shown as "3.5".
            Assert.Equal("3.5", log.HoursFishedTextbox.Text)
            Assert.Equal("1", log.SalmonDataGridView.Rows(0).Cells(1).Value.ToString)
            Assert.Equal("4", log.OtherCatchDataGridView.Rows(0).Cells(1).Value.ToString)
            Click(log.PreviousLogToolStripButton)
            Assert.Equal("Vessel One", log.VesselLodgeMarinaTextbox.Text)
            Assert.Equal("2", log.SalmonDataGridView.Rows(0).Cells(1).Value.ToString)
            form.Close()
            ' The paper-logbook trips are read with False here; the quota-halibut test reads its
            ' own trips with True. The expected order of the vessels is the order in which they
            ' were saved.
            Dim trips As List(Of HalibutTripInfo) = New HalibutTripInfoBroker().GetRecords(False)
            Assert.Equal({"Vessel One", "Vessel Two"}, trips.Select(Function(t) t.VesselLodgeMarina))
            ' trips(1) is the second vessel, whose Lingcod count was 4 in the second fill.
            Assert.Equal(4, New HalibutCatchBroker().GetRecords(trips(1).TripID).Single(Function(c) c.SpeciesName = "Lingcod").Kept)
            Dim sample As HalibutBioData = New HalibutBioDataBroker().GetRecords(trips(1).TripID).Single()
            Assert.Equal({"Halibut (Quota)", "12.5", "lbs"}, {sample.SpeciesName, sample.Weight.ToString(), sample.WeightUnit})
            ' No message box was raised anywhere in the run, and nothing was written to the error
            ' log.
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub PaperLogbookHalibutSamplesGoWhenTheirCatchRowChangesSpecies()
        Using folder As New ProgramFolder
            SeedLookups()
            Dim form As HomePageForm = OpenLogbook()
            Dim log As LogbookControl = Find(Of LogbookControl)(form.HalibutLogbookPanel)
            ' Two quota halibut bring two locked sample rows; another species in their place takes them away.
            Dim halibut As DataGridViewRow = log.OtherCatchDataGridView.Rows(log.OtherCatchDataGridView.RowCount - 1)
            ' The cell's Species list is kept so the species can be swapped for a different one
            ' later in the test.
            Dim species = CType(halibut.Cells(0), DataGridViewComboBoxCell).Items.Cast(Of Species)()
            halibut.Cells(0).Value = species.Single(Function(s) s.SpeciesName = "Halibut (Quota)")
            halibut.Cells(1).Value = "2"
            ' Counts the biological rows whose species cell reads "Halibut (Quota)"; rows with an
            ' empty species cell are skipped by the null check.
            Dim samples = Function() log.BiologicalDataDataGridView.Rows.Cast(Of DataGridViewRow).Count(Function(r) r.Cells(0).Value IsNot Nothing AndAlso r.Cells(0).Value.ToString = "Halibut (Quota)")
            Assert.Equal(2, samples())
            ' Takes the first listed species that has a name and is not quota halibut, so the test
            ' does not depend on one particular species being shipped.
            halibut.Cells(0).Value = species.First(Function(s) Not String.IsNullOrEmpty(s.SpeciesName) AndAlso s.SpeciesName <> "Halibut (Quota)")
            Assert.Equal(0, samples())
            ' Closing runs inside RunUntil, like a click, so any box raised while the window
            ' closes is handled instead of blocking the test.
            RunUntil(Function()
                         form.Close()
                         Return True
                     End Function)
        End Using
    End Sub

    <Fact>
    Public Sub PaperLogbookHalibutSampleWeighsOnceItsPastedLengthIsANumber()
        Using folder As New ProgramFolder
            SeedLookups()
            ' The control is built with two Nothing arguments and hosted in a bare form, so it
            ' works here without the main window.
            Dim host As New Form
            Dim log As New LogbookControl(Nothing, Nothing)
            host.Controls.Add(log)
            host.Show()
            ' Setting the halibut species and a count of 1 in the new row creates the one sample
            ' row that the length is typed into below.
            Dim halibut As DataGridViewRow = log.OtherCatchDataGridView.Rows(log.OtherCatchDataGridView.RowCount - 1)
            halibut.Cells(0).Value = CType(halibut.Cells(0), DataGridViewComboBoxCell).Items.Cast(Of Species).Single(Function(s) s.SpeciesName = "Halibut (Quota)")
            halibut.Cells(1).Value = "1"
            ' A length pasted into the sample row that is no number gives no weight; typed again as one, it does.
            Dim bio As DataGridView = log.BiologicalDataDataGridView
            bio.Select()
            ' "1OO" is written with letter O's, so it is not a number; the loop then enters "100"
            ' through the same edit path.
            For Each length In {"1OO", "100"}
                bio.CurrentCell = bio.Rows(0).Cells(3)
                ' Editing goes through BeginEdit, the editing control and EndEdit, so the value
                ' arrives as a committed edit rather than a direct cell assignment.
                bio.BeginEdit(True)
                bio.EditingControl.Text = length
                bio.EndEdit()
                ' The unit is set after each length; the assert checks the state after the second
                ' pass.
                bio.Rows(0).Cells(4).Value = "cm"
            Next
            ' The weight is computed from length 100 cm with unit cm, giving 12.56 in kg; it is
            ' compared as text through CStr.
            Assert.Equal({"12.56", "kg"}, {CStr(bio.Rows(0).Cells(5).Value), CStr(bio.Rows(0).Cells(6).Value)})
            host.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Selects the quota-halibut device and opens its logbook screen in the same shared panel as
    ''' the paper logbook.
    ''' </summary>
    Private Shared Function OpenHalibut() As HomePageForm
        Dim form As HomePageForm = StartMainWindow("Quota Halibut")
        Click(form.RecHalibutToolStripButton)
        Return form
    End Function

    ''' <summary>
    ''' Fills one quota-halibut trip. Vessel index 0 is the only licensed vessel once the licence is
    ''' saved, and gearEnd is a parameter so a test can pass an impossible time.
    ''' </summary>
    Private Shared Sub FillHalibutTrip(ByVal log As HalibutLogbookControl, ByVal operatorName As String, ByVal gearEnd As String, ByVal lingcodKept As Integer)
        log.NameCombobox.SelectedIndex = 0
        log.OperatorsNameTextbox.Text = operatorName
        log.InterviewedNoRadioButton.Checked = True
        log.GuidedYesRadioButton.Checked = True
        log.GearStartTextbox.Text = "07:00"
        log.GearEndTextbox.Text = gearEnd
        log.NumberAnglersTextbox.Text = "4"
        ' Index 1 of the sub-area list is picked here, where the paper logbook uses index 0.
        log.CreelSubAreaComboBox.SelectedIndex = 1
        log.SalmonDataGridView.Rows(0).Cells(1).Value = 1
        log.OtherCatchDataGridView.Rows(0).Cells(1).Value = lingcodKept
    End Sub

    ''' <summary>
    ''' Licence, then two trips, then a restart and read-back through both the screen and the
    ''' brokers.
    ''' </summary>
    <Fact>
    Public Sub QuotaHalibutVesselAndTripsAreSavedAndReadBackAfterARestart()
        Using folder As New ProgramFolder
            SeedLookups()
            Dim form As HomePageForm = OpenHalibut()
            ' No licence yet: the licence screen is offered instead.
            Assert.Single(Dialogs)
            Click(form.LicencesToolStripMenuItem)
            Dim licences As LicenceControl = Find(Of LicenceControl)(form.LicencePanel)
            licences.VesselLodgeMarina0Textbox.Text = "Sea Star"
            licences.LicenceCategory0Textbox.Text = "XRQ"
            licences.LicenceNumber0Textbox.Text = "77"
            ' Year 99 is refused, and the count check after the save shows no vessel row was
            ' stored.
            licences.LicenceYear0Textbox.Text = "99"
            licences.Active0Checkbox.Checked = True
            Click(licences.SaveToolStripButton)
            Assert.Equal(0, New VesselInfoBroker().GetRecordCount)
            ' Using the current year makes the same entries valid; the licence number is then read
            ' back as the integer 77.
            licences.LicenceYear0Textbox.Text = CStr(Today.Year)
            Click(licences.SaveToolStripButton)
            Assert.Equal(77, New VesselInfoBroker().GetRecords().Single().LicenceNumber)

            Click(form.RecHalibutToolStripButton)
            Dim log As HalibutLogbookControl = Find(Of HalibutLogbookControl)(form.HalibutLogbookPanel)
            ' Gear end "25:00" is not a valid 24-hour time, so the first save is refused with the
            ' required-fields message.
            FillHalibutTrip(log, "Ann", "25:00", 2)
            Click(log.VesselSaveToolStripButton)
            Assert.Equal("There is an error with the required fields.", log.VesselSummaryInfoFailureLabel.Text)
            log.GearEndTextbox.Text = "12:00"
            TabAcross(log.SalmonDataGridView, 0, 1, 2, 3, 4, 5)
            TabAcross(log.OtherCatchDataGridView, 0, 1, 2)
            TabAcross(log.BiologicalDataDataGridView, 0, 3, 0, 1, 2, 3, 5, 9)
            ' One quota halibut kept brings its biological sample row, which needs a round weight.
            log.OtherCatchDataGridView.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = "Halibut (Quota)").Cells(1).Value = "1"
            log.BiologicalDataDataGridView.Rows(0).Cells(5).Value = "12.5"
            log.BiologicalDataDataGridView.Rows(0).Cells(6).Value = "lbs"
            Click(log.VesselSaveToolStripButton)
            Assert.Equal("The information was saved successully.", log.VesselSummaryInfoSuccessLabel.Text)
            Click(log.NewVesselToolStripButton)
            ' Gear 07:00 to 09:30 and a Lingcod count of 3 are what the read-back below checks.
            ' The save result is not asserted here; the read-back shows it was stored.
            FillHalibutTrip(log, "Bob", "09:30", 3)
            Click(log.VesselSaveToolStripButton)
            form.Close()
            form.Dispose()

            form = OpenHalibut()
            log = Find(Of HalibutLogbookControl)(form.HalibutLogbookPanel)
            Click(log.PreviousLogToolStripButton)
            Assert.Equal("Bob", log.OperatorsNameTextbox.Text)
            ' The vessel name comes back through the licence-backed list, showing that the trip
            ' keeps its link to the licence.
            Assert.Equal("Sea Star", log.NameCombobox.Text)
            ' 07:00 to 09:30 is 2 hours 30 minutes, shown as "2.5".
            Assert.Equal("2.5", log.HoursFishedTextbox.Text)
            Assert.Equal("3", log.OtherCatchDataGridView.Rows(0).Cells(1).Value.ToString)
            Click(log.PreviousLogToolStripButton)
            Assert.Equal("Ann", log.OperatorsNameTextbox.Text)
            Assert.Equal("1", log.SalmonDataGridView.Rows(0).Cells(1).Value.ToString)
            form.Close()
            ' With True the broker returns the quota-halibut trips in save order, so trips(0) is
            ' the first trip saved, the one with the halibut sample.
            Dim trips As List(Of HalibutTripInfo) = New HalibutTripInfoBroker().GetRecords(True)
            Assert.Equal({"Ann", "Bob"}, trips.Select(Function(t) t.OperatorsName))
            ' The single salmon row of the first trip stores the count of 1 that the fill put in
            ' salmon row 0.
            Assert.Equal(1, New HalibutSalmonCatchBroker().GetRecords(trips(0).TripID).Single().PresentKept)
            Dim sample As HalibutBioData = New HalibutBioDataBroker().GetRecords(trips(0).TripID).Single()
            Assert.Equal({"Halibut (Quota)", "12.5", "lbs"}, {sample.SpeciesName, sample.Weight.ToString(), sample.WeightUnit})
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub
    ''' <summary>The lodge and its "Tablet" location (the species the dockside screens weigh are the shipped ones).</summary>
    Private Shared Sub SeedDockside()
        ' Builds on the basic lookups. The lodge is given a fresh GUID for its identifier column,
        ' and 'Bay A' is bound to the "Tablet" module with a flag of 1.
        SeedLookups()
        Assert.True(New LodgeBroker().InsertRecord("Harbour Lodge", "", "", Guid.NewGuid.ToString, "", "", ""))
        Exec("INSERT INTO module_location VALUES ('Bay A', 'Tablet', 1)")
    End Sub

    ''' <summary>
    ''' Button counterpart of Click, running the press inside RunUntil so any box it opens is
    ''' handled.
    ''' </summary>
    Private Shared Sub Press(ByVal button As Button)
        RunUntil(Function()
                     button.PerformClick()
                     Return True
                 End Function)
    End Sub

    ''' <summary>
    ''' Opens the dockside window both ways, then checks review, catch board and a converted length
    ''' against two stored trips.
    ''' </summary>
    <Fact>
    Public Sub DocksideWindowOpensFromBothStartsAndReviewsStoredTrips()
        Using folder As New ProgramFolder
            SeedDockside()
            ' From the main window, the Tablet button opens the Dockside window as a dialog.
            Dim home As HomePageForm = StartMainWindow("Tablet")
            ' The click returns once the dialog it opened has been closed, and the window's title
            ' is recorded among the messages, as the Contains assert on Dialogs expects.
            Click(home.TabletToolStripButton)
            home.Close()
            Assert.Contains(New DocksideMainform().Text, Dialogs)
            Dim broker As New TabletTripBroker
            For Each anglers In {2, 4}
                ' A -9999 TripID, and a weight of -9999.9999 with an empty unit, are what each
                ' sample is built with; the broker call below stores it with its trip.
                Dim sample As New TabletBioData With {.TripID = -9999, .SpeciesName = "Halibut", .ForkLength = 100D, .ForkLengthUnit = "cm", .Weight = -9999.9999D, .WeightUnit = "", .Sex = "F"}
                ' One trip per angler count, 2 and 4, each with one kept marked Chinook, no
                ' releases, one halibut sample and no licences. The broker reports success as
                ' True.
                Assert.True(broker.InsertRecordAndCatch(Now, "", False, Today, "", "Bay A", "", "", "", "Harbour Lodge", "lodge", anglers, 1, 1, False, Today.AddHours(8), Today.AddHours(12), "Halibut", New List(Of TabletFish) From {New TabletFish With {.DateEntered = Now, .ClientID = -9999, .SpeciesName = "Chinook", .Weight = 9.5D, .Kept = True, .Marked = "Marked", .LocationName = "Bay A", .WeighType = "Weight (pounds)", .GuideName = "", .RoomNumber = ""}}, New List(Of TabletRelease), New List(Of TabletBioData) From {sample}, New List(Of TabletAnglerLicenceTabletTrip)))
            Next
            ' The /dockside start command makes DocksideMainform the main window.
            CatchBy = "By Lodge"
            Dim dockside As New DocksideMainform
            dockside.Show()
            Press(Find(Of DocksideSplashControl)(dockside).ReviewButton)
            ' Both stored trips appear in the review list, one item each.
            Assert.Equal(2, Find(Of DocksideReviewControl)(dockside).CatchListview.Items.Count)
            Press(Find(Of DocksideReviewControl)(dockside).MainMenuButton)
            Press(Find(Of DocksideSplashControl)(dockside).CatchBoardButton)
            Assert.NotNull(Find(Of DocksideReportControl)(dockside))
            dockside.Close()
            ' The stored halibut length comes back converted by the ConvertLength SQL function.
            Dim trips As List(Of TabletTrip) = broker.GetRecords()
            ' The broker's order is not relied on; sorting gives {2, 4} in either case.
            Assert.Equal({2, 4}, trips.Select(Function(t) t.TotalFishers).OrderBy(Function(n) n))
            ' The 100 cm halibut length comes back as 39.37 inches, since 100 / 2.54 = 39.370.
            Assert.Equal(39.37D, New TabletBioDataBroker().GetHalibutRecords(trips(0).TripID).Single().LengthInInch)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    ''' <summary>
    ''' The catch board's date is picked in the date dialog: a day that the month or year then chosen
    ''' has not becomes that month's last day, and a February 29 opens the dialog again.
    ''' </summary>
    <Fact>
    Public Sub CatchBoardDateIsPickedWhenTheMonthOrYearChosenIsShorter()
        Using folder As New ProgramFolder
            SeedDockside()
            CatchBy = "By Lodge"
            Dim dockside As New DocksideMainform
            dockside.Show()
            Press(Find(Of DocksideSplashControl)(dockside).CatchBoardButton)
            Dim board As DocksideReportControl = Find(Of DocksideReportControl)(dockside)
            ' Handles the modal date dialog opened by the trip-date button, setting values as a
            ' user would and confirming with OK.
            WithDialog(Of DateForm)(board.TripDateButton,
                Sub(d)
                    d.YearCombobox.SelectedItem = 2024
                    ' January 2024 with day 31 is set first, so that switching the month to
                    ' February forces the day out of range.
                    d.MonthCombobox.SelectedIndex = 0
                    d.DayCombobox.SelectedItem = 31
                    ' February 2024 has 29 days, so day 31 becomes 29, and the button then reads
                    ' "Feb 29, 2024".
                    d.MonthCombobox.SelectedIndex = 1
                    d.OKButton.PerformClick()
                End Sub)
            Assert.Equal("Feb 29, 2024", board.TripDateButton.Text)
            WithDialog(Of DateForm)(board.TripDateButton,
                Sub(d)
                    ' Only the year changes. 2023 is not a leap year, so February 29 becomes the
                    ' month's last day, 28.
                    d.YearCombobox.SelectedItem = 2023
                    d.OKButton.PerformClick()
                End Sub)
            Assert.Equal("Feb 28, 2023", board.TripDateButton.Text)
            dockside.Close()
        End Using
    End Sub
    ''' <summary>
    ''' A daily trip entered on the catch screen of the Dockside window as a user would: a marked
    ''' Chinook, two unmarked Coho, a Lingcod picked in the new row of the other-catch grid with its
    ''' count typed into the cell entry moves to, and a biosample. After a restart it is opened from
    ''' the review list, a Yelloweye is added the same way, and the catch board lists them all.
    ''' Cells are typed into after a click on them (Mono opens the list of a new-row cell on the
    ''' second click); pressing Save takes the focus from the grid. Cells left blank, also those the
    ''' user tabs through (Mono writes "" into them), are stored as not recorded.
    ''' </summary>
    <Fact>
    Public Sub DocksideDailyTripCatchAndBiosampleAreEnteredOnTheCatchScreen()
        Using folder As New ProgramFolder
            SeedDockside()
            CatchBy = "By Lodge"
            ' Every box raised from here on is collected; the full sequence is checked in order
            ' near the end.
            Dialogs.Clear()
            Dim dockside As New DocksideMainform
            dockside.Show()
            Press(Find(Of DocksideSplashControl)(dockside).EnterCatchButton)
            Dim entry As DocksideCatchControl2012 = Find(Of DocksideCatchControl2012)(dockside)
            entry.FishingLocationCombobox.SelectedIndex = 0
            ' One press of the period button; the trip checked at the end shows a start of 06:00
            ' and a stop of 12:00.
            Press(entry.PeriodButton)
            entry.TargetSpeciesCombobox.SelectedIndex = 0
            entry.NumberOfAnglersTextbox.Text = "2"
            entry.NumberOfBoatsTextbox.Text = "1"
            entry.NumberOfGuidesTextbox.Text = "1"
            ' Salmon rows keyed by the species name in cell 0, so the rows are found by name and
            ' not by position.
            Dim salmon = entry.SalmonDataGridView.Rows.Cast(Of DataGridViewRow).ToDictionary(Function(r) CStr(r.Cells(0).Value))
            entry.SalmonDataGridView.Select()
            entry.SalmonDataGridView.CurrentCell = salmon("Chinook").Cells(1)
            ' From Chinook cell 1, Tab moves entry to cell 2, so the "1" goes into the column read
            ' back as a marked Chinook. The read-back shows Chinook cell 2 = "1" and a stored
            ' "Chinook Marked 1".
            Tab(entry.SalmonDataGridView)
            entry.SalmonDataGridView.EditingControl.Text = "1"
            ' Two more Tabs pass over blank cells; these must be stored as not recorded and must
            ' not fail the save.
            Tab(entry.SalmonDataGridView)
            Tab(entry.SalmonDataGridView)
            ' Coho cell 1 is set directly; it is stored as "Coho Unmarked 2", so cell 1 holds the
            ' unmarked count.
            salmon("Coho").Cells(1).Value = "2"
            ' A pasted count that is no number is refused and nothing is stored.
            EnterOtherCatch(entry, "Lingcod", "one")
            ' The refused save raises exactly one box, and no trip reaches the store.
            Assert.Equal({"There is an error with the required fields."}, Dialogs)
            Assert.Empty(New TabletTripBroker().GetRecords())
            ' The Lingcod row is still current with its count cell, so editing it again replaces
            ' "one" with "1" before saving.
            entry.OtherCatchDataGridView.BeginEdit(True)
            entry.OtherCatchDataGridView.EditingControl.Text = "1"
            Tab(entry.OtherCatchDataGridView)
            ' Focus moves to Save first, so the grid gives up its edit before the press.
            entry.SaveButton.Select()
            Press(entry.SaveButton)
            ' The trip also holds a second kept marked Chinook and a released one, as the tablet's catch form stores them.
            For Each kept In {False, True}
                Exec("INSERT INTO tablet_fish (trip_id, date_entered, client_id, species_name, weight, kept, marked, location_name, weigh_type, guide_name, room_number) SELECT trip_id, date_entered, client_id, species_name, weight, @p0, marked, location_name, weigh_type, guide_name, room_number FROM tablet_fish WHERE species_name = 'Chinook' AND kept = @p1", kept, True)
            Next
            WithDialog(Of DockSideBioDataForm)(entry.BioDataButton,
                Sub(bio)
                    ' The species is picked from the list that the first cell opens, as a user does.
                    bio.BiologicalDataDataGridView.BeginEdit(True)
                    ' Picking through the editing ComboBox follows the user's path; EndEdit then
                    ' commits it to the first sample row.
                    CType(bio.BiologicalDataDataGridView.EditingControl, ComboBox).SelectedItem = "Chinook"
                    bio.BiologicalDataDataGridView.EndEdit()
                    ' Chinook is offered for as many samples as Chinook were kept: two, the released one not counted.
                    Dim offered = Function(row As Integer) CType(bio.BiologicalDataDataGridView.Rows(row).Cells(0), DataGridViewComboBoxCell).Items.Contains("Chinook")
                    ' Two Chinook are kept, so after one sample the next row still offers Chinook.
                    Assert.True(offered(1))
                    bio.BiologicalDataDataGridView.CurrentCell = bio.BiologicalDataDataGridView.Rows(1).Cells(0)
                    bio.BiologicalDataDataGridView.BeginEdit(True)
                    CType(bio.BiologicalDataDataGridView.EditingControl, ComboBox).SelectedItem = "Chinook"
                    bio.BiologicalDataDataGridView.EndEdit()
                    ' Two Chinook samples use up the two kept fish; the released copy gives no
                    ' third offer.
                    Assert.False(offered(2))
                    ' The second sample is taken back: blanking its species removes its row.
                    bio.BiologicalDataDataGridView.CurrentCell = bio.BiologicalDataDataGridView.Rows(1).Cells(0)
                    bio.BiologicalDataDataGridView.BeginEdit(True)
                    ' An empty species in the second sample row takes that row away, leaving the
                    ' first sample and one other row.
                    CType(bio.BiologicalDataDataGridView.EditingControl, ComboBox).SelectedItem = ""
                    bio.BiologicalDataDataGridView.EndEdit()
                    Assert.Equal(2, bio.BiologicalDataDataGridView.Rows.Count)
                    With bio.BiologicalDataDataGridView.Rows(0)
                        ' Cell 1 holds the length and cell 2 its unit; cell 5 is the sex and cell
                        ' 6 the head tag number, as the stored sample read below shows.
                        .Cells(1).Value = "72"
                        .Cells(2).Value = "cm"
                        .Cells(5).Value = "F"
                        .Cells(6).Value = "501"
                        bio.BiologicalDataDataGridView.CurrentCell = .Cells(8)
                    End With
                    ' A Tab out of cell 8 passes a blank cell before saving, so the sample's
                    ' untouched numbers are stored as -9999.
                    Tab(bio.BiologicalDataDataGridView)
                    bio.SaveButton.Select()
                    bio.SaveButton.PerformClick()
                End Sub)
            dockside.Close()

            ' A new window on the same folder reads the saved trip back from the store.
            dockside = New DocksideMainform
            dockside.Show()
            Press(Find(Of DocksideSplashControl)(dockside).ReviewButton)
            Dim review As DocksideReviewControl = Find(Of DocksideReviewControl)(dockside)
            ' Each review item carries its fish object in Tag; the Lingcod item is picked so Edit
            ' opens the trip that holds it.
            review.CatchListview.Items.Cast(Of ListViewItem).Single(Function(i) TypeOf i.Tag Is TabletFish AndAlso DirectCast(i.Tag, TabletFish).SpeciesName = "Lingcod").Selected = True
            Press(review.EditButton)
            entry = Find(Of DocksideCatchControl2012)(dockside)
            salmon = entry.SalmonDataGridView.Rows.Cast(Of DataGridViewRow).ToDictionary(Function(r) CStr(r.Cells(0).Value))
            ' The reloaded catch screen shows what was entered: one marked Chinook in cell 2, two
            ' Coho in cell 1, and Lingcod with count 1 in the first other-catch row.
            Assert.Equal({"1", "2", "Lingcod", "1"}, {CStr(salmon("Chinook").Cells(2).Value), CStr(salmon("Coho").Cells(1).Value), CStr(entry.OtherCatchDataGridView.Rows(0).Cells(0).Value), CStr(entry.OtherCatchDataGridView.Rows(0).Cells(1).Value)})
            EnterOtherCatch(entry, "Yelloweye", "1")
            Press(entry.MainMenuButton)
            Press(Find(Of DocksideSplashControl)(dockside).CatchBoardButton)
            dockside.Close()
            ' One refusal and three successful saves: the trip, the biosample, and the edit adding
            ' Yelloweye.
            Assert.Equal({"There is an error with the required fields.", "Saved Successfully", "Saved Successfully", "Saved Successfully"}, Dialogs)
            ' The catch board writes an HTML report; the file it names is read to check that every
            ' species line is there.
            Dim board As String = File.ReadAllText(ReportManager.HTMLFileName)
            Assert.All({"Chinook - 1 pcs", "Coho - 2 pcs", "Lingcod - 1 pcs", "Yelloweye - 1 pcs"}, Sub(line) Assert.Contains(line, board))
            Dim trip As TabletTrip = New TabletTripBroker().GetRecords().Single()
            Assert.Equal({"Bay A", "06:00", "12:00", "2"}, {trip.Area1, trip.StartTime.ToString("HH:mm"), trip.StopTime.ToString("HH:mm"), CStr(trip.TotalFishers)})
            ' Each fish becomes "species marked count", since Weight holds the count here. Lingcod
            ' and Yelloweye have an empty marked value, hence the double space.
            Dim fish = New TabletFishBroker().GetRecords(trip.TripID).Select(Function(f) f.SpeciesName & " " & f.Marked & " " & f.Weight)
            ' After the last save the stored fish are exactly those the grid shows; the Chinook
            ' rows inserted by SQL are gone, and the next assert shows no release is stored.
            Assert.Equal({"Chinook Marked 1", "Coho Unmarked 2", "Lingcod  1", "Yelloweye  1"}, fish.OrderBy(Function(f) f))
            Dim sample As TabletBioData = New TabletBioDataBroker().GetRecords(trip.TripID).Single()
            ' Length, unit, sex and head tag are as typed; the DNA, scale-book and scale numbers
            ' were never filled and read back as -9999.
            Assert.Equal({"Chinook", "72", "cm", "F", "501", "-9999", "-9999", "-9999"}, {sample.SpeciesName, CStr(sample.ForkLength), sample.ForkLengthUnit, sample.Sex, CStr(sample.HeadTagNumber), CStr(sample.DNANumber), CStr(sample.ScaleBookNumber), CStr(sample.ScaleNumber)})
            Assert.Empty(New TabletReleaseBroker().GetRecords(trip.TripID))
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    ''' <summary>Picks the species in the new row of the other-catch grid, types the count where entry moves to, and saves.</summary>
    Private Shared Sub EnterOtherCatch(ByVal entry As DocksideCatchControl2012, ByVal species As String, ByVal count As String)
        ' Picks a species into the other-catch grid's new row and types its count, then saves.
        ' Each call adds one row.
        Dim other As DataGridView = entry.OtherCatchDataGridView
        other.Select()
        ' The new row is the grid's placeholder row for additions; editing it makes a real row.
        other.CurrentCell = other.Rows(other.NewRowIndex).Cells(0)
        other.BeginEdit(True)
        Dim list As ComboBox = DirectCast(other.EditingControl, ComboBox)
        ' FindStringExact returns -1 for a species not in the list, which leaves nothing selected.
        list.SelectedIndex = list.FindStringExact(species)
        ' Moving to cell 1 commits the species and opens the count cell for editing, so
        ' EditingControl here is the count's text box.
        other.CurrentCell = other.CurrentRow.Cells(1)
        other.EditingControl.Text = count
        ' Focus moves to Save so the grid commits the typed count before the press.
        entry.SaveButton.Select()
        Press(entry.SaveButton)
    End Sub
    ''' <summary>Presses Tab in the grid's cell being edited, as a user does (Mono's SendKeys needs an active window, which Xvfb has not).</summary>
    Private Shared Sub Tab(ByVal grid As DataGridView)
        ' Sends a key-down window message (message &H100) carrying Keys.Tab to the cell editor's
        ' own preprocessing, so the grid moves to the next cell as it would for a real key press.
        ' The grid must be editing, or EditingControl is Nothing.
        grid.EditingControl.PreProcessMessage(System.Windows.Forms.Message.Create(grid.EditingControl.Handle, &H100, New IntPtr(Keys.Tab), IntPtr.Zero))
    End Sub
    ''' <summary>
    ''' Clicks item and runs act on the first T dialog it opens; a message box that act or the click
    ''' opens is closed and its message kept, and the T dialog is closed after act.
    ''' </summary>
    Private Shared Sub WithDialog(Of T As Form)(ByVal item As Object, ByVal act As Action(Of T))
        ' Shared by both timer handlers; it makes act run only once and lets the closer know when
        ' to start closing boxes of type T.
        Dim acted As Boolean = False
        ' Windows Forms timers: their ticks run on the UI thread while the modal dialog's message
        ' loop is pumping inside PerformClick. The actor ticks every 20 ms and the closer every 50
        ' ms.
        Using actor As New Timer With {.Interval = 20}, closer As New Timer With {.Interval = 50}
            AddHandler actor.Tick, Sub()
                                       ' Takes the first visible modal form of type T; a hidden or
                                       ' modeless one is ignored.
                                       Dim dialog As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso f.Modal)
                                       If dialog Is Nothing OrElse acted Then Return
                                       acted = True
                                       act(dialog)
                                       ' If act did not close the dialog itself, setting Cancel
                                       ' ends its modal loop so PerformClick can return. A result
                                       ' act already set is left as it is.
                                       If dialog.Visible AndAlso dialog.DialogResult = DialogResult.None Then dialog.DialogResult = DialogResult.Cancel
                                   End Sub
            AddHandler closer.Tick, Sub()
                                        ' Before act runs, a box of type T is not closed, so when
                                        ' T is MessageForm the confirmation stays for act to
                                        ' answer. Other message boxes are closed at any time.
                                        ' ToList takes a snapshot before the loop changes any
                                        ' form.
                                        For Each box In Application.OpenForms.OfType(Of MessageForm)().Where(Function(f) f.Visible AndAlso f.Modal AndAlso (acted OrElse Not TypeOf f Is T)).ToList()
                                            ' The message text is kept in the shared list that the
                                            ' tests assert on.
                                            Dialogs.Add(box.Message)
                                            box.DialogResult = DialogResult.Cancel
                                        Next
                                    End Sub
            actor.Start()
            closer.Start()
            ' item is typed as Object, so PerformClick is bound late and works for buttons and
            ' tool-strip items alike. The call returns only after the dialog it opens has been
            ' closed.
            item.PerformClick()
        End Using
        ' Fails the test when no visible modal T ever appeared, for example when the click was
        ' refused before opening it.
        Assert.True(acted)
    End Sub

    ''' <summary>Two handheld trips as the handheld import leaves them, each with a catch and a fishery.</summary>
    Private Shared Sub SeedHandheld()
        ' For each of trips 1 and 2: a lodge trip starting id days ago at 07:00 and lasting 5
        ' hours, a kept marked Chinook and a released unmarked Coho both at 08:00, and a Salmon
        ' fishery from 07:00 to 11:00.
        SeedLookups()
        Exec("INSERT INTO guide (guide_name) VALUES ('Al'), ('Bo')")
        For Each id In {1, 2}
            Dim start As Date = Today.AddDays(-id).AddHours(7)
            Exec("INSERT INTO trip (trip_id, lodge_name, device, trip_start_time, guide_name, total_anglers, trip_end_time) VALUES (@p0, 'Harbour Lodge', 'HH1', @p1, 'Al', 2, @p2)", id, start, start.AddHours(5))
            ' Both fish use the same @p0 and @p1 values, so they share the trip and a time one
            ' hour after the trip starts.
            Exec("INSERT INTO fish (trip_id, fish_id, time, species_name, released, marked, weight, stat_area, sub_area) VALUES (@p0, 1, @p1, 'Chinook', 0, 'Marked', 8.5, 12, '12-1'), (@p0, 2, @p1, 'Coho', 1, 'Unmarked', 4, 12, '12-1')", id, start.AddHours(1))
            Exec("INSERT INTO trip_fishery (trip_id, fishery, start_time, end_time, target_species) VALUES (@p0, 'Salmon', @p1, @p2, 'Chinook')", id, start, start.AddHours(4))
        Next
    End Sub

    <Fact>
    Public Sub HandheldTripFisheryAndCatchAreUpdatedAndDeletedFromTheMainWindow()
        Using folder As New ProgramFolder
            SeedHandheld()
            ' The program's default form instance is passed in, because the handheld list views
            ' and dialogs are driven through it.
            Dim form As HomePageForm = StartMainWindow("Handheld", Global.ZallaTra.My.MyProject.Forms.HomePageForm)
            Click(form.ModifyDataToolStripMenuItem)
            ' Two seeded trips give two list items.
            Assert.Equal(2, form.TripListView.Items.Count)
            form.TripListView.Items(0).Selected = True
            Dim trip As Trip = CType(form.TripListView.Items(0).Tag, Trip)
            WithDialog(Of HandheldTripForm)(form.UpdateTripToolStripButton,
                Sub(dialog)
                    ' "five" is refused with the required-fields box and nothing is saved; the
                    ' second Save with "5" succeeds.
                    dialog.TotalAnglersTextbox.Text = "five"
                    dialog.SaveToolStripButton.PerformClick()
                    dialog.TotalAnglersTextbox.Text = "5"
                    dialog.GuideNameComboBox.SelectedItem = "Bo"
                    dialog.SaveToolStripButton.PerformClick()
                End Sub)
            Assert.Contains("There is an error with the required fields.", Dialogs)
            Assert.Equal(5, New TripBroker().GetRecord(trip.TripID).TotalAnglers)
            ' Column 3 of the trip list shows the guide, so the list is refreshed with the new
            ' guide after the save.
            Assert.Equal("Bo", form.TripListView.Items(0).SubItems(3).Text)

            form.TripListView.Items(0).Selected = True
            form.FisheryListView.Items(0).Selected = True
            WithDialog(Of HandheldFisheryForm)(form.UpdateFishery_ToolStripButton,
                Sub(dialog)
                    dialog.FisheryComboBox.SelectedItem = "Groundfish"
                    ' 10:15 is still after the only remaining catch at 08:00, which is what keeps
                    ' the fishery from being deletable later on.
                    dialog.EndTimeMaskedTextBox.Text = "10:15"
                    dialog.SaveToolStripButton.PerformClick()
                End Sub)
            Dim fishery As TripFishery = New TripFisheryBroker().GetRecords(trip.TripID).Single()
            Assert.Equal({"Groundfish", "10:15"}, {fishery.Fishery, fishery.EndTime.ToString("HH:mm")})

            form.TripListView.Items(0).Selected = True
            form.CatchListView.Items(0).Selected = True
            WithDialog(Of HandheldCatchForm)(form.UpdateCatch_ToolStripButton,
                Sub(dialog)
                    ' Only the weight changes; the next assert shows the marked value stays as
                    ' stored.
                    dialog.WeightTextbox.Text = "9.25"
                    dialog.SaveToolStripButton.PerformClick()
                End Sub)
            Assert.Equal(9.25D, New FishBroker().GetRecord(trip.TripID, 1).Weight)
            Assert.Equal("Marked", New FishBroker().GetRecord(trip.TripID, 1).Marked)

            ' Each delete asks first; only Yes removes the row.
            form.TripListView.Items(0).Selected = True
            form.CatchListView.Items(0).Selected = True
            ' The confirmation box is answered Yes by act, because the closer does not touch a T
            ' box until act has run.
            WithDialog(Of MessageForm)(form.DeleteHandheldCatchButton, Sub(dialog) dialog.DialogResult = DialogResult.Yes)
            ' One of the two fish is gone. Both were at 08:00, so either one left keeps the
            ' fishery's time in use.
            Assert.Single(New FishBroker().GetRecords(trip.TripID))
            form.FisheryListView.Items(0).Selected = True
            ' The remaining fish at 08:00 falls inside the fishery's 07:00 to 10:15, so the delete
            ' fails with the database error box and the fishery stays.
            WithDialog(Of MessageForm)(form.DeleteHandheldTripFisheryButton, Sub(dialog) dialog.DialogResult = DialogResult.Yes)
            ' A fishery whose time still holds a catch is kept.
            Assert.Single(New TripFisheryBroker().GetRecords(trip.TripID))
            Assert.Contains("There was an error deleting the information from the database.", Dialogs)
            WithDialog(Of MessageForm)(form.DeleteHandheldTripButton, Sub(dialog) dialog.DialogResult = DialogResult.Yes)
            form.Close()
            ' Deleting the trip leaves only the other seeded trip.
            Assert.Equal(1, New TripBroker().GetRecords().Count)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub
    ''' <summary>Two dockside trips as the tablet leaves them: a kept fish, a release and a halibut sample each.</summary>
    Private Shared Function SeedTabletTrips() As List(Of TabletTrip)
        ' Adds a client with ID 1 whose dates run from yesterday to tomorrow. For anglers 2 and 4
        ' it stores a trip with a kept Chinook for that client, a released pair of Coho with
        ' client -9999, and a 100 cm halibut sample.
        SeedDockside()
        Exec("INSERT INTO client (client_id, first_name, last_name, tag_number, start_date, end_date) VALUES (1, 'Ann', 'Lee', '12', @p0, @p1)", Today.AddDays(-1), Today.AddDays(1))
        Dim broker As New TabletTripBroker
        For Each anglers In {2, 4}
            Dim kept As New TabletFish With {.DateEntered = Now, .ClientID = 1, .SpeciesName = "Chinook", .Weight = 9.5D, .Kept = True, .Marked = "Marked", .LocationName = "Bay A", .WeighType = "Weight (pounds)", .GuideName = "", .RoomNumber = ""}
            Dim released As New TabletRelease With {.ClientID = -9999, .SpeciesName = "Coho", .Quantity = 2, .LocationName = "Bay A", .Marked = "Unmarked", .GuideName = "", .RoomNumber = ""}
            Dim sample As New TabletBioData With {.TripID = -9999, .SpeciesName = "Halibut", .ForkLength = 100D, .ForkLengthUnit = "cm", .Weight = -9999.9999D, .WeightUnit = "", .Sex = "F"}
            Assert.True(broker.InsertRecordAndCatch(Now, "", False, Today, "", "Bay A", "", "", "", "Harbour Lodge", "lodge", anglers, 1, 1, False, Today.AddHours(8), Today.AddHours(12), "Halibut", New List(Of TabletFish) From {kept}, New List(Of TabletRelease) From {released}, New List(Of TabletBioData) From {sample}, New List(Of TabletAnglerLicenceTabletTrip)))
        Next
        ' The stored trips are returned so tests can reach each trip's catch by its ID.
        Return broker.GetRecords()
    End Function

    <Fact>
    Public Sub TabletTripAndCatchAreModifiedAndDeletedFromTheMainWindow()
        Using folder As New ProgramFolder
            Dim trips As List(Of TabletTrip) = SeedTabletTrips()
            Dim form As HomePageForm = StartMainWindow("Tablet", Global.ZallaTra.My.MyProject.Forms.HomePageForm)
            ' The lodge catch mode is picked before the data screen is opened.
            Click(form.ByLodgeToolStripMenuItem)
            Click(form.ModifyDataToolStripMenuItem)
            Dim edit As EditDataControl = Find(Of EditDataControl)(form.TabletDataPanel)
            Assert.Equal(2, edit.TabletListView.Items.Count)
            edit.TabletListView.Items(0).Selected = True
            Dim trip As TabletTrip = CType(edit.TabletListView.Items(0).Tag, TabletTrip)
            WithDialog(Of TabletTripForm)(edit.UpdateTabletTripToolStripButton,
                Sub(dialog)
                    ' The period is picked before saving, together with the boat count under test.
                    dialog.PeriodComboBox.SelectedIndex = 0
                    ' "two" is refused with the required-fields box; "3" is then saved as the
                    ' trip's boat count.
                    dialog.TotalNumBoatsTextbox.Text = "two"
                    dialog.SaveToolStripButton.PerformClick()
                    dialog.TotalNumBoatsTextbox.Text = "3"
                    dialog.SaveToolStripButton.PerformClick()
                End Sub)
            Assert.Contains("There is an error with the required fields.", Dialogs)
            Assert.Equal(3, New TabletTripBroker().GetRecord(trip.TripID).TotalBoats)

            ' The catch tab is selected before the trip is picked again, so the catch list is
            ' filled for that trip.
            edit.Tablet_Main_TabControl.SelectedTab = edit.TabletCatch_TabPage
            edit.TabletListView.Items(0).Selected = True
            edit.TabletCatchListView.Items(0).Selected = True
            WithDialog(Of TabletCatchForm)(edit.UpdateTabletCatch_ToolStripButton,
                Sub(dialog)
                    dialog.WeightTextBox.Text = "11.5"
                    dialog.SaveToolStripButton.PerformClick()
                End Sub)
            ' Each seeded trip has one kept fish, so Single holds; the weight edit is stored as
            ' 11.5.
            Assert.Equal(11.5D, New TabletFishBroker().GetRecords(trip.TripID).Single().Weight)

            edit.TabletListView.Items(0).Selected = True
            edit.TabletCatchListView.Items(0).Selected = True
            ' Yes in the confirmation deletes the trip's only kept fish.
            WithDialog(Of MessageForm)(edit.DeleteTableCatchToolStripButton, Sub(dialog) dialog.DialogResult = DialogResult.Yes)
            Assert.Empty(New TabletFishBroker().GetRecords(trip.TripID))
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub
    <Fact>
    Public Sub TabletTripPeriodPickedInTheTripFormIsSaved()
        Using folder As New ProgramFolder
            SeedTabletTrips()
            Dim form As HomePageForm = StartMainWindow("Tablet", Global.ZallaTra.My.MyProject.Forms.HomePageForm)
            Click(form.ByLodgeToolStripMenuItem)
            Click(form.ModifyDataToolStripMenuItem)
            Dim edit As EditDataControl = Find(Of EditDataControl)(form.TabletDataPanel)
            edit.TabletListView.Items(0).Selected = True
            Dim trip As TabletTrip = CType(edit.TabletListView.Items(0).Tag, TabletTrip)
            WithDialog(Of TabletTripForm)(edit.UpdateTabletTripToolStripButton,
                Sub(dialog)
                    ' The period is chosen by its text "PM", and the stored trip is read back
                    ' after the window has closed.
                    dialog.PeriodComboBox.SelectedItem = "PM"
                    dialog.SaveToolStripButton.PerformClick()
                End Sub)
            form.Close()
            Assert.Equal("PM", New TabletTripBroker().GetRecord(trip.TripID).Period)
        End Using
    End Sub
    ''' <summary>In client mode the catch and release forms save the client picked in them.</summary>
    <Fact>
    Public Sub TabletCatchAndReleaseFormsSaveTheClientPicked()
        Using folder As New ProgramFolder
            SeedTabletTrips()
            ' A second client is valid over the same dates, so both clients can be picked in the
            ' forms.
            Exec("INSERT INTO client (client_id, first_name, last_name, tag_number, start_date, end_date) VALUES (2, 'Bo', 'Ray', '14', @p0, @p1)", Today.AddDays(-1), Today.AddDays(1))
            Dim form As HomePageForm = StartMainWindow("Tablet", Global.ZallaTra.My.MyProject.Forms.HomePageForm)
            ' Client mode is what puts a client list into the catch and release forms.
            Click(form.ByClientToolStripMenuItem)
            Click(form.ModifyDataToolStripMenuItem)
            Dim edit As EditDataControl = Find(Of EditDataControl)(form.TabletDataPanel)
            edit.TabletListView.Items(0).Selected = True
            Dim trip As TabletTrip = CType(edit.TabletListView.Items(0).Tag, TabletTrip)
            ' Ann's kept Chinook becomes one released piece of Bo's.
            edit.Tablet_Main_TabControl.SelectedTab = edit.TabletCatch_TabPage
            edit.TabletCatchListView.Items(0).Selected = True
            WithDialog(Of TabletCatchForm)(edit.UpdateTabletCatch_ToolStripButton,
                Sub(dialog)
                    ' FindStringExact matches the client's full name as the list shows it.
                    dialog.ClientNameComboBox.SelectedIndex = dialog.ClientNameComboBox.FindStringExact("Bo Ray")
                    dialog.WeightTextBox.Text = "1"
                    dialog.WeightTypeComboBox.SelectedItem = "Pieces"
                    ' Setting kept to "False" with 1 piece turns the kept fish into a release. The
                    ' seeded Coho release is still there, so the new one is found by species
                    ' Chinook.
                    dialog.KeptComboBox.SelectedItem = "False"
                    dialog.SaveToolStripButton.PerformClick()
                End Sub)
            Assert.Equal(2, New TabletReleaseBroker().GetRecords(trip.TripID).Single(Function(r) r.SpeciesName = "Chinook").ClientID)

            ' The release is given back to Ann.
            edit.Tablet_Main_TabControl.SelectedTab = edit.TabletRelease_TabPage
            ' The trip is picked again by its ID rather than by its position in the list, so the
            ' release tab lists that trip's releases.
            edit.TabletListView.Items.Cast(Of ListViewItem)().Single(Function(i) CType(i.Tag, TabletTrip).TripID = trip.TripID).Selected = True
            edit.TabletReleaseListView.Items(0).Selected = True
            WithDialog(Of TabletReleaseForm)(edit.UpdateTabletRelease_ToolStripButton,
                Sub(dialog)
                    ' Moving the release back to client 1 is checked by the stored ClientID.
                    dialog.ClientNameComboBox.SelectedIndex = dialog.ClientNameComboBox.FindStringExact("Ann Lee")
                    dialog.SaveToolStripButton.PerformClick()
                End Sub)
            Assert.Equal(1, New TabletReleaseBroker().GetRecords(trip.TripID).Single(Function(r) r.SpeciesName = "Chinook").ClientID)
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub
    ''' <summary>The unit conversions the SQL calls, run by the database engine on the program's connection.</summary>
    <Theory>
    <InlineData("ConvertLength", 10, "cm", "in", 3.9)>
    <InlineData("ConvertLength", 10, "IN", "cm", 25.4)>
    <InlineData("ConvertLength", 10.456, "cm", "cm", 10.5)>
    <InlineData("ConvertLength", 10, "cm", "ft", Nothing)>
    <InlineData("ConvertWeight", 10, "lbs", "Kgs", 4.5)>
    <InlineData("ConvertWeight", 10, "kg", "lb", 22.0)>
    <InlineData("ConvertWeight", 3.33, "Kgs", "kg", 3.33)>
    <InlineData("ConvertWeight", 10, "oz", "kg", Nothing)>
    Public Sub SqlFunctionsConvertUnits(ByVal name As String, ByVal value As Double, ByVal fromUnit As String, ByVal toUnit As String, ByVal expected As Object)
        Using folder As New ProgramFolder
            ' Opens the program database under the ProgramFolder's path, so the functions run on
            ' the program's own connection.
            Using connection As SQLiteConnection = RelationalBroker.GetConnection(folder.Path & "Database/Rec_ELog.S3DB")
                connection.Open()
                ' Only the function name is put into the SQL text, and it comes from the
                ' InlineData. The value and the two units are bound as parameters; the fourth
                ' argument is the constant 1.
                Using command As New SQLiteCommand("SELECT " & name & "(@Value, @From, @To, 1)", connection)
                    command.Parameters.AddWithValue("Value", value)
                    command.Parameters.AddWithValue("From", fromUnit)
                    command.Parameters.AddWithValue("To", toUnit)
                    Dim result As Object = command.ExecuteScalar()
                    ' A result that is not DBNull is changed to Double so numbers from the engine
                    ' compare equal to the expected values. A unit the function does not handle
                    ' (ft, oz) returns NULL. Worked cases: 10 cm to in is 3.937, expected 3.9; 10
                    ' lbs to kg is 4.536, expected 4.5; 10 kg to lb is 22.046, expected 22.0.
                    Assert.Equal(If(expected, DBNull.Value), If(TypeOf result Is DBNull, result, CObj(Convert.ToDouble(result))))
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>The paper logbook's rules: anglers 1 to 99, 24-hour gear times, hours fished across midnight.</summary>
    <Theory>
    <InlineData("99", "08:00", "11:30", True, "3.5")>
    <InlineData("0", "08:00", "11:30", False, "3.5")>
    <InlineData("100", "08:00", "11:30", False, "3.5")>
    <InlineData("3", "22:30", "01:15", True, "2.75")>
    <InlineData("3", "8:00", "11:30", False, "3.5")>
    Public Sub PaperLogbookChecksAnglersAndGearTimes(ByVal anglers As String, ByVal gearStart As String, ByVal gearEnd As String, ByVal saved As Boolean, ByVal hours As String)
        Using folder As New ProgramFolder
            SeedLookups()
            Dim host As New Form
            ' Hosted without the main window, as in the pasted-length test, so only the control's
            ' own checks decide the save.
            Dim log As New LogbookControl(Nothing, Nothing)
            host.Controls.Add(log)
            host.Show()
            ' The fill is run first, and its gear times are then overwritten with those under
            ' test.
            FillLogbookTrip(log, "Vessel", anglers, 1, 1)
            log.GearStartTextbox.Text = gearStart
            log.GearEndTextbox.Text = gearEnd
            ' Hours fished are recomputed as the times change, before any save. For 22:30 to 01:15
            ' that is 1.5 hours to midnight plus 1.25 after it, 2.75. "8:00" still gives 3.5 even
            ' though the save is then refused.
            Assert.Equal(hours, log.HoursFishedTextbox.Text)
            Click(log.VesselSaveToolStripButton)
            host.Close()
            ' A successful save leaves exactly one trip; a refused one leaves none. The anglers 0
            ' and 100 and the one-digit hour are refused.
            Assert.Equal(saved, New HalibutTripInfoBroker().GetRecords(False).Count = 1)
        End Using
    End Sub
    <Fact>
    Public Sub FishPiecesAreCountedForEachClientsFish()
        Using folder As New ProgramFolder
            Dim trips As List(Of TabletTrip) = SeedTabletTrips()
            Dim form As HomePageForm = StartMainWindow("Tablet")
            Click(form.ByClientToolStripMenuItem)
            Click(form.LabelFishPiecesToolStripMenuItem)
            ' SideA0 and SideB0 are the two side boxes of the first fish row in the table.
            Dim pieces As FishPiecesControl = Find(Of FishPiecesControl)(form.FishPiecesPanel)
            pieces.FishPieces_Table.Controls("SideA0").Text = "3"
            ' "x" is refused with the required-fields message; once it is corrected to 4, the save
            ' goes through.
            pieces.FishPieces_Table.Controls("SideB0").Text = "x"
            Click(pieces.SaveToolStripButton)
            Assert.Equal("There is an error with the required fields.", pieces.FailureLabel.Text)
            pieces.FishPieces_Table.Controls("SideB0").Text = "4"
            Click(pieces.SaveToolStripButton)
            ' Opening the menu item again reloads the table, and the same control reference then
            ' shows the stored 3 and 4.
            Click(form.LabelFishPiecesToolStripMenuItem)
            Assert.Equal({"3", "4"}, {pieces.FishPieces_Table.Controls("SideA0").Text, pieces.FishPieces_Table.Controls("SideB0").Text})
            form.Close()
            ' Across both trips only the one fish edited here has SideA different from -9999, so
            ' Single picks it.
            Dim fish As TabletFish = trips.SelectMany(Function(t) New TabletFishBroker().GetRecords(t.TripID)).Single(Function(f) f.SideA <> -9999)
            Assert.Equal({3, 4}, {fish.SideA, fish.SideB})
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub
End Class
