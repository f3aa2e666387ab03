Imports System.Data.SqlServerCe

''' <summary>
''' Trips exchanged with the handheld (RAPI stand-in folder), the tablet (TabletPeer over
''' TCP) and the tablet web application (OnWaterServer), each run from the main window.
''' </summary>
Public Class DeviceSynchJobsTests
    ' The RAPI stand-in's device is the folder Device under the working folder, which ProgramFolder sets.
    Private Const DeviceDatabase As String = "Device/Program Files/Trip Reporter/Database/RecELog.sdf"

    Private Shared Function StartMainWindow() As HomePageForm
        Dialogs.Clear()
        Dim form As New HomePageForm
        Assert.True(ShowAndStart(form))
        Return form
    End Function

    ''' <summary>Clicks a button as a user would and returns the message of the dialog it opens ("" when none).</summary>
    Private Shared Function MessageOf(ByVal form As HomePageForm, ByVal button As ToolStripItem) As String
        Dialogs.Clear()
        form.BeginInvoke(New Action(AddressOf button.PerformClick))
        RunUntil(Function() Dialogs.Count > 0, 15)
        Return String.Join("|", Dialogs)
    End Function

    ''' <summary>Runs SQL on the handheld database in the device folder through the program's handheld connection
    ''' (Synch\RecELog.sdf), creating it from the shipped schema first when the device has none; returns the column v of what they select.</summary>
    Private Shared Function OnDevice(ByVal folder As ProgramFolder, ByVal ParamArray statements As String()) As List(Of String)
        Dim device As String = folder.Path & DeviceDatabase, synch As String = folder.Path & "Synch/RecELog.sdf"
        Directory.CreateDirectory(folder.Path & "Synch")
        Dim create As Boolean = Not File.Exists(device)
        If create Then File.Create(synch).Dispose() Else File.Copy(device, synch, True)
        Dim schema As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "RecELog_sdf.sql"))
        Dim connection As SqlCeConnection = New RelationalBroker().GetHandheldConnection()
        Dim rows As New List(Of String)
        connection.Open()
        For Each sql As String In If(create, {schema}.Concat(statements), statements)
            Dim reader As SqlCeDataReader = New SqlCeCommand With {.Connection = connection, .CommandText = sql}.ExecuteReader()
            While reader.Read()
                rows.Add(reader("v").ToString())
            End While
            reader.Close()
        Next
        connection.Close()
        Directory.CreateDirectory(Path.GetDirectoryName(device))
        File.Copy(synch, device, True)
        File.Delete(synch)
        Return rows
    End Function

    <Fact>
    Public Sub HandheldImportTakesTheDeviceTripsAndExportPutsTheDesktopLodgeAndGuidesOnTheDevice()
        Using folder As New ProgramFolder
            Assert.True(New LodgeBroker().InsertRecord("Sunny Lodge", "", "", Guid.NewGuid.ToString, "", "", ""))
            OnDevice(folder, "INSERT INTO lodge(lodge_name) VALUES('Sunny Lodge')",
                "INSERT INTO trip VALUES('Sunny Lodge', 'HH1', '2024-06-01 07:00:00', 'Guide A', 2, 0, '2024-06-01 12:00:00')",
                "INSERT INTO trip VALUES('Sunny Lodge', 'HH1', '2024-06-02 07:00:00', 'Guide B', 3, 0, '2024-06-02 13:00:00')",
                "INSERT INTO fish(lodge_name, device, trip_start_time, fish_id, time, species_name, released, weight) VALUES('Sunny Lodge', 'HH1', '2024-06-01 07:00:00', 1, '2024-06-01 08:00:00', 'Chinook', 0, 12.5)")
            Dim form As HomePageForm = StartMainWindow()
            Try
                form.HandheldToolStripMenuItem2.PerformClick()
                form.SynchHandheldToolStripButton.PerformClick()
                form.ImportFromHandheldToolStripButton.PerformClick()
                Assert.Equal("The data was successfully imported to the desktop", form.SynchSuccessLabel.Text)
                Dim trips As List(Of Trip) = New TripBroker().GetRecords()
                Assert.Equal({"Guide A", "Guide B"}, trips.Select(Function(t) t.GuideName).OrderBy(Function(g) g))
                Dim catches As List(Of Fish) = trips.SelectMany(Function(t) New FishBroker().GetRecords(t.TripID)).ToList()
                Assert.Equal("Chinook 12.5", catches.Single().SpeciesName & " " & catches.Single().Weight)
                ' The import empties the handheld's trips; the export that follows puts the lodge back.
                Assert.Empty(OnDevice(folder, "SELECT device AS v FROM trip"))
                ' Again with a trip already imported and a new one: the first is passed over, the second stored.
                OnDevice(folder, "INSERT INTO trip VALUES('Sunny Lodge', 'HH1', '2024-06-02 07:00:00', 'Guide B', 3, 0, '2024-06-02 13:00:00')",
                    "INSERT INTO trip VALUES('Sunny Lodge', 'HH1', '2024-06-03 07:00:00', 'Guide A', 1, 0, '2024-06-03 12:00:00')")
                form.ImportFromHandheldToolStripButton.PerformClick()
                Assert.False(form.SynchFailureLabel.Visible)
                Assert.Equal(3, New TripBroker().GetRecords().Count)

                Assert.True(New GuideBroker().InsertRecord("Guide C", "", ""))
                form.ExportToHandheldToolStripButton.PerformClick()
                Assert.Equal("The data was successfully exported to the handheld device", form.SynchSuccessLabel.Text)
                Assert.Equal({"Guide A", "Guide B", "Guide C"}, OnDevice(folder, "SELECT guide_name AS v FROM guide ORDER BY guide_name"))
                Assert.Equal({"Sunny Lodge"}, OnDevice(folder, "SELECT lodge_name AS v FROM lodge"))
            Finally
                form.Timer1.Stop()
                form.Close()
            End Try
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub HandheldAndMobileSynchAreRefusedWithoutADeviceOrWithoutALodge()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartMainWindow()
            Try
                form.HandheldToolStripMenuItem2.PerformClick()
                form.SynchHandheldToolStripButton.PerformClick()
                Assert.False(form.ImportFromHandheldToolStripButton.Enabled OrElse form.ExportToHandheldToolStripButton.Enabled)
                Assert.True(form.SynchPictureBoxFalse.Visible)
                OnDevice(folder)
                form.SynchHandheldToolStripButton.PerformClick()
                Assert.Equal("Lodge information is required before you can import from a handheld device", MessageOf(form, form.ImportFromHandheldToolStripButton))
                Assert.Equal("Lodge information is required before you can export to a handheld device", MessageOf(form, form.ExportToHandheldToolStripButton))
                Assert.Equal("You have not entered a lodge.", MessageOf(form, form.SynchMobileHandheldToolStripButton))
            Finally
                form.Timer1.Stop()
                form.Close()
            End Try
        End Using
    End Sub

    Private Const TabletTrips As String = "<RED2>" &
        "<tablet_trip><trip_id>501</trip_id><date_entered>2024-06-03T08:00:00</date_entered><guide_name>Guide A</guide_name><uploaded>false</uploaded><trip_date>2024-06-03T00:00:00</trip_date><period>AM</period><lodge_name>Sunny Lodge</lodge_name><device>Tab1</device></tablet_trip>" &
        "<tablet_trip><trip_id>502</trip_id><date_entered>2024-06-03T14:00:00</date_entered><guide_name>Guide B</guide_name><uploaded>false</uploaded><trip_date>2024-06-03T00:00:00</trip_date><period>PM</period><lodge_name>Sunny Lodge</lodge_name><device>Tab1</device></tablet_trip>" &
        "<tablet_fish><fish_id>601</fish_id><trip_id>502</trip_id><date_entered>2024-06-03T15:00:00</date_entered><client_id>7</client_id><species_name>Coho</species_name><weight>6.5</weight><kept>true</kept><lodge_name>Sunny Lodge</lodge_name><device>Tab1</device></tablet_fish></RED2>"

    ''' <summary>Opens the tablet synch panel, lets the tablet stand-in connect and waits until the desktop offers the exchange.</summary>
    Private Shared Function ConnectTablet(ByVal form As HomePageForm, ByVal tablet As TabletPeer) As Threading.Tasks.Task(Of String)
        form.SynchHandheldToolStripButton.PerformClick()
        Dim exchange = Threading.Tasks.Task.Run(Function() tablet.Exchange())
        Assert.True(RunUntil(Function() form.ImportFromTabletToolStripButton.Enabled AndAlso form.ExportToTabletToolStripButton.Enabled, 20))
        Return exchange
    End Function

    <Fact>
    Public Sub TabletExportSendsTheChosenClientsAndImportStoresTheTabletTrips()
        Using folder As New ProgramFolder
            Assert.True(New LodgeBroker().InsertRecord("Sunny Lodge", "", "", Guid.NewGuid.ToString, "", "", ""))
            Assert.True(New MobileConfigBroker().InsertRecord("127.0.0.1", "8081"))
            Dim clients As New ClientBroker
            Assert.True(clients.InsertRecord(7, "Ann", "Angler", "T7", Today, Today, "", "", Nothing))
            Assert.True(clients.InsertRecord(8, "Bob", "Caster", "T8", Today, Today, "", "", Nothing))
            File.WriteAllText(folder.Path & "trip.xml", TabletTrips)
            Dim tablet As New TabletPeer("127.0.0.1", 8000, folder.Path & "trip.xml")
            Dim form As HomePageForm = StartMainWindow()
            ' The client pickers of the export: every client is chosen; the staff list is empty and is cancelled.
            Dim picker As New Timer With {.Interval = 20}
            AddHandler picker.Tick, Sub()
                                        For Each open As ClientOpenForm In Application.OpenForms.OfType(Of ClientOpenForm)().Where(Function(f) f.Visible).ToList()
                                            If open.ClientListView.Items.Count = 0 Then
                                                open.DialogResult = DialogResult.Cancel
                                            Else
                                                open.SelectAllToolStripButton.PerformClick()
                                                open.SelectToolStripButton.PerformClick()
                                            End If
                                        Next
                                    End Sub
            Try
                Dim exchange = ConnectTablet(form, tablet)
                picker.Start()
                form.ExportToTabletToolStripButton.PerformClick()
                picker.Stop()
                Assert.True(exchange.Wait(10000))
                Assert.Equal("Import Sunny Lodge|The data was successfully exported to the tablet", exchange.Result & "|" & form.SynchTabletSuccessLabel.Text)
                Assert.Contains("<first_name>Ann</first_name>", tablet.Received)
                Assert.Contains("<first_name>Bob</first_name>", tablet.Received)

                exchange = ConnectTablet(form, tablet)
                form.ImportFromTabletToolStripButton.PerformClick()
                Assert.True(exchange.Wait(10000))
                Assert.Equal("Export Sunny Lodge|SUCCESSFUL|The data was successfully imported to the desktop", exchange.Result & "|" & tablet.Reply & "|" & form.SynchTabletSuccessLabel.Text)
                Dim trips As List(Of TabletTrip) = New TabletTripBroker().GetRecords()
                Assert.Equal({"Guide A", "Guide B"}, trips.Select(Function(t) t.GuideName).OrderBy(Function(g) g))
                Assert.Equal("Coho 6.5", String.Join(",", New TabletFishBroker().GetRecords(502).Select(Function(f) f.SpeciesName & " " & f.Weight)))
            Finally
                picker.Dispose()
                form.Timer1.Stop()
                form.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The client picker of the export sorted by first name, descending (two clicks on the header),
    ''' and Bob picked: Bob is sent, not Ann. Of the areas, only those that a location lies in go.
    ''' </summary>
    <Fact>
    Public Sub TabletExportSendsTheClientPickedInASortedListAndTheAreasOfTheLocations()
        Using folder As New ProgramFolder
            Assert.True(New LodgeBroker().InsertRecord("Sunny Lodge", "", "", Guid.NewGuid.ToString, "", "", ""))
            Assert.True(New MobileConfigBroker().InsertRecord("127.0.0.1", "8081"))
            Dim clients As New ClientBroker
            Assert.True(clients.InsertRecord(7, "Ann", "Angler", "T7", Today, Today, "", "", Nothing))
            Assert.True(clients.InsertRecord(8, "Bob", "Caster", "T8", Today, Today, "", "", Nothing))
            Assert.True(New AreaBroker().InsertRecord(12, "12-1"))
            Assert.True(New LocationBroker().InsertRecord(12, "12-3", "Bay A"))
            Dim tablet As New TabletPeer("127.0.0.1", 8000, "")
            Dim form As HomePageForm = StartMainWindow()
            Dim headerClick = GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim picker As New Timer With {.Interval = 20}
            AddHandler picker.Tick, Sub()
                                        For Each open As ClientOpenForm In Application.OpenForms.OfType(Of ClientOpenForm)().Where(Function(f) f.Visible).ToList()
                                            If open.ClientListView.Items.Count = 0 Then
                                                open.DialogResult = DialogResult.Cancel
                                            Else
                                                headerClick.Invoke(open.ClientListView, {New ColumnClickEventArgs(0)})
                                                headerClick.Invoke(open.ClientListView, {New ColumnClickEventArgs(0)})
                                                open.ClientListView.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Bob").Selected = True
                                                open.SelectToolStripButton.PerformClick()
                                            End If
                                        Next
                                    End Sub
            Try
                Dim exchange = ConnectTablet(form, tablet)
                picker.Start()
                form.ExportToTabletToolStripButton.PerformClick()
                picker.Stop()
                Assert.True(exchange.Wait(10000))
                Assert.Equal("The data export was successful", form.SynchSuccessLabel.Text)
                Assert.Contains("<first_name>Bob</first_name>", tablet.Received)
                Assert.DoesNotContain("<first_name>Ann</first_name>", tablet.Received)
                Assert.Contains("<sub_area>12-3</sub_area>", tablet.Received)
                Assert.DoesNotContain("<sub_area>12-1</sub_area>", tablet.Received)
            Finally
                picker.Dispose()
                form.Timer1.Stop()
                form.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TabletSynchWaitsForADeviceAndRefusesAnImportWithoutALodge()
        Using folder As New ProgramFolder
            Assert.True(New MobileConfigBroker().InsertRecord("127.0.0.1", "8081"))
            Dim form As HomePageForm = StartMainWindow()
            Try
                form.SynchHandheldToolStripButton.PerformClick()
                RunUntil(Function() False, 4)
                Assert.False(form.ImportFromTabletToolStripButton.Enabled OrElse form.ExportToTabletToolStripButton.Enabled)
                Assert.Equal("127.0.0.1:8000", form.IPAddressLabel.Text)
                Dim exchange = ConnectTablet(form, New TabletPeer("127.0.0.1", 8000, ""))
                form.ImportFromTabletToolStripButton.PerformClick()
                Assert.True(exchange.Wait(10000))
                Assert.Equal("|The data could not be imported to the desktop", exchange.Result & "|" & form.SynchTabletFailureLabel.Text)
            Finally
                form.Timer1.Stop()
                form.Close()
            End Try
        End Using
    End Sub

    Private Shared LastRequest As Threading.Tasks.Task

    ''' <summary>Sends one request to the running OnWaterServer as the tablet's browser would, pumping the window meanwhile.</summary>
    Private Shared Function Browse(ByVal page As String, Optional ByVal form As String = Nothing, Optional ByVal port As Integer = 18081) As String
        Dim request = Threading.Tasks.Task.Run(Function()
                                                    For attempt As Integer = 1 To 100 ' while the server starts
                                                        Try
                                                            Using web As New Net.WebClient
                                                                If form Is Nothing Then Return web.DownloadString("http://127.0.0.1:" & port & "/" & page)
                                                                web.Headers(Net.HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
                                                                Return web.UploadString("http://127.0.0.1:" & port & "/" & page, form)
                                                            End Using
                                                        Catch ex As Net.WebException When ex.Status = Net.WebExceptionStatus.ConnectFailure OrElse (form Is Nothing AndAlso ex.Status = Net.WebExceptionStatus.ReceiveFailure) ' a GET goes again, as a browser's does, when Mono's WebClient reuses a connection the server has closed
                                                            Threading.Thread.Sleep(200)
                                                        End Try
                                                    Next
                                                    Return ""
                                                End Function)
        LastRequest = request
        Assert.True(RunUntil(Function() request.IsCompleted, 30))
        Return request.Result
    End Function

    <Fact>
    Public Sub MobileSyncServesTheTabletApplicationAndStoresTheTripsItSendsBack()
        Using folder As New ProgramFolder
            Assert.True(New LodgeBroker().InsertRecord("Sunny Lodge", "", "", Guid.NewGuid.ToString, "", "", ""))
            Assert.True(New MobileConfigBroker().InsertRecord("127.0.0.1", "18081"))
            Dim form As HomePageForm = StartMainWindow()
            Try
                form.SynchMobileHandheldToolStripButton.PerformClick()
                Dim sync As SyncMobileControl = form.SyncMobilePanel.Controls.OfType(Of SyncMobileControl)().Single()
                Assert.Equal("Application Link: 127.0.0.1:18081", sync.AppLinkLabel.Text)
                sync.SyncToolStripButton.PerformClick()
                Assert.Contains("Splash", Browse("index.html"))
                Assert.Contains("function SyncBackData(", Browse("sync.js"))
                ' The location page holds every element its script fills and reads.
                Dim locationPage As String = Browse("SetupLocation.html")
                For Each id As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(Browse("SetupLocation.js"), "getElementById\('(\w+)'\)")
                    Assert.Contains("ID=""" & id.Groups(1).Value & """", locationPage, StringComparison.OrdinalIgnoreCase)
                Next
                ' Images and jquery.js come from MobileHandheld in the program folder; the browser fetches every file the manifest lists.
                Directory.CreateDirectory(folder.Path & "MobileHandheld/images")
                For Each shipped As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MobileHandheld"), "*", SearchOption.AllDirectories)
                    File.Copy(shipped, folder.Path & shipped.Substring(AppDomain.CurrentDomain.BaseDirectory.Length))
                Next
                Dim manifest As String() = Browse("cache.manifest").Split(ChrW(10))
                Dim served = manifest.Skip(1).TakeWhile(Function(line) line <> "NETWORK:").ToDictionary(Function(line) line, Function(line) Browse(line))
                Assert.DoesNotContain("", served.Values)
                Assert.Contains("PNG", served("BRAVETRALogo.png"))
                Assert.Contains("jQuery JavaScript Library v1.8.2", served("jquery.js"))
                Assert.Equal(ChrW(0) & ChrW(0) & ChrW(1) & ChrW(0), served("favicon.ico").Substring(0, 4))
                ' What SyncBackData posts: two trips, then the catch of the first, as jQuery encodes them.
                Dim trip As String = "type=Trip&lodge_name=Sunny+Lodge&device=Tab1&trip_start_time=2024-06-0{0}+07%3A00%3A00&guide_name=Guide+{1}&total_anglers=2&uploaded=false&trip_end_time=2024-06-0{0}+12%3A00%3A00&name=&location_name="
                Dim reply As String = Browse("sync.php", String.Format(trip, 4, "A") & "&" & String.Format(trip, 5, "B") &
                    "&type=Fish&trip_start_time=2024-06-04+07%3A00%3A00&device=Tab1&lodge_name=Sunny+Lodge&fish_id=1&latitude=&longitude=&time=2024-06-04+08%3A00%3A00&hart_code=&species_name=Chinook&released=false&marked=&weight=9.5&length=&girth=&preditor=&pieces=&pounds=&dna_sample=&condition_of_fish=&traps=&fish_type=&soak=&location_name=")
                Assert.Contains("<result>true</result>", reply)
                Dim trips As List(Of Trip) = New TripBroker().GetRecords()
                Assert.Equal({"Guide A", "Guide B"}, trips.Select(Function(t) t.GuideName).OrderBy(Function(g) g))
                Assert.Equal("Chinook 9.5", String.Join(",", trips.SelectMany(Function(t) New FishBroker().GetRecords(t.TripID)).Select(Function(f) f.SpeciesName & " " & f.Weight)))
                ' Sent again with a new trip not yet ended (jQuery sends its null end time empty): the one already stored counts as done.
                Assert.Contains("<result>true</result>", Browse("sync.php", String.Format(trip, 5, "B") & "&" & String.Format(trip, 6, "C").Replace("trip_end_time=2024-06-06+12%3A00%3A00", "trip_end_time=")))
                Assert.Equal(3, New TripBroker().GetRecords().Count)
                Assert.Equal(Nothing, New TripBroker().GetRecords().Single(Function(t) t.GuideName = "Guide C").TripEndTime)
            Finally
                ' Each page served arms a 10 s timer that hides the main window's progress bar; it
                ' must fire while the window still exists, so the last request ends first.
                RunUntil(Function() LastRequest Is Nothing OrElse LastRequest.IsCompleted, 120)
                RunUntil(Function() False, 11)
                form.Timer1.Stop()
                form.Close()
            End Try
            ' The sync back logs the duplicate it passes over.
            Assert.Equal("", Text.RegularExpressions.Regex.Replace(folder.LoggedErrors(), ".* - constraint failed\nUNIQUE constraint failed: trip\..*\n", ""))
        End Using
    End Sub

    ''' <summary>
    ''' The Done Fishing and Marked Chinook pages as served hold every element their scripts and
    ''' stylesheets name, and their scripts hold every handler their buttons call.
    ''' </summary>
    <Fact>
    Public Sub MobileSyncServesPagesThatHoldWhatTheirScriptsAndStylesheetsName()
        Using folder As New ProgramFolder
            Assert.True(New LodgeBroker().InsertRecord("Sunny Lodge", "", "", Guid.NewGuid.ToString, "", "", ""))
            Assert.True(New MobileConfigBroker().InsertRecord("127.0.0.1", "18083"))
            Dim form As HomePageForm = StartMainWindow()
            Try
                form.SynchMobileHandheldToolStripButton.PerformClick()
                form.SyncMobilePanel.Controls.OfType(Of SyncMobileControl)().Single().SyncToolStripButton.PerformClick()
                For Each name As String In {"DoneFishing", "MarkedChinook"}
                    Dim page As String = Browse(name & ".html", port:=18083)
                    Dim uses As String = Browse(name & ".js", port:=18083) & Browse(name & ".css", port:=18083)
                    For Each id As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(uses, "getElementById\('(\w+)'\)|#(\w+) ?\{")
                        Assert.Matches("(?i)ID ?=""" & id.Groups(1).Value & id.Groups(2).Value & """", page)
                    Next
                    For Each handler As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(page, "onClick=""(\w+)\(", Text.RegularExpressions.RegexOptions.IgnoreCase)
                        Assert.Contains("function " & handler.Groups(1).Value & "(", uses)
                    Next
                Next
            Finally
                ' Each page served arms the timer that hides the main window's progress bar; it fires before the window closes.
                RunUntil(Function() LastRequest Is Nothing OrElse LastRequest.IsCompleted, 120)
                RunUntil(Function() False, 11)
                form.Timer1.Stop()
                form.Close()
            End Try
        End Using
    End Sub

    ''' <summary>Sends raw text to the OnWaterServer on the port, ends the sending side and returns the first line of the reply ("" when the server closes without one).</summary>
    Private Shared Function SendRaw(ByVal port As Integer, ByVal request As String) As String
        Dim reply = Threading.Tasks.Task.Run(Function()
                                                  For attempt As Integer = 1 To 100 ' while the server starts
                                                      Try
                                                          Using client As New Net.Sockets.TcpClient("127.0.0.1", port), reader As New StreamReader(client.GetStream())
                                                              client.ReceiveTimeout = 20000
                                                              client.Client.Send(Text.Encoding.ASCII.GetBytes(request))
                                                              client.Client.Shutdown(Net.Sockets.SocketShutdown.Send)
                                                              Return If(reader.ReadLine(), "")
                                                          End Using
                                                      Catch ex As Net.Sockets.SocketException When ex.SocketErrorCode = Net.Sockets.SocketError.ConnectionRefused
                                                          Threading.Thread.Sleep(200)
                                                      End Try
                                                  Next
                                                  Return "refused"
                                              End Function)
        Assert.True(RunUntil(Function() reply.IsCompleted, 30))
        Return reply.Result
    End Function

    ''' <summary>Sends raw text to the OnWaterServer on the port and drops the connection with a reset, as a tablet
    ''' that loses its link does: at once, or once the reply has begun when waitForReply.</summary>
    Private Shared Sub Drop(ByVal port As Integer, ByVal request As String, Optional ByVal waitForReply As Boolean = False)
        Dim dropped = Threading.Tasks.Task.Run(Sub()
                                                   Using client As New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, Net.Sockets.SocketType.Stream, Net.Sockets.ProtocolType.Tcp)
                                                       client.ReceiveTimeout = 20000
                                                       client.ReceiveBufferSize = 2048 ' so a large reply cannot all be sent before the drop
                                                       client.Connect("127.0.0.1", port)
                                                       client.Send(Text.Encoding.ASCII.GetBytes(request))
                                                       If waitForReply Then client.Receive(New Byte(0) {})
                                                       client.LingerState = New Net.Sockets.LingerOption(True, 0)
                                                   End Using
                                               End Sub)
        Assert.True(RunUntil(Function() dropped.IsCompleted, 30))
        dropped.Wait()
    End Sub

    ''' <summary>
    ''' What the tablet application server cannot serve still gets its answer and its connection
    ''' closed, and the server takes the next request.
    ''' </summary>
    <Fact>
    Public Sub MobileSyncAnswersWhatItCannotServeAndTakesTheNextRequest()
        Using folder As New ProgramFolder
            Assert.True(New LodgeBroker().InsertRecord("Sunny Lodge", "", "", Guid.NewGuid.ToString, "", "", ""))
            Assert.True(New MobileConfigBroker().InsertRecord("127.0.0.1", "18082"))
            Dim form As HomePageForm = StartMainWindow()
            Try
                form.SynchMobileHandheldToolStripButton.PerformClick()
                form.SyncMobilePanel.Controls.OfType(Of SyncMobileControl)().Single().SyncToolStripButton.PerformClick()
                ' A file of a type the server does not know.
                Assert.Equal("HTTP/1.1 404 Not Found", SendRaw(18082, "GET /notes.xml HTTP/1.1" & vbCrLf & vbCrLf))
                ' A post to a page the server does not know.
                Assert.Equal("HTTP/1.1 404 Not Found", SendRaw(18082, "POST /notes.php HTTP/1.1" & vbCrLf & "Content-Length: 9" & vbCrLf & vbCrLf & "type=Trip"))
                ' A request that is neither GET nor POST: the connection is closed.
                Assert.Equal("", SendRaw(18082, "HEAD /index.html HTTP/1.1" & vbCrLf & vbCrLf))
                ' A connection that sends nothing before it ends, as a browser's unused spare connection.
                Assert.Equal("", SendRaw(18082, ""))
                ' A connection that sends only an empty line, and a post cut short before its protocol.
                Assert.Equal("", SendRaw(18082, vbCrLf))
                Assert.Equal("", SendRaw(18082, "POST /sync.php"))
                ' A tablet that drops its connection while it posts, and one that drops it before the reply comes.
                Drop(18082, "POST /sync.php HTTP/1.1" & vbCrLf & "Content-Length: 900" & vbCrLf & vbCrLf & "type=Trip")
                Drop(18082, "GET /notes.xml HTTP/1.1" & vbCrLf & vbCrLf)
                ' And one that drops it while a large picture is being sent.
                Directory.CreateDirectory(folder.Path & "MobileHandheld/images")
                File.WriteAllBytes(folder.Path & "MobileHandheld/images/photo.jpg", New Byte(16000000) {})
                Drop(18082, "GET /photo.jpg HTTP/1.1" & vbCrLf & vbCrLf, waitForReply:=True)
                Assert.Equal("HTTP/1.1 404 Not Found", SendRaw(18082, "GET /readme.md HTTP/1.1" & vbCrLf & vbCrLf))
            Finally
                form.Timer1.Stop()
                form.Close()
            End Try
        End Using
    End Sub
End Class
