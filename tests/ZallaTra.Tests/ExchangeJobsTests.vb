Imports System.Data.SQLite
Imports System.Xml.Linq

''' <summary>
''' Helpers for the exchange jobs (exports, imports, database copy and the CREST exchange),
''' which the tests start from the main window as a user does.
''' </summary>
Friend Module Jobs
    ''' <summary>
    ''' Shows the program's main window, its default instance as at start-up (the export code
    ''' reaches the window through that instance), and lets the start-up sequence run.
    ''' </summary>
    Function OpenMainWindow() As HomePageForm
        Dialogs.Clear()
        ' A window a failed test left open would otherwise be reused without its start-up.
        For Each open As HomePageForm In Application.OpenForms.OfType(Of HomePageForm).ToList()
            open.Close()
        Next
        Dim form As HomePageForm = ZallaTra.My.MyProject.Forms.HomePageForm
        ShowAndStart(form)
        Return form
    End Function

    ''' <summary>Saves changed settings through the program's config broker, as its settings forms do.</summary>
    Sub SaveSettings(ByVal change As Action(Of Config))
        Dim broker As New ConfigBroker, config As Config = broker.GetRecord()
        change(config)
        With config
            broker.UpdateRecord(.BRAVETRAEmail, .HeadOfficeEmail, .SMTP, .ExportFrom, .ExportEmail, .UploadURL, .UploadUsername, .UploadPassword, .ExportsToHeadOffice, .SelectedDevice, .OutboundSSL, .Username, .Password, .OutboundPort, .FisheryManagerEmail, .UseOutlook, .UseThunderbird, .TrackByGuide, .TrackByLodge, .TrackByRoom, .TrackByClient, .RecordMammals, .CrestUserName, .CrestPassWord, .CrestPath, .LastSyncDate, .CRESTProgram)
        End With
    End Sub

    ''' <summary>
    ''' The lodge and two of its handheld trips, each with a halibut caught, made by the program's
    ''' own test-trip routine (which names the lodge "Example Cove Resort").
    ''' </summary>
    Sub AddLodgeAndTwoTrips()
        Assert.True(New LodgeBroker().InsertRecord("Example Cove Resort", "Ann & Bob <Smith>", "", Guid.NewGuid.ToString, "", "", "RECELOG"))
        Dim trips As New TripBroker
        Assert.True(trips.InsertTestTrip())
        Threading.Thread.Sleep(20)
        Assert.True(trips.InsertTestTrip())
    End Sub

    ''' <summary>Runs a statement on the program's database, its values given as parameters in order.</summary>
    Sub Execute(ByVal sql As String, ParamArray ByVal values() As Object)
        Using connection As SQLiteConnection = RelationalBroker.GetConnection(), command As New SQLiteCommand(sql, connection)
            For Each value As Object In values
                command.Parameters.AddWithValue(Nothing, value)
            Next
            connection.Open()
            command.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Starts the CREST stand-in at the address of the program's endpoint, on a thread of its own:
    ''' opening a WCF host under Mono leaves an ambient transaction on the opening thread, which
    ''' every SQLite connection opened there afterwards would enlist in (and so lock the database).
    ''' </summary>
    Function StartCrest(ByVal importFolder As String) As CrestService.CrestServiceHost
        Dim host As CrestService.CrestServiceHost = Nothing
        Dim opening As New Threading.Thread(Sub() host = New CrestService.CrestServiceHost(New Uri("http://127.0.0.1:8733/CrestClientService"), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "lookups.xml"), importFolder))
        opening.Start()
        opening.Join()
        Return host
    End Function

    ''' <summary>Each row of a query on the program's database, its values joined by "|".</summary>
    Function Rows(ByVal sql As String) As List(Of String)
        Dim result As New List(Of String)
        Using connection As SQLiteConnection = RelationalBroker.GetConnection(), command As New SQLiteCommand(sql, connection)
            connection.Open()
            Using reader As SQLiteDataReader = command.ExecuteReader()
                While reader.Read()
                    result.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader(i).ToString())))
                End While
            End Using
        End Using
        Return result
    End Function
End Module

''' <summary>
''' Takes one upload the way an FTP server does in passive mode, on a loopback port, and keeps the
''' name and content of the file stored.
''' </summary>
Friend Class FtpReceiver
    Public ReadOnly Url As String
    Public StoredName As String, Stored As String
    Private ReadOnly m_Control As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)

    Public Sub New()
        m_Control.Start()
        Url = "ftp://127.0.0.1:" & CType(m_Control.LocalEndpoint, Net.IPEndPoint).Port
        Call New Threading.Thread(AddressOf Serve) With {.IsBackground = True}.Start()
    End Sub

    Private Sub Serve()
        Using client As Net.Sockets.TcpClient = m_Control.AcceptTcpClient(), stream As Net.Sockets.NetworkStream = client.GetStream(),
              reader As New StreamReader(stream), writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
            Dim data As Net.Sockets.TcpListener = Nothing
            writer.WriteLine("220 ready")
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                Dim verb As String = line.Split(" "c)(0).ToUpperInvariant()
                Select Case verb
                    Case "USER" : writer.WriteLine("331 password please")
                    Case "PASS" : writer.WriteLine("230 logged in")
                    Case "PWD" : writer.WriteLine("257 ""/""")
                    Case "PASV"
                        data = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
                        data.Start()
                        Dim port As Integer = CType(data.LocalEndpoint, Net.IPEndPoint).Port
                        writer.WriteLine("227 Entering Passive Mode (127,0,0,1," & port \ 256 & "," & port Mod 256 & ")")
                    Case "STOR"
                        writer.WriteLine("150 send it")
                        Using upload As Net.Sockets.TcpClient = data.AcceptTcpClient(), content As New StreamReader(upload.GetStream())
                            Stored = content.ReadToEnd()
                        End Using
                        data.Stop()
                        StoredName = Uri.UnescapeDataString(line.Substring(5))
                        writer.WriteLine("226 stored")
                    Case "QUIT" : writer.WriteLine("221 bye") : Exit Do
                    Case Else : writer.WriteLine("200 ok")
                End Select
            Loop
        End Using
        m_Control.Stop()
    End Sub
End Class

Public Class ExchangeJobsTests
    <Fact>
    Public Sub ExportForBravetraWritesTheTripsPastTheActivationCheck()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMainWindow()
            form.HandheldToolStripMenuItem2.PerformClick()
            AddLodgeAndTwoTrips()
            ' A tablet trip is waiting too.
            Execute("INSERT INTO tablet_trip (trip_id, date_entered, trip_date, area1, lodge_name, total_fishers, total_guides, start_time, stop_time, target_species) VALUES (1, ?, ?, 'Sub Area 12-3', 'Example Cove Resort', 2, 1, ?, ?, 'Chinook')", Today, Today, Today.AddHours(6), Today.AddHours(11))
            Execute("INSERT INTO tablet_fish (trip_id, species_name, weight, kept, marked, weigh_type) VALUES (1, 'Chinook', 9, 1, 'Unmarked', 'Pounds')")
            form.ExportToolStripButton.PerformClick()
            Dim grids As ExportControl = form.ExportControl
            Assert.Equal(2, grids.ExportHandheldDataGridView.Rows.Count)
            grids.SelectAllHandheldCheckBox.Checked = True
            Dim file As String = folder.Path & "export.xml"
            ' Not activated: the activation form comes up, and closing it cancels the export.
            Press(Sub() form.ExportBRAVETRAToolStripButton.PerformClick(), {file})
            Assert.Equal({"Activation"}, Dialogs)
            Assert.False(IO.File.Exists(file))
            ' Activated as the Activate dialog stores it: the file holds the trips of the device
            ' chosen, which are marked exported.
            Assert.True(New VersionBroker().UpdateActivated(True))
            Press(Sub() form.ExportBRAVETRAToolStripButton.PerformClick(), {file})
            Assert.Equal("The data export was successful", form.ExportSuccessLabel.Text)
            Dim trips As List(Of XElement) = XDocument.Load(file).Root.Elements("header_info").ToList()
            Assert.Equal({"1", "2"}, trips.Select(Function(t) t.Element("trip_id").Value))
            Assert.All(trips, Sub(t) Assert.Equal("Ann & Bob <Smith>", t.Element("operators_name").Value))
            Assert.All(trips, Sub(t) Assert.Equal("Halibut|1", t.Element("catch_info").Element("species_name").Value & "|" & t.Element("catch_info").Element("kept_adipose_present").Value))
            Assert.Equal(0, New TripBroker().GetNotUploadedRecordCount())
            ' On the tablet the user selects its trips in the grid, and the tablet trip is written.
            form.TabletToolStripMenuItem2.PerformClick()
            grids.SelectAllTabletCheckBox.Checked = True
            Press(Sub() form.ExportBRAVETRAToolStripButton.PerformClick(), {folder.Path & "tablet.xml"})
            Dim trip As XElement = XDocument.Load(folder.Path & "tablet.xml").Root.Elements("header_info").Single()
            Assert.Equal("1|D|3|Chinook|1", String.Join("|", trip.Element("trip_id").Value, trip.Element("record_type").Value, trip.Element("total_anglers").Value, trip.Element("catch_info").Element("species_name").Value, trip.Element("catch_info").Element("kept_adipose_present").Value))
            ' The program keeps running.
            Assert.True(form.Visible)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ExportForBravetraCountsFishKeptAsPiecesWithNoPounds()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMainWindow()
            form.HandheldToolStripMenuItem2.PerformClick()
            AddLodgeAndTwoTrips()
            ' The first trip also kept a whole Lingcod and one Lingcod as a single piece, its pounds left empty.
            Execute("INSERT INTO fish (trip_id, fish_id, species_name, released, marked, pieces) VALUES (1, 2, 'Lingcod', ?, '', NULL), (1, 3, 'Lingcod', ?, '', 1)", False, False)
            Assert.True(New VersionBroker().UpdateActivated(True))
            form.ExportToolStripButton.PerformClick()
            form.ExportControl.SelectAllHandheldCheckBox.Checked = True
            Press(Sub() form.ExportBRAVETRAToolStripButton.PerformClick(), {folder.Path & "export.xml"})
            Dim trip As XElement = XDocument.Load(folder.Path & "export.xml").Root.Elements("header_info").First()
            Assert.Equal({"Halibut|1", "Lingcod|2"}, trip.Elements("catch_info").Select(Function(c) c.Element("species_name").Value & "|" & c.Element("kept_adipose_present").Value))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ExportForBravetraToAFileInUseSaysItFailedAndLeavesTheTripsWaiting()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMainWindow()
            form.HandheldToolStripMenuItem2.PerformClick()
            AddLodgeAndTwoTrips()
            Assert.True(New VersionBroker().UpdateActivated(True))
            form.ExportToolStripButton.PerformClick()
            form.ExportControl.SelectAllHandheldCheckBox.Checked = True
            Dim file As String = folder.Path & "export.xml"
            ' Another program holds the chosen file open; the user agrees to replace it.
            Using other As New IO.FileStream(file, IO.FileMode.Create, IO.FileAccess.ReadWrite, IO.FileShare.None)
                Press(Sub() form.ExportBRAVETRAToolStripButton.PerformClick(), {file},
                      Function(dialog As Form)
                          If Not Said(dialog).Contains("exists") Then Return False
                          dialog.DialogResult = DialogResult.Yes
                          Return True
                      End Function)
            End Using
            Assert.Equal("The data could not be exported", form.ExportFailureLabel.Text)
            Assert.Equal(2, New TripBroker().GetNotUploadedRecordCount())
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub UploadToBravetraSendsTheTripsPastTheActivationCheck()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMainWindow()
            form.HandheldToolStripMenuItem2.PerformClick()
            AddLodgeAndTwoTrips()
            Dim server As New FtpReceiver
            SaveSettings(Sub(c)
                             c.UploadURL = server.Url
                             c.UploadUsername = "lodge"
                             c.UploadPassword = "secret"
                         End Sub)
            form.ExportToolStripButton.PerformClick()
            Dim grids As ExportControl = form.ExportControl
            grids.SelectAllHandheldCheckBox.Checked = True
            Press(Sub() form.UploadBRAVETRAToolStripButton.PerformClick())
            Assert.Equal({"Activation"}, Dialogs)
            Assert.Equal(2, New TripBroker().GetNotUploadedRecordCount())
            ' Activated as the Activate dialog stores it (the question is answered Yes): the file goes to the server.
            Dialogs.Clear()
            Assert.True(New VersionBroker().UpdateActivated(True))
            Press(Sub() form.UploadBRAVETRAToolStripButton.PerformClick())
            Assert.Empty(Dialogs)
            Assert.Equal("The data export was uploaded successfully", form.ExportSuccessLabel.Text)
            form.Close()
            Assert.StartsWith("ZallaTra-Example Cove Resort (", server.StoredName)
            Assert.Equal({"1", "2"}, XDocument.Parse(server.Stored).Root.Elements("header_info").Select(Function(t) t.Element("trip_id").Value))
            Assert.Equal(0, New TripBroker().GetNotUploadedRecordCount())
        End Using
    End Sub

    <Fact>
    Public Sub ExportForHeadOfficeWritesTheSelectedTrips()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMainWindow()
            form.HandheldToolStripMenuItem2.PerformClick()
            AddLodgeAndTwoTrips()
            Dim start As Date = Today.AddDays(-1).AddHours(6)
            Execute("UPDATE trip SET trip_start_time = ? WHERE trip_id = 1", start)
            form.ExportToolStripButton.PerformClick()
            Dim file As String = folder.Path & "report.xls"
            Press(Sub() form.ExportHOToolStripButton.PerformClick(), {file})
            Assert.Equal({"Please select the trips that you want to report on"}, Dialogs)
            ' The grid lists the later trip first; the user selects the earlier one.
            form.ExportControl.ExportHandheldDataGridView.Rows(1).Selected = True
            Press(Sub() form.ExportHOToolStripButton.PerformClick(), {file})
            Assert.Equal("The report was exported successfully", form.ExportSuccessLabel.Text)
            form.Close()
            Dim cells As List(Of String) = XDocument.Load(file).Descendants(XName.Get("Data", "urn:schemas-microsoft-com:office:spreadsheet")).Select(Function(d) d.Value).ToList()
            Assert.Single(cells.FindAll(Function(c) c = "Example Cove Resort"))
            Assert.Contains(CStr(start), cells)
            Assert.Single(cells.FindAll(Function(c) c = "Halibut"))
        End Using
    End Sub

    ''' <summary>
    ''' A tablet trip whose guide, comments and catch location hold "&amp;" and "&lt;" is written so
    ''' the workbook still reads, its entry date with the time part a DateTime cell needs.
    ''' </summary>
    <Fact>
    Public Sub ExportForHeadOfficeWritesTabletTripTextAndEntryTimeAsTheWorkbookReadsThem()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMainWindow()
            form.TabletToolStripMenuItem2.PerformClick()
            Assert.True(New LodgeBroker().InsertRecord("Example Cove Resort", "Ann", "", Guid.NewGuid.ToString, "", "", "RECELOG"))
            Dim entered As Date = Today.AddHours(7.5)
            Assert.True(New TabletTripBroker().InsertRecord(entered, "Ann & Bob", False, Today, "AM", "", "Sub Area 12-3", "", "", "Fog < 1 mile", "Example Cove Resort", "lodge", 2, 1, 1, False, Today.AddHours(6), Today.AddHours(11), "Chinook"))
            Assert.True(New TabletFishBroker().InsertRecord(1, 2, 1, 1, False, entered, -9999, "Chinook", 9D, True, "Unmarked", "Bay & Point", -9999, -9999, "Pounds", "", "", -9999, -9999))
            form.ExportToolStripButton.PerformClick()
            form.ExportControl.ExportTabletDataGridView.Rows(0).Selected = True
            Dim file As String = folder.Path & "report.xls"
            Press(Sub() form.ExportHOToolStripButton.PerformClick(), {file})
            Assert.Equal("The report was exported successfully", form.ExportSuccessLabel.Text)
            form.Close()
            Dim cells As List(Of String) = XDocument.Load(file).Descendants(XName.Get("Data", "urn:schemas-microsoft-com:office:spreadsheet")).Select(Function(d) d.Value).ToList()
            Assert.Contains("Ann & Bob", cells)
            Assert.Contains("Fog < 1 mile", cells)
            Assert.Contains("Bay & Point", cells)
            Assert.Contains(entered.ToString("yyyy-MM-dd'T'HH:mm:ss"), cells)
        End Using
    End Sub

    <Fact>
    Public Sub ExportForBravetraFromTheLogbookWritesTheTicksPastTheActivationCheck()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMainWindow()
            form.PaperLogbookToolStripMenuItem.PerformClick()
            Assert.True(New LodgeBroker().InsertRecord("Example Cove Resort", "Ann", "", Guid.NewGuid.ToString, "", "", "RECELOG"))
            For page As Integer = 1 To 2
                Assert.True(New HalibutTripInfoBroker().InsertTripVesselCatchInfo(-9999, "Ann", Today, False, Today.AddHours(6), Today.AddHours(11), 5D, 2 + page, True, 12, "12-3", "Sub Area 12-3", -9999, "", "", False, "B-7", "p" & page, False, "Halibut", "", "Cove", False, "", "", "",
                    New List(Of HalibutSalmonCatch) From {New HalibutSalmonCatch With {.SpeciesName = "Chinook Salmon", .PresentKept = page}},
                    New List(Of HalibutCatch) From {New HalibutCatch With {.SpeciesName = "Halibut", .Kept = 1, .Released = page, .WeighType = "Pieces"}}, New List(Of HalibutBioData)))
            Next
            form.ExportToolStripButton.PerformClick()
            Dim export As HalibutExportDataControl = form.HalibutControl.Controls.OfType(Of HalibutExportDataControl).Single()
            ' Both books are waiting, so both start ticked.
            Dim ticked As List(Of Integer) = export.ExportHalibutDataGridView.Rows.Cast(Of DataGridViewRow).Where(Function(r) CBool(r.Cells(2).Value)).Select(Function(r) CType(r.Tag, HalibutTripInfo).TripID).ToList()
            Assert.Equal({1, 2}, ticked.OrderBy(Function(id) id))
            Dim file As String = folder.Path & "logbook.xml"
            Press(Sub() export.ExportBRAVETRAToolStripButton.PerformClick(), {file})
            Assert.Equal({"Activation"}, Dialogs)
            Assert.False(IO.File.Exists(file))
            ' Activated as the Activate dialog stores it: the ticked trips are written and marked uploaded.
            Assert.True(New VersionBroker().UpdateActivated(True))
            Press(Sub() export.ExportBRAVETRAToolStripButton.PerformClick(), {file})
            Assert.Equal({"Activation", "The data was exported successfully."}, Dialogs)
            form.Close()
            Dim trips As List(Of XElement) = XDocument.Load(file).Root.Elements("header_info").ToList()
            Assert.Equal({"p1|3|B-7", "p2|4|B-7"}, trips.Select(Function(t) t.Element("trip_id").Value & "|" & t.Element("total_anglers").Value & "|" & t.Element("guid").Value))
            Assert.Equal({"Halibut|1|1", "Chinook Salmon|1|0", "Halibut|1|2", "Chinook Salmon|2|0"}, trips.SelectMany(Function(t) t.Elements("catch_info")).Select(Function(c) c.Element("species_name").Value & "|" & c.Element("kept_adipose_present").Value & "|" & c.Element("released_adipose_present").Value))
            Assert.Equal({"1|True", "2|True"}, Rows("SELECT trip_id, uploaded FROM halibut_trip_info ORDER BY trip_id"))
        End Using
    End Sub

    <Fact>
    Public Sub ExportShellfishEffortWritesEveryPlaceOfEachEffort()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMainWindow()
            form.HandheldToolStripMenuItem2.PerformClick()
            Dim start As Date = Today.AddHours(7)
            For n As Integer = 1 To 2
                Execute("INSERT INTO shellfish_effort VALUES (?, ?, ?, ?, ?)", "Example Cove Resort", "Handheld " & n, start.AddDays(n), start.AddDays(n).AddHours(2), 50 * n)
                Execute("INSERT INTO shellfish_effort_location VALUES (?, ?, ?, ?, ?, ?, ?, ?)", "Example Cove Resort", "Handheld " & n, start.AddDays(n), start.AddDays(n).AddHours(1), "Dungeness Crab", "Trap", "49." & n, "-125." & n)
            Next
            Dim file As String = folder.Path & "effort.xls"
            Press(Sub() form.ExportShellfishEffortToolStripMenuItem.PerformClick(), {file})
            Assert.Equal({"Shellfish Effort exported successfully"}, Dialogs)
            Dim rows As List(Of String) = XDocument.Load(file).Descendants(XName.Get("Row", "urn:schemas-microsoft-com:office:spreadsheet")).Skip(2).Select(Function(r) String.Join("|", r.Elements().Select(Function(c) c.Value))).ToList()
            Assert.Equal({"Example Cove Resort|Handheld 1|" & start.AddDays(1).ToShortDateString() & " " & start.ToLongTimeString() & "|" & start.AddDays(1).AddHours(2).ToShortDateString() & " " & start.AddHours(2).ToLongTimeString() & "|50|" & start.AddHours(1).ToLongTimeString() & "|Dungeness Crab|Trap|49.1|-125.1",
                          "Example Cove Resort|Handheld 2|" & start.AddDays(2).ToShortDateString() & " " & start.ToLongTimeString() & "|" & start.AddDays(2).AddHours(2).ToShortDateString() & " " & start.AddHours(2).ToLongTimeString() & "|100|" & start.AddHours(1).ToLongTimeString() & "|Dungeness Crab|Trap|49.2|-125.2"}, rows)
            ' A place whose time the handheld did not store as a time cannot be read: no export.
            Execute("UPDATE shellfish_effort_location SET time = 'noon' WHERE device = 'Handheld 2'")
            Dialogs.Clear()
            Press(Sub() form.ExportShellfishEffortToolStripMenuItem.PerformClick(), {folder.Path & "effort2.xls"})
            form.Close()
            Assert.Equal({"There was an error exporting the Shellfish Effort"}, Dialogs)
        End Using
    End Sub

    <Fact>
    Public Sub ExportToCrestSendsTheTickedTripsAndRecordsTheTransaction()
        Using folder As New ProgramFolder, crest As CrestService.CrestServiceHost = StartCrest(folder.Path & "crest")
            Dim form As HomePageForm = OpenMainWindow()
            SaveSettings(Sub(c)
                             c.CrestUserName = "lodge"
                             c.CrestPassWord = "secret"
                         End Sub)
            Press(Sub() form.ImportDataFromCRESTToolStripMenuItem.PerformClick(), answer:=AddressOf ImportDone)
            form.HandheldToolStripMenuItem2.PerformClick()
            AddLodgeAndTwoTrips()
            Globals.Program = "RECELOG"
            form.ExportToolStripButton.PerformClick()
            Dim grid As DataGridView = form.ExportControl.ExportHandheldDataGridView
            Dialogs.Clear()
            Press(Sub() form.ExportToCRESTToolStripButton.PerformClick())
            Assert.Equal({"There is no data to export."}, Dialogs)
            ' The user ticks the Exported cell of the trips to send.
            For Each row As DataGridViewRow In grid.Rows
                row.Cells(3).Value = "True"
            Next
            Press(Sub() form.ExportToCRESTToolStripButton.PerformClick())
            Assert.Equal("The data was exported successfully.", form.ExportSuccessLabel.Text)
            form.Close()
            ' The stand-in recorded one accepted document holding both trips with their catch.
            Dim logged As String() = Assert.Single(IO.File.ReadAllLines(folder.Path & "crest/imports.log")).Split(ControlChars.Tab)
            Dim guid As String = logged(2)
            Assert.Equal({"Complete", guid, "RecELog", "2"}, logged.Skip(1))
            Dim sent As XElement = XElement.Load(folder.Path & "crest/" & guid & ".xml")
            Assert.Equal({"RECELOG|5|614|614|0|1", "RECELOG|5|614|614|0|1"}, sent.Descendants("RecELogHeaderRecord").Select(Function(h) String.Join("|", h.Element("Program").Value, h.Element("HarvestersCount").Value, h.Element("TargetSpecies").Value, h.Descendants("RecELogCatchRecord").Single().Attribute("Species").Value, h.Descendants("MarkedKept").Single().Value, h.Descendants("UnmarkedKept").Single().Value)))
            ' The program recorded what it sent, the trips as sent, and the lodge's new party.
            Assert.Equal({guid & "|Complete|" & sent.ToString(SaveOptions.DisableFormatting)}, Rows("SELECT transaction_id, status, xml_string FROM transaction_history").Select(Function(r) r.Replace("<?xml version=""1.0""?>", "")))
            Assert.Equal({"1|" & guid, "2|" & guid}, Rows("SELECT trip_id, transaction_id FROM transaction_history_trip ORDER BY trip_id"))
            Assert.Equal(0, New TripBroker().GetNotUploadedRecordCount())
            Assert.Equal({"Example Cove Resort|103"}, Rows("SELECT lodge_name, party_code FROM lodge"))
            ' A tablet trip of two species, several rows each and a release row, goes with each species' own counts.
            Execute("INSERT INTO tablet_trip (trip_id, date_entered, trip_date, area1, lodge_name, total_fishers, total_guides, start_time, stop_time, target_species) VALUES (1, ?, ?, 'Sub Area 12-3', 'Example Cove Resort', 2, 1, ?, ?, 'Chinook')", Today, Today, Today.AddHours(6), Today.AddHours(11))
            Execute("INSERT INTO tablet_fish (trip_id, species_name, weight, kept, marked, weigh_type) VALUES (1, 'Chinook', 9, 1, 'Marked', 'Pounds'), (1, 'Chinook', 8, 1, 'Unmarked', 'Pounds'), (1, 'Coho', 5, 1, 'Unmarked', 'Pounds'), (1, 'Chinook', 1, 1, 'Marked', 'Pieces'), (1, 'Chinook', 1, 1, 'Unmarked', 'Pieces'), (1, 'Coho', 1, 1, 'Unmarked', 'Pieces'), (1, 'Coho', 1, 1, 'Unmarked', 'Pieces')")
            Execute("INSERT INTO tablet_release (trip_id, species_name, quantity, marked) VALUES (1, 'Coho', 2, 'Marked')")
            form = OpenMainWindow()
            form.TabletToolStripMenuItem2.PerformClick()
            form.ExportToolStripButton.PerformClick()
            form.ExportControl.ExportTabletDataGridView.Rows(0).Cells(2).Value = "True"
            Press(Sub() form.ExportToCRESTToolStripButton.PerformClick())
            form.Close()
            sent = XElement.Load(folder.Path & "crest/" & IO.File.ReadAllLines(folder.Path & "crest/imports.log")(1).Split(ControlChars.Tab)(2) & ".xml")
            Assert.Equal({"124|2|2|0", "115|0|3|2"}, sent.Descendants("RecELogCatchRecord").Select(Function(c) c.Attribute("Species").Value & "|" & c.Element("MarkedKept").Value & "|" & c.Element("UnmarkedKept").Value & "|" & c.Element("MarkedReleased").Value))
        End Using
    End Sub

    ''' <summary>
    ''' While another connection holds the database's write lock, the ticked trips cannot be read:
    ''' nothing goes to CREST, the export says it failed and the trips stay waiting.
    ''' </summary>
    <Fact>
    Public Sub ExportToCrestSendsNothingWhenTheTripsCannotBeRead()
        Using folder As New ProgramFolder, crest As CrestService.CrestServiceHost = StartCrest(folder.Path & "crest")
            Dim form As HomePageForm = OpenMainWindow()
            SaveSettings(Sub(c)
                             c.CrestUserName = "lodge"
                             c.CrestPassWord = "secret"
                         End Sub)
            form.HandheldToolStripMenuItem2.PerformClick()
            AddLodgeAndTwoTrips()
            form.ExportToolStripButton.PerformClick()
            For Each row As DataGridViewRow In form.ExportControl.ExportHandheldDataGridView.Rows
                row.Cells(3).Value = "True"
            Next
            Using other As SQLiteConnection = RelationalBroker.GetConnection()
                other.Open()
                Using other.BeginTransaction()
                    Press(Sub() form.ExportToCRESTToolStripButton.PerformClick())
                End Using
            End Using
            form.Close()
            Assert.Equal("The data could not be exported", form.ExportFailureLabel.Text)
            Assert.False(IO.File.Exists(folder.Path & "crest/imports.log"))
            Assert.Equal(2, New TripBroker().GetNotUploadedRecordCount())
        End Using
    End Sub

    Private Shared Function ImportDone(ByVal dialog As Form) As Boolean
        Dim import As SyncCRESTForm = TryCast(dialog, SyncCRESTForm)
        If import Is Nothing Then Return False
        ' The import runs in the background until its button reads Close.
        If import.CancelToolStripButton.Text = "Close" Then
            Dialogs.Add(import.StatusLabel.Text)
            import.Close()
        End If
        Return True
    End Function

    <Fact>
    Public Sub ImportDataFromKrestStoresTheLookupCodesForTheLogbook()
        Using folder As New ProgramFolder, crest As CrestService.CrestServiceHost = StartCrest(folder.Path & "crest")
            Dim form As HomePageForm = OpenMainWindow()
            Press(Sub() form.ImportDataFromCRESTToolStripMenuItem.PerformClick(), answer:=AddressOf ImportDone)
            Assert.Equal({"No username or password was entered.", "There was an error syncing with KREST"}, Dialogs)
            SaveSettings(Sub(c)
                             c.CrestUserName = "lodge"
                             c.CrestPassWord = "secret"
                         End Sub)
            Dialogs.Clear()
            Dim species As List(Of String) = Rows("SELECT species_name FROM species ORDER BY species_name")
            Press(Sub() form.ImportDataFromCRESTToolStripMenuItem.PerformClick(), answer:=AddressOf ImportDone)
            form.Close()
            Assert.Equal({"Data has been successfully synced with KREST"}, Dialogs)
            ' Only the codes of the Rec eLog project land (lookups.xml of the stand-in).
            Assert.Equal({"RECELOG|Lodge logbook"}, Rows("SELECT code, program_name FROM programs"))
            Assert.Equal({"101|Sample Bay Lodge", "102|North Point Resort"}, Rows("SELECT code, name FROM party ORDER BY code"))
            ' The stand-in's species are the shipped ones under the same names: the import marks them and adds none.
            Assert.Equal(species, Rows("SELECT species_name FROM species ORDER BY species_name"))
            Assert.Equal({"115|Coho|Salmon", "124|Chinook|Salmon", "442|Yelloweye|Rockfish", "614|Halibut|Groundfish"}, Rows("SELECT species_code, MIN(species_name), species_type FROM species WHERE programs = 'RECELOG' GROUP BY species_code ORDER BY species_code"))
            Assert.Equal({"12|12-3|12-3", "12|All|12", "13|All|13"}, Rows("SELECT stat_area, sub_area, crest_code FROM area ORDER BY stat_area, sub_area"))
            Assert.Equal({"Area 12|12|All", "Area 13|13|All", "Quadra Island|13|All", "Sub Area 12-3|12|12-3"}, Rows("SELECT * FROM location ORDER BY location_name"))
            Assert.Equal({"Marked|2", "Not checked|0", "Unmarked|1"}, Rows("SELECT adipose_name, adipose_code FROM adipose ORDER BY adipose_name"))
        End Using
    End Sub

    ''' <summary>
    ''' An import that cannot store its codes, because another connection is reading the database
    ''' as it commits, says so and leaves the database free for the next change.
    ''' </summary>
    <Fact>
    Public Sub ImportDataFromKrestThatCannotStoreItsCodesLeavesTheDatabaseFree()
        Using folder As New ProgramFolder, crest As CrestService.CrestServiceHost = StartCrest(folder.Path & "crest")
            Dim form As HomePageForm = OpenMainWindow()
            SaveSettings(Sub(c)
                             c.CrestUserName = "lodge"
                             c.CrestPassWord = "secret"
                         End Sub)
            Dialogs.Clear()
            Using other As SQLiteConnection = RelationalBroker.GetConnection(), command As New SQLiteCommand("SELECT * FROM species", other)
                other.Open()
                Using reader As SQLiteDataReader = command.ExecuteReader()
                    Assert.True(reader.Read())
                    Press(Sub() form.ImportDataFromCRESTToolStripMenuItem.PerformClick(), answer:=AddressOf ImportDone)
                End Using
            End Using
            form.Close()
            Assert.Equal("There was an error syncing with KREST", Dialogs.Last())
            Assert.True(New LodgeBroker().InsertRecord("Example Cove Resort", "Ann", "", Guid.NewGuid.ToString, "", "", "RECELOG"))
            Assert.Empty(Rows("SELECT * FROM party"))
        End Using
    End Sub

    <Fact>
    Public Sub ExportAndImportDatabaseCopyItOutAndBackWhenTheVersionsMatch()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMainWindow()
            form.HandheldToolStripMenuItem2.PerformClick()
            AddLodgeAndTwoTrips()
            Dim copy As String = folder.Path & "copy.S3DB", older As String = folder.Path & "older.S3DB"
            Press(Sub() form.ExportDatabaseToolStripMenuItem.PerformClick(), {copy})
            Press(Sub() form.ExportDatabaseToolStripMenuItem.PerformClick(), {older})
            Using connection As SQLiteConnection = RelationalBroker.GetConnection(older), command As New SQLiteCommand("UPDATE version SET version_number = 1000057, version_label = '1.00.0057'", connection)
                connection.Open()
                command.ExecuteNonQuery()
            End Using
            Assert.True(New TripBroker().DeleteRecord(2))
            ' A copy made by another version is refused and the database stays as it is.
            Press(Sub() form.ImportDatabaseToolStripMenuItem.PerformClick(), {older})
            Assert.Equal({RecMessages.Msg_VersionsNotEqual("1.00.0058", "1.00.0057")}, Dialogs)
            Assert.Equal(1, New TripBroker().GetRecordCount())
            Press(Sub() form.ImportDatabaseToolStripMenuItem.PerformClick(), {copy})
            form.Close()
            Assert.Single(Dialogs)
            Assert.Equal({1, 2}, New TripBroker().GetRecords().Select(Function(t) t.TripID))
        End Using
    End Sub

    <Fact>
    Public Sub ApplyDatabaseScriptUpdateRunsTheScriptAsOneTransaction()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMainWindow()
            Dim script As String = folder.Path & "update.sql"
            ' The second statement fails, so the first is undone with it.
            IO.File.WriteAllText(script, "INSERT INTO guide (guide_name) VALUES ('Sam'); INSERT INTO no_such_table VALUES (1);")
            Press(Sub() form.ApplyDatabaseScriptUpdateToolStripMenuItem.PerformClick(), answer:=ApplyScript(script))
            Assert.Equal({"The database update failed.", "Apply Database Script Update"}, Dialogs)
            Assert.Empty(Rows("SELECT * FROM guide"))
            IO.File.WriteAllText(script, "INSERT INTO guide (guide_name) VALUES ('Sam'); INSERT INTO guide (guide_name) VALUES ('Kim');")
            Dialogs.Clear()
            Press(Sub() form.ApplyDatabaseScriptUpdateToolStripMenuItem.PerformClick(), answer:=ApplyScript(script))
            form.Close()
            Assert.Empty(Dialogs)
            Assert.Equal({"Kim", "Sam"}, Rows("SELECT guide_name FROM guide ORDER BY guide_name"))
        End Using
    End Sub

    ''' <summary>
    ''' Fills in the script's path on the update form and applies it once, after the tick that found the
    ''' form, so that the dialogs the click opens are answered too. The form is left to close itself
    ''' after a success; after a failure it stays open and Press closes it.
    ''' </summary>
    Private Shared Function ApplyScript(ByVal script As String) As Func(Of Form, Boolean)
        Dim clicked As Boolean = False, done As Boolean = False
        Return Function(dialog)
                   Dim update As RemoteUpdateForm = TryCast(dialog, RemoteUpdateForm)
                   If update Is Nothing Then Return False
                   If Not clicked Then
                       clicked = True
                       update.DatabaseScript_TextBox.Text = script
                       update.BeginInvoke(New Action(Sub()
                                                         update.ApplyUpdateToolStripButton.PerformClick()
                                                         done = True
                                                     End Sub))
                   End If
                   Return Not done OrElse update.DialogResult = DialogResult.Yes
               End Function
    End Function

    ''' <summary>
    ''' At start-up the scripts in Scripts\Updates newer than the database run. The version is read
    ''' from the name between "version_" and its last eight characters.
    ''' </summary>
    <Theory>
    <InlineData("update_version_1.00.0059_upd.sql", True)>
    <InlineData("update_version_1.00.0058_upd.sql", False)>
    <InlineData("update_version_1.00.0059.sql", False)>
    Public Sub StartUpRunsTheUpdateScriptsNewerThanTheDatabase(ByVal name As String, ByVal runs As Boolean)
        Using folder As New ProgramFolder
            Dim script As String = IO.Path.Combine(folder.Path, "Scripts", "Updates", name)
            IO.File.WriteAllText(script, "INSERT INTO guide (guide_name) VALUES ('Sam');")
            Dim form As HomePageForm = OpenMainWindow()
            form.Close()
            Assert.Empty(Dialogs)
            Assert.Equal(If(runs, 1, 0), Rows("SELECT * FROM guide").Count)
            ' Scripts that ran are removed.
            Assert.Equal(Not runs, IO.File.Exists(script))
        End Using
    End Sub

    ''' <summary>
    ''' A document the schema check rejects (here through a control character in the program code) is
    ''' not sent: the reasons are logged and kept for the message, and nothing is recorded as sent.
    ''' </summary>
    <Fact>
    Public Sub ExportToCrestRefusesADocumentTheSchemaCheckRejects()
        Using folder As New ProgramFolder
            AddLodgeAndTwoTrips()
            Globals.Program = "RECELOG" & ChrW(1)
            Dim manager As New CRESTManager(Nothing, Nothing)
            Try
                Assert.False(manager.ExportDataToCREST(CRESTManager.ExportType.HandheldDevice, New List(Of Integer) From {1, 2}))
            Finally
                Globals.Program = ""
            End Try
            Assert.Contains("0x01", manager.ErrorDetails)
            Assert.Contains(manager.ErrorDetails, folder.LoggedErrors())
            Assert.Empty(Rows("SELECT * FROM transaction_history"))
            Assert.Equal(2, New TripBroker().GetNotUploadedRecordCount())
        End Using
    End Sub

    ''' <summary>The history row of a sent document and its links to the trips of the export's kind.</summary>
    <Theory>
    <InlineData(CRESTManager.ExportType.HandheldDevice, "transaction_history_trip")>
    <InlineData(CRESTManager.ExportType.TabletDevice, "transaction_history_tablet_trip")>
    <InlineData(CRESTManager.ExportType.RecPaperLogbook, "transaction_history_halibut_trip")>
    Public Sub TheTransactionHistoryLinksTheSentTripsOfTheExportsKind(ByVal kind As CRESTManager.ExportType, ByVal links As String)
        Using folder As New ProgramFolder
            Dim id As Guid = Guid.NewGuid()
            Assert.True(New TransactionHistoryBroker().InsertRecords(id, Now, CRESTManager.TransactionStatus.Complete.ToString(), "<sent/>", New List(Of Integer) From {3, 5}, kind))
            Assert.Equal({id.ToString() & "|Complete|<sent/>"}, Rows("SELECT transaction_id, status, xml_string FROM transaction_history"))
            Assert.Equal({"3|" & id.ToString(), "5|" & id.ToString()}, Rows("SELECT * FROM " & links))
            Assert.Equal(2, Rows("SELECT * FROM transaction_history_trip UNION ALL SELECT * FROM transaction_history_tablet_trip UNION ALL SELECT * FROM transaction_history_halibut_trip").Count)
        End Using
    End Sub

    ''' <summary>
    ''' A lodge gets a new CREST party; a lodge whose name CREST already holds gets that party's code.
    ''' </summary>
    <Theory>
    <InlineData("Example Cove Resort", "103")>
    <InlineData("Sample Bay Lodge", "101")>
    Public Sub CreatePartyCodeGivesTheLodgeItsCrestParty(ByVal lodge As String, ByVal code As String)
        Using folder As New ProgramFolder, crest As CrestService.CrestServiceHost = StartCrest(folder.Path & "crest")
            Assert.True(New LodgeBroker().InsertRecord(lodge, "", "", Guid.NewGuid.ToString, "", "", ""))
            Call New CRESTManager(Nothing, Nothing).CreatePartyCode(New Global.CREST.API.CrestRemoteClient("lodge", "secret"), New LodgeBroker().GetRecords()(0))
            Assert.Equal({lodge & "|" & code}, Rows("SELECT lodge_name, party_code FROM lodge"))
            Assert.Contains(code & "|" & lodge, Rows("SELECT code, name FROM party"))
        End Using
    End Sub
End Class
