' Builds an Excel XML (SpreadsheetML) workbook as text and writes it line by line to the supplied
' TextWriter. GenerateXMLSpreadsheet writes the header from ExcelXMLManager, then up to three
' worksheets: on-water trip data when GetSelectedTripsFilter returns a non-empty filter, and dock
' side catch data plus release data when GetSelectedTabletTripsFilter does. Each sheet tracks its
' own row counter and writes explicit ss:Index values on rows and cells, so blank spacer rows
' appear between trips without writing empty rows. A species lookup is cached across both tablet
' sheets. The method closes the workbook element and closes the writer, so it must be the last
' thing done with that writer. EscapeXmlText escapes the free-text trip fields before they are
' placed inside cell data.
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Xml
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class ExcelManager

#Region "XML Export"
    Private Sub GenerateXMLSpreadsheet(ByVal SW As TextWriter)
        ' The broker and the cached Species are declared here, outside both filter branches, so
        ' one cached species lookup carries over from the dock side catch sheet into the release
        ' sheet.
        Dim SpeciesBrokerobj As New SpeciesBroker
        Dim Species As Species = Nothing
        ' The header is expected to open the ss:Workbook element that is closed at the end of this
        ' method. It is also expected to declare the StyleIDs used below: SpreadsheetHeader,
        ' tripHeader, tripInfo, catchHeader, catchInfo and dateTimeFormat.
        SW.WriteLine(ExcelXMLManager.GetExcelHeader())

        ' An empty filter skips the whole on-water sheet. If both filters are empty, the output is
        ' only the header followed by the closing workbook tag.
        If GetSelectedTripsFilter() <> "" Then
            Dim FishBrokerobj As FishBroker
            Dim Tripobj As Trip
            Dim Tripslist As List(Of Trip)
            Dim Rowindex As Integer
            Dim tripbrokerobj As TripBroker = New TripBroker
            Dim fishobj As Fish
            Dim Fishlist As List(Of Fish)
            Dim tripcount, fishcount As Integer
            ' Row 1 holds the merged title. Each trip then advances this counter past the rows it
            ' writes, so the counter always equals the last row used.
            Rowindex = 1
            SW.WriteLine("<ss:Worksheet ss:Name=""On Water Trip Data"">")
            SW.WriteLine("<ss:Table>")
            SW.WriteLine("<ss:Row>")
            ' The settings hold the flags as strings, so they are compared with the literal
            ' "True". MergeAcross counts extra cells, so 11 spans columns 1 to 12 and 9 spans
            ' columns 1 to 10.
            If Me.HandheldSettings.TrackDNA = "True" Or Me.HandheldSettings.TrackCondition = "True" Then
                SW.WriteLine("<ss:Cell ss:StyleID=""SpreadsheetHeader"" ss:MergeAcross=""11""><ss:Data ss:Type=""String"">On Water Trip Data</ss:Data></ss:Cell>")
            Else
                SW.WriteLine("<ss:Cell ss:StyleID=""SpreadsheetHeader"" ss:MergeAcross=""9""><ss:Data ss:Type=""String"">On Water Trip Data</ss:Data></ss:Cell>")
            End If

            SW.WriteLine("</ss:Row>")

            FishBrokerobj = New FishBroker
            Tripslist = tripbrokerobj.GetRecords(GetSelectedTripsFilter)
            'insert the tripinfo into the excel spreadsheet
            Tripobj = New Trip
            ' If no trips match the filter, the loop does not run and the sheet has only its title
            ' row.
            For tripcount = 0 To Tripslist.Count - 1
                Tripobj = Tripslist(tripcount)
                'Set the rowindex to the next line after the fish
                Rowindex = Rowindex + 3
                ' Worked example: for the first trip the counter goes from 1 to 4, so the trip
                ' header is row 4 and its values are row 5. A fish list then adds a catch header
                ' at row 7 and fish at rows 8, 9 and so on. The next trip starts three rows below
                ' the last row written, which leaves two blank rows between trips.
                SW.WriteLine("<ss:Row ss:Index=""" & Rowindex & """>")
                SW.WriteLine("<ss:Cell ss:Index=""1"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Lodge Name</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""2"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Device</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:index=""3"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Trip Start Time</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Guide Name</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""5"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Total Anglers</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""6"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Trip End Time</ss:Data></ss:Cell>")
                SW.WriteLine("</ss:Row>")
                Rowindex = Rowindex + 1
                SW.WriteLine("<ss:Row ss:Index=""" & Rowindex & """>")
                ' The free-text trip fields go through EscapeXmlText so that &, < and > in names
                ' do not break the XML. The time and count fields are concatenated directly.
                SW.WriteLine("<ss:Cell ss:Index=""1"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(Tripobj.LodgeName) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""2"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(Tripobj.Device) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & Tripobj.TripStartTime & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(Tripobj.GuideName) & "</ss:Data></ss:Cell>")
                ' Total anglers is typed Number so Excel treats it as numeric rather than as text.
                SW.WriteLine("<ss:Cell ss:Index=""5"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""Number"">" & Tripobj.TotalAnglers & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:index=""6"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & Tripobj.TripEndTime & "</ss:Data></ss:Cell>")
                SW.WriteLine("</ss:Row>")
                ' Fish are fetched per trip by TripID, which gives one broker query for each trip
                ' in the list.
                Fishlist = FishBrokerobj.GetRecords(Tripobj.TripID)
                'Loop through the fishes and dump all their data into the spreadsheet
                fishobj = New Fish
                For fishcount = 0 To Fishlist.Count - 1
                    fishobj = Fishlist(fishcount)
                    ' The catch header is written only before the first fish, two rows below the
                    ' trip values. A trip with no fish gets no catch header and no catch rows.
                    If fishcount = 0 Then
                        Rowindex = Rowindex + 2
                        SW.WriteLine("<ss:Row ss:Index=""" & Rowindex & """>")
                        SW.WriteLine("<ss:Cell ss:Index=""2"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Species Name</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Hart Code</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Length</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""5"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Girth</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""6"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Weight</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:index=""7"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Marked</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""8"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Released</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""9"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Predator</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""10"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Latitude</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""11"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Longitude</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""12"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Time</ss:Data></ss:Cell>")
                        ' The DNA Sample and Condition columns are written as a pair whenever
                        ' either flag is "True". This must match the same condition used for the
                        ' data cells further down, or headers and values would fall out of line.
                        If Me.HandheldSettings.TrackDNA = "True" Or Me.HandheldSettings.TrackCondition = "True" Then
                            SW.WriteLine("<ss:Cell ss:Index=""13"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">DNA Sample</ss:Data></ss:Cell>")
                            SW.WriteLine("<ss:Cell ss:Index=""14"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Condition</ss:Data></ss:Cell>")
                        End If
                        SW.WriteLine("</ss:Row>")
                    End If
                    Rowindex = Rowindex + 1
                    SW.WriteLine("<ss:Row ss:Index=""" & Rowindex & """>")
                    SW.WriteLine("<ss:Cell ss:Index=""2"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & fishobj.SpeciesName & "</ss:Data></ss:Cell>")
                    SW.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & fishobj.HartCode & "</ss:Data></ss:Cell>")
                    ' A measurement equal to the NullDbl sentinel is written as an empty String
                    ' cell instead of a Number, so missing values show as blank rather than as the
                    ' sentinel number. The same rule is applied to Girth and Weight.
                    If Convert.ToDouble(fishobj.Length) = NullDbl Then
                        SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                    Else
                        SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""Number"">" & fishobj.Length & "</ss:Data></ss:Cell>")
                    End If
                    If Convert.ToDouble(fishobj.Girth) = NullDbl Then
                        SW.WriteLine("<ss:Cell ss:Index=""5"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                    Else
                        SW.WriteLine("<ss:Cell ss:Index=""5"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""Number"">" & fishobj.Girth & "</ss:Data></ss:Cell>")
                    End If
                    If Convert.ToDouble(fishobj.Weight) = NullDbl Then
                        SW.WriteLine("<ss:Cell ss:Index=""6"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                    Else
                        SW.WriteLine("<ss:Cell ss:Index=""6"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""Number"">" & fishobj.Weight & "</ss:Data></ss:Cell>")
                    End If
                    SW.WriteLine("<ss:Cell ss:Index=""7"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & fishobj.Marked & "</ss:Data></ss:Cell>")
                    ' Released is converted with ToString, so a Boolean appears as its text form
                    ' in a String cell.
                    SW.WriteLine("<ss:Cell ss:index=""8"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & fishobj.Released.ToString & "</ss:Data></ss:Cell>")
                    SW.WriteLine("<ss:Cell ss:Index=""9"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & fishobj.Preditor & "</ss:Data></ss:Cell>")
                    SW.WriteLine("<ss:Cell ss:Index=""10"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & fishobj.Latitude & "</ss:Data></ss:Cell>")
                    SW.WriteLine("<ss:Cell ss:Index=""11"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & fishobj.Longitude & "</ss:Data></ss:Cell>")
                    SW.WriteLine("<ss:Cell ss:Index=""12"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & fishobj.Time & "</ss:Data></ss:Cell>")

                    ' This repeats the column header condition, so columns 13 and 14 appear in
                    ' data rows exactly when they appear in the header row.
                    If Me.HandheldSettings.TrackDNA = "True" Or Me.HandheldSettings.TrackCondition = "True" Then
                        ' DNASample and ConditionOfFish use the NullInt sentinel for "not
                        ' recorded", and that value produces an empty cell.
                        If fishobj.DNASample = NullInt Then
                            SW.WriteLine("<ss:Cell ss:Index=""13"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                        Else
                            SW.WriteLine("<ss:Cell ss:Index=""13"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""Number"">" & fishobj.DNASample & "</ss:Data></ss:Cell>")
                        End If
                        If fishobj.ConditionOfFish = NullInt Then
                            SW.WriteLine("<ss:Cell ss:Index=""14"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                        Else
                            SW.WriteLine("<ss:Cell ss:Index=""14"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""Number"">" & fishobj.ConditionOfFish & "</ss:Data></ss:Cell>")
                        End If
                    End If
                    SW.WriteLine("</ss:Row>")
                Next
            Next
            ' The on-water table and worksheet are closed here, before the tablet sheets begin, so
            ' that each ss:Worksheet stays a separate sibling element.
            SW.WriteLine("</ss:Table>")
            SW.WriteLine("</ss:Worksheet>")
        End If
        '------------------------------------------------------ Tablet Trip Catch Data --------------------------------------------------------
        If GetSelectedTabletTripsFilter() <> "" Then


            Dim TabletFishBroker As TabletFishBroker
            Dim TabletTripobj As TabletTrip
            Dim TabletTripslist As List(Of TabletTrip)
            Dim TabletRowindex As Integer
            Dim tablettripbrokerobj As TabletTripBroker = New TabletTripBroker
            Dim TabletFishobj As TabletFish
            Dim TabletFishlist As List(Of TabletFish)
            Dim tablettripcount, tabletcatchcount, tabletreleasecount As Integer
            Dim Tabletreleaseobj As TabletRelease
            Dim Tabletreleaselist As List(Of TabletRelease)


            '------------------------------------------ Tablet Trip Catch Data -------------------------------------------------


            TabletRowindex = 1
            ' The dock side sheet uses its own row counter, starting again at 1 for its title row.
            SW.WriteLine("<ss:Worksheet ss:Name=""Dock Side Catch Data"">")
            SW.WriteLine("<ss:Table>")

            SW.WriteLine("<ss:Row ss:Index=""1"">")
            ' MergeAcross="9" spans the title across columns 1 to 10, which are the ten trip
            ' columns written below.
            SW.WriteLine("<ss:Cell ss:Index=""1"" ss:MergeAcross=""9"" ss:StyleID=""SpreadsheetHeader""><ss:Data ss:Type=""String"">Dock Side Catch Data</ss:Data></ss:Cell>")
            SW.WriteLine("</ss:Row>")
            TabletFishBroker = New TabletFishBroker
            ' Tablet trips are read with the tablet filter. This same list is reused later for the
            ' release sheet, so both sheets list the trips in the same order.
            TabletTripslist = tablettripbrokerobj.GetRecords(GetSelectedTabletTripsFilter)
            'insert the tripinfo into the excel spreadsheet
            TabletTripobj = New TabletTrip
            For tablettripcount = 0 To TabletTripslist.Count - 1
                TabletTripobj = TabletTripslist(tablettripcount)
                'Set the rowindex to the next line after the fish
                TabletRowindex = TabletRowindex + 3
                SW.WriteLine("<ss:Row ss:Index=""" & TabletRowindex & """>")
                SW.WriteLine("<ss:Cell ss:Index=""1"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Lodge Name</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""2"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Trip ID</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Date Entered</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Guide Name</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""5"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Trip Date</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""6"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Area 1</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""7"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Area 2</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""8"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Area 3</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""9"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Recorded By</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:index=""10"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Comments</ss:Data></ss:Cell>")
                SW.WriteLine("</ss:Row>")
                TabletRowindex = TabletRowindex + 1
                SW.WriteLine("<ss:Row ss:Index=""" & TabletRowindex & """>")
                SW.WriteLine("<ss:Cell ss:Index=""1"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletTripobj.LodgeName) & "</ss:Data></ss:Cell>")
                ' TripID is written as a Number cell. It is also the key used to fetch this trip's
                ' fish and, on the next sheet, its releases.
                SW.WriteLine("<ss:Cell ss:Index=""2"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""Number"">" & TabletTripobj.TripID & "</ss:Data></ss:Cell>")
                ' The value is written as yyyy-MM-ddTHH:mm:ss because a DateTime cell needs a fixed
                ' date layout regardless of culture. The other trip values are concatenated as they
                ' are.
                SW.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""dateTimeFormat""><ss:Data ss:Type=""DateTime"">" & TabletTripobj.DateEntered.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletTripobj.GuideName) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""5"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & TabletTripobj.TripDate & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""6"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletTripobj.Area1) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""7"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletTripobj.Area2) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""8"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletTripobj.Area3) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""9"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletTripobj.RecordedBy) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""10"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletTripobj.Comments) & "</ss:Data></ss:Cell>")
                SW.WriteLine("</ss:Row>")
                ' Fish are fetched for this trip only, by TripID.
                TabletFishlist = TabletFishBroker.GetRecords(TabletTripobj.TripID)

                TabletFishobj = New TabletFish
                ' A trip flagged NoCatch that has no fish records gets one placeholder fish added
                ' to its list, so the loop runs once and can write a "No Catch" row. The
                ' placeholder reaches that branch only if a freshly constructed TabletFish has
                ' FishID 0. A trip with no fish and NoCatch off writes nothing below its trip
                ' rows.
                If TabletFishlist.Count = 0 AndAlso TabletTripobj.NoCatch Then
                    TabletFishlist.Add(TabletFishobj)
                End If
                'Loop through the fishes and dump all their data into the spreadsheet
                For tabletcatchcount = 0 To TabletFishlist.Count - 1
                    TabletFishobj = TabletFishlist(tabletcatchcount)
                    ' The species header is written only when the first entry is a real fish,
                    ' meaning its FishID is not 0. If the first entry has FishID 0, no species
                    ' header is written for the trip.
                    If tabletcatchcount = 0 And TabletFishobj.FishID <> 0 Then
                        TabletRowindex = TabletRowindex + 2
                        SW.WriteLine("<ss:Row ss:Index=""" & TabletRowindex & """>")
                        SW.WriteLine("<ss:Cell ss:Index=""2"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Species Name</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Hart Code</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Weight/Length/Pieces</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""5"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Kept</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""6"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Marked</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:index=""7"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Location Name</ss:Data></ss:Cell>")
                        SW.WriteLine("</ss:Row>")
                    ElseIf TabletFishobj.FishID = 0 Then
                        TabletRowindex = TabletRowindex + 2
                        SW.WriteLine("<ss:Row ss:Index=""" & TabletRowindex & """>")
                        SW.WriteLine("<ss:Cell ss:Index=""2"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">No Catch</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""5"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""6"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""7"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                        SW.WriteLine("</ss:Row>")
                    End If
                    ' Data rows are written only for real fish. A FishID 0 entry produces only the
                    ' "No Catch" row above.
                    If TabletFishobj.FishID <> 0 Then
                        TabletRowindex = TabletRowindex + 1
                        SW.WriteLine("<ss:Row ss:Index=""" & TabletRowindex & """>")
                        SW.WriteLine("<ss:Cell ss:Index=""2"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & TabletFishobj.SpeciesName & "</ss:Data></ss:Cell>")
                        ' The Hart code column is filled from the species table and not from the
                        ' fish record. The last species looked up is reused while consecutive
                        ' names match, so a run of the same species costs one GetRecord call. If a
                        ' lookup returns Nothing, the next row triggers a fresh lookup.
                        If Species Is Nothing OrElse Species.SpeciesName <> TabletFishobj.SpeciesName Then
                            'get the hart code from the species table so it can be inserted into the spreadsheet record
                            Species = SpeciesBrokerobj.GetRecord(TabletFishobj.SpeciesName)
                        End If
                        ' When no species record is found, the Hart code cell is left empty rather
                        ' than failing the export.
                        If Species Is Nothing Then
                            SW.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                        Else
                            SW.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & Species.SpeciesCode & "</ss:Data></ss:Cell>")
                        End If
                        ' One column holds weight, length or pieces. The NullDbl sentinel becomes
                        ' an empty String cell, and any other value is written as a Number.
                        If Convert.ToDouble(TabletFishobj.Weight) = NullDbl Then
                            SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                        Else
                            SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""Number"">" & TabletFishobj.Weight & "</ss:Data></ss:Cell>")
                        End If
                        ' Kept is written through ToString as text.
                        SW.WriteLine("<ss:Cell ss:Index=""5"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & TabletFishobj.Kept.ToString & "</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""6"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & TabletFishobj.Marked & "</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""7"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletFishobj.LocationName) & "</ss:Data></ss:Cell>")
                        SW.WriteLine("</ss:Row>")
                    End If
                Next
            Next
            SW.WriteLine("</ss:Table>")
            ' Closes the dock side catch sheet. The release sheet below is written only inside the
            ' same tablet filter branch, so it never appears without the catch sheet.
            SW.WriteLine("</ss:Worksheet>")

            '------------------------------------------------------ Tablet Trip ReleaseData --------------------------------------------------------
            TabletRowindex = 1
            SW.WriteLine("<ss:Worksheet ss:Name=""Release Data"">")
            SW.WriteLine("<ss:Table>")
            SW.WriteLine("<ss:Row ss:Index=""1"">")
            SW.WriteLine("<ss:Cell ss:Index=""1"" ss:StyleID=""SpreadsheetHeader"" ss:MergeAcross=""9""><ss:Data ss:Type=""String"">Dock Side Release Data</ss:Data></ss:Cell>")
            SW.WriteLine("</ss:Row>")
            Dim tabletreleasebrokerobj As TabletReleaseBroker = New TabletReleaseBroker
            ' This iterates the same TabletTripslist fetched for the catch sheet, without querying
            ' it again. Every tablet trip gets a header block here, even when it has no releases.
            For tabletreleasecount = 0 To TabletTripslist.Count - 1
                TabletTripobj = TabletTripslist(tabletreleasecount)
                'Set the rowindex to the next line after the fish
                TabletRowindex = TabletRowindex + 3
                SW.WriteLine("<ss:Row ss:Index=""" & TabletRowindex & """>")
                SW.WriteLine("<ss:Cell ss:Index=""1"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Lodge Name</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""2"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Trip ID</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Date Entered</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Guide Name</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""5"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Trip Date</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""6"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Area 1</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""7"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Area 2</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""8"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Area 3</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""9"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Recorded By</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""10"" ss:StyleID=""tripHeader""><ss:Data ss:Type=""String"">Comments</ss:Data></ss:Cell>")
                SW.WriteLine("</ss:Row>")
                TabletRowindex = TabletRowindex + 1
                SW.WriteLine("<ss:Row ss:Index=""" & TabletRowindex & """>")
                SW.WriteLine("<ss:Cell ss:Index=""1"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletTripobj.LodgeName) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""2"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""Number"">" & TabletTripobj.TripID & "</ss:Data></ss:Cell>")
                ' The same fixed DateTime layout and dateTimeFormat style are used as on the catch
                ' sheet, so both sheets show the entry date identically.
                SW.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""dateTimeFormat""><ss:Data ss:Type=""DateTime"">" & TabletTripobj.DateEntered.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletTripobj.GuideName) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""5"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & TabletTripobj.TripDate & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""6"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletTripobj.Area1) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""7"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletTripobj.Area2) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""8"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletTripobj.Area3) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""9"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletTripobj.RecordedBy) & "</ss:Data></ss:Cell>")
                SW.WriteLine("<ss:Cell ss:Index=""10"" ss:StyleID=""tripInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(TabletTripobj.Comments) & "</ss:Data></ss:Cell>")
                SW.WriteLine("</ss:Row>")
                'Loop through the releases and dump all their data into the spreadsheet
                Tabletreleaselist = tabletreleasebrokerobj.GetRecords(TabletTripobj.TripID)

                Tabletreleaseobj = New TabletRelease
                ' The catch loop counter is reused here. This works because the catch loop has
                ' already finished.
                For tabletcatchcount = 0 To Tabletreleaselist.Count - 1
                    Tabletreleaseobj = Tabletreleaselist(tabletcatchcount)
                    ' The release header is written only before the first release, two rows below
                    ' the trip values. A trip with no releases gets only its trip rows.
                    If tabletcatchcount = 0 Then
                        TabletRowindex = TabletRowindex + 2
                        SW.WriteLine("<ss:Row ss:Index=""" & TabletRowindex & """>")
                        SW.WriteLine("<ss:Cell ss:Index=""2"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Species Name</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Hart Code</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Quantity</ss:Data></ss:Cell>")
                        SW.WriteLine("<ss:Cell ss:index=""5"" ss:StyleID=""catchHeader""><ss:Data ss:Type=""String"">Location Name</ss:Data></ss:Cell>")
                        SW.WriteLine("</ss:Row>")
                    End If
                    TabletRowindex = TabletRowindex + 1
                    SW.WriteLine("<ss:Row ss:Index=""" & TabletRowindex & """>")
                    SW.WriteLine("<ss:Cell ss:Index=""2"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & Tabletreleaseobj.SpeciesName & "</ss:Data></ss:Cell>")
                    ' The cached Species may still hold the last species from the catch sheet. If
                    ' the first release has that same name, no lookup is made.
                    If Species Is Nothing OrElse Species.SpeciesName <> Tabletreleaseobj.SpeciesName Then
                        'get the hart code from the species table so it can be inserted into the spreadsheet record
                        Species = SpeciesBrokerobj.GetRecord(Tabletreleaseobj.SpeciesName)
                    End If
                    If Species Is Nothing Then
                        SW.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                    Else
                        SW.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & Species.SpeciesCode & "</ss:Data></ss:Cell>")
                    End If
                    ' Quantity is written as a Number without a sentinel check, unlike the
                    ' measurement columns.
                    SW.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""Number"">" & Tabletreleaseobj.Quantity & "</ss:Data></ss:Cell>")
                    ' Location names are escaped as free text. Species names and codes above are
                    ' concatenated directly.
                    SW.WriteLine("<ss:Cell ss:Index=""5"" ss:StyleID=""catchInfo""><ss:Data ss:Type=""String"">" & EscapeXmlText(Tabletreleaseobj.LocationName) & "</ss:Data></ss:Cell>")
                    SW.WriteLine("</ss:Row>")
                Next
            Next
            SW.WriteLine("</ss:Table>")
            SW.WriteLine("</ss:Worksheet>")
        End If
        ' Closes the workbook element opened by the header. This happens on every path, including
        ' when both filters are empty.
        SW.WriteLine("</ss:Workbook>")
        ' Output is flushed before Close. The writer is closed here, so the caller must not write
        ' to it again afterwards.
        SW.Flush()
        SW.Close()
    End Sub

    ''' <summary>
    ''' Converts a value to text the same way concatenation does and escapes it for XML content.
    ''' </summary>
    Private Function EscapeXmlText(ByVal value As Object) As String
        ' CStr turns a Nothing argument into Nothing, which the next line maps to an empty string
        ' so that no "Nothing" text reaches the cell.
        Dim text As String = CStr(value)
        If text Is Nothing Then Return ""
        ' The ampersand is replaced first. Otherwise the & inside the inserted &lt; and &gt;
        ' entities would be escaped a second time, turning "<" into "&amp;lt;". Quotes are left
        ' alone because the result is used only as element text, not inside attribute values.
        Return text.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
    End Function


#End Region
End Class
