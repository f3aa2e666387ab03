Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Net.NetworkInformation

Partial Public Class ExcelManager

    Private Sub GenerateSpreadSheet(ByVal ExportPath As String)
        GenerateXMLSpreadsheet(New System.IO.StreamWriter(ExportPath))
    End Sub

    Private Sub GenerateCSV(ExportPath As String, ByVal LodgeName As String)

        ' The file name is built from the lodge name and the current date written as month name,
        ' day and year, and any slash or backslash in that name part becomes a space so it cannot
        ' add folders. ExportPath itself is left unchanged and joined with a backslash.
        Dim HandheldCSVPath As String = ExportPath & "\" & ("Handheld-" & LodgeName & _
                                                         " (" & MonthName(m_CurrentDate.Month) & " " & m_CurrentDate.Day & ", " & m_CurrentDate.Year & ")" & ".csv").Replace("/", " ").Replace("\", " ")

        ' This follows the same naming pattern as the handheld file, with a "Tablet Catch-"
        ' prefix.
        Dim TabletCatchCSVPath As String = ExportPath & "\" & ("Tablet Catch-" & LodgeName & _
                                                         " (" & MonthName(m_CurrentDate.Month) & " " & m_CurrentDate.Day & ", " & m_CurrentDate.Year & ")" & ".csv").Replace("/", " ").Replace("\", " ")

        ' This follows the same naming pattern, with a "Tablet Release-" prefix. Catch and release
        ' files for one export always share the same date and lodge.
        Dim TabletReleaseCSVPath As String = ExportPath & "\" & ("Tablet Release-" & LodgeName & _
                                                         " (" & MonthName(m_CurrentDate.Month) & " " & m_CurrentDate.Day & ", " & m_CurrentDate.Year & ")" & ".csv").Replace("/", " ").Replace("\", " ")

        Dim tripBroker As TripBroker
        Dim trips As List(Of Trip)
        Dim trip As Trip
        Dim file As System.IO.StreamWriter

        Dim fishBroker As FishBroker
        Dim filteredFishList As List(Of Fish)
        Dim fish As Fish

        Dim i As Integer
        Dim j As Integer
        Dim m As Integer

        Dim tabletTripBroker As TabletTripBroker
        Dim tabletTripList As List(Of TabletTrip)
        Dim tabletTrip As TabletTrip

        Dim tabletFishBroker As TabletFishBroker
        Dim tabletCatchList As List(Of TabletFish)
        Dim tabletCatch As TabletFish

        Dim tabletReleaseBroker As TabletReleaseBroker
        Dim tabletReleaseList As List(Of TabletRelease)
        Dim tabletRelease As TabletRelease

        Dim k As Integer

        ' The species broker and the last looked-up species are shared by both tablet loops below,
        ' so the lookup cache carries over from the catch file into the release file.
        Dim speciesBroker As New SpeciesBroker
        Dim speciesObj As Species = Nothing
        ' Write all the trips that match the filter selected by the user.
        If GetSelectedTripsFilter() <> "" Then
            tripBroker = New TripBroker
            fishBroker = New FishBroker
            trips = tripBroker.GetRecords(GetSelectedTripsFilter)
            file = openFile(HandheldCSVPath)
            trip = New Trip
            ' Each trip gets its own header line followed by one line of trip values, so the file
            ' holds repeated blocks rather than one table. Every line ends with a trailing comma.
            For i = 0 To trips.Count - 1
                trip = trips(i)

                file.Write("Lodge Name" & ",")
                file.Write("Device" & ",")
                file.Write("Trip Start Time" & ",")
                file.Write("Guide Name" & ",")
                file.Write("Total Anglers" & ",")
                file.Write("Trip End Time")
                file.WriteLine(",")

                file.Write(trip.LodgeName & ",")
                file.Write(trip.Device & ",")
                file.Write(trip.TripStartTime & ",")
                file.Write(trip.GuideName & ",")
                file.Write(trip.TotalAnglers & ",")
                file.Write(trip.TripEndTime)
                file.WriteLine(",")

                filteredFishList = fishBroker.GetRecords(trip.TripID)
                fish = New Fish
                For j = 0 To filteredFishList.Count - 1
                    fish = filteredFishList(j)

                    ' The fish header is written only before the first fish of a trip, after a
                    ' line holding just a comma. A trip with no fish gets no fish header.
                    If j = 0 Then
                        file.WriteLine(",")
                        ' Print all the headers for the fish data
                        file.Write(",")
                        file.Write("Species Name" & ",")
                        file.Write("Hart Code" & ",")
                        file.Write("Length" & ",")
                        file.Write("Girth" & ",")
                        file.Write("Weight" & ",")
                        file.Write("Marked" & ",")
                        file.Write("Released" & ",")
                        file.Write("Predator" & ",")
                        file.Write("Latitude" & ",")
                        file.Write("Longitude" & ",")
                        file.Write("Time")

                        ' The settings are compared as the text "True". If either one is on, both
                        ' the DNA Sample and Condition columns are added, so the header and the
                        ' data rows below must use this same test.
                        If HandheldSettings.TrackDNA = "True" Or HandheldSettings.TrackCondition = "True" Then
                            file.Write(",DNA Sample,")
                            file.Write("Condition")
                        End If
                        file.WriteLine(",")
                    End If

                    'Print all of the data for each fish
                    file.Write(",")
                    file.Write(fish.SpeciesName & ",")
                    file.Write(fish.HartCode & ",")
                    ' A value equal to the NullDbl sentinel is written as an empty field. The
                    ' comma is still written so later columns keep their positions.
                    If Convert.ToDouble(fish.Length) = NullDbl Then
                        file.Write(",")
                    Else
                        file.Write(fish.Length & ",")
                    End If
                    If Convert.ToDouble(fish.Girth) = NullDbl Then
                        file.Write(",")
                    Else
                        file.Write(fish.Girth & ",")
                    End If
                    If Convert.ToDouble(fish.Weight) = NullDbl Then
                        file.Write(",")
                    Else
                        file.Write(fish.Weight & ",")
                    End If
                    file.Write(fish.Marked & ",")
                    file.Write(fish.Released & ",")
                    file.Write(fish.Preditor & ",")
                    file.Write(fish.Latitude & ",")
                    file.Write(fish.Longitude & ",")
                    file.Write(fish.Time)

                    If HandheldSettings.TrackDNA = "True" Or HandheldSettings.TrackCondition = "True" Then
                        ' A missing DNA value writes two commas: one closes the Time field and one
                        ' closes the empty DNA field. This keeps Condition in the same column as
                        ' in the header.
                        If fish.DNASample = NullInt Then
                            file.Write(",,")
                        Else
                            file.Write("," & fish.DNASample & ",")
                        End If
                        ' A missing condition writes nothing. The comma written on the next line
                        ' still ends the row.
                        If fish.ConditionOfFish = NullInt Then
                            file.Write("")
                        Else
                            file.Write(fish.ConditionOfFish)
                        End If
                    End If
                    file.WriteLine(",")
                Next
                ' WriteLine of vbNewLine ends the line and then adds another line break, which
                ' leaves a blank line between trip blocks.
                file.WriteLine(vbNewLine)
            Next
            ' The writer is flushed and closed only after all trips are written. If an exception
            ' is thrown earlier, the file is left open.
            file.Flush()
            file.Close()
        End If
        ' The tablet trip list is read once and then used for two files, the catch file and then
        ' the release file, each walking the same trips in the same order.
        If GetSelectedTabletTripsFilter() <> "" Then
            tabletTripBroker = New TabletTripBroker
            tabletFishBroker = New TabletFishBroker
            tabletTripList = tabletTripBroker.GetRecords(GetSelectedTabletTripsFilter)
            file = openFile(TabletCatchCSVPath)
            tabletTrip = New TabletTrip

            For j = 0 To tabletTripList.Count - 1
                tabletTrip = tabletTripList(j)

                ' Print all the headers for the trip data
                file.Write("Lodge Name" & ",")
                file.Write("Trip ID" & ",")
                file.Write("Date Entered" & ",")
                file.Write("Guide Name" & ",")
                file.Write("Trip Date" & ",")
                file.Write("Area 1" & ",")
                file.Write("Area 2" & ",")
                file.Write("Area 3" & ",")
                file.Write("Recorded By" & ",")
                file.Write("Comments")
                file.WriteLine(",")

                'Print all of the data for the trip
                file.Write(tabletTrip.LodgeName & ",")
                file.Write(tabletTrip.TripID & ",")
                file.Write(tabletTrip.DateEntered & ",")
                file.Write(tabletTrip.GuideName & ",")
                file.Write(tabletTrip.TripDate & ",")
                file.Write(tabletTrip.Area1 & ",")
                file.Write(tabletTrip.Area2 & ",")
                file.Write(tabletTrip.Area3 & ",")
                file.Write(tabletTrip.RecordedBy & ",")
                file.Write(tabletTrip.Comments)
                file.WriteLine(",")

                '' loop through the fish associated with the trip and print it out.
                tabletCatchList = tabletFishBroker.GetRecords(tabletTrip.TripID)
                tabletCatch = New TabletFish
                For k = 0 To tabletCatchList.Count - 1
                    tabletCatch = tabletCatchList(k)

                    If k = 0 Then
                        file.WriteLine(",")
                        ' Print all the headers for the catch data
                        file.Write(",")
                        file.Write("Species Name" & ",")
                        file.Write("Hart Code" & ",")
                        file.Write("Weight" & ",")
                        file.Write("Kept" & ",")
                        file.Write("Marked" & ",")
                        file.Write("Location Name")
                        file.WriteLine(",")
                    End If

                    'Print all of the data for the catch
                    file.Write(",")
                    file.Write(tabletCatch.SpeciesName & ",")
                    ' The species record is fetched again only when the name differs from the one
                    ' cached. For consecutive catches of the same species, only the first triggers
                    ' a lookup. If the cached lookup returned Nothing, the next row looks it up
                    ' again.
                    If speciesObj IsNot Nothing Then
                        If speciesObj.SpeciesName <> tabletCatch.SpeciesName Then
                            speciesObj = speciesBroker.GetRecord(tabletCatch.SpeciesName)
                        End If
                    Else
                        speciesObj = speciesBroker.GetRecord(tabletCatch.SpeciesName)
                    End If

                    ' The Hart Code column comes from the species record's SpeciesCode rather than
                    ' from the catch row. When no record is found, the field is left empty.
                    If speciesObj Is Nothing = True Then
                        file.Write(",")
                    Else
                        file.Write(speciesObj.SpeciesCode & ",")
                    End If
                    ' A weight equal to the NullDbl sentinel becomes an empty field, the same way
                    ' as on the handheld file.
                    If Convert.ToDouble(tabletCatch.Weight) = NullDbl Then
                        file.Write(",")
                    Else
                        file.Write(tabletCatch.Weight & ",")
                    End If
                    file.Write(tabletCatch.Kept & ",")
                    file.Write(tabletCatch.Marked & ",")
                    file.Write(tabletCatch.LocationName)
                    file.WriteLine(",")

                Next
                file.WriteLine(vbNewLine)
            Next
            ' The catch file must be closed before the same writer variable is reused for the
            ' release file below.
            file.Flush()
            file.Close()

            file = openFile(TabletReleaseCSVPath)
            tabletReleaseBroker = New TabletReleaseBroker
            ' The release file repeats the same trip header and trip values as the catch file.
            ' Only the nested rows differ.
            For m = 0 To tabletTripList.Count - 1
                tabletTrip = tabletTripList(m)

                ' Print all the headers for the trip data
                file.Write("Lodge Name" & ",")
                file.Write("Trip ID" & ",")
                file.Write("Date Entered" & ",")
                file.Write("Guide Name" & ",")
                file.Write("Trip Date" & ",")
                file.Write("Area 1" & ",")
                file.Write("Area 2" & ",")
                file.Write("Area 3" & ",")
                file.Write("Recorded By" & ",")
                file.Write("Comments")
                file.WriteLine(",")

                'Print all of the data for the trip
                file.Write(tabletTrip.LodgeName & ",")
                file.Write(tabletTrip.TripID & ",")
                file.Write(tabletTrip.DateEntered & ",")
                file.Write(tabletTrip.GuideName & ",")
                file.Write(tabletTrip.TripDate & ",")
                file.Write(tabletTrip.Area1 & ",")
                file.Write(tabletTrip.Area2 & ",")
                file.Write(tabletTrip.Area3 & ",")
                file.Write(tabletTrip.RecordedBy & ",")
                file.Write(tabletTrip.Comments)
                file.WriteLine(",")

                '' loop through the fish associated with the trip and print it out.
                tabletReleaseList = tabletReleaseBroker.GetRecords(tabletTrip.TripID)
                tabletRelease = New TabletRelease
                For k = 0 To tabletReleaseList.Count - 1
                    tabletRelease = tabletReleaseList(k)

                    If k = 0 Then
                        file.WriteLine(",")
                        ' Print all the headers for the release data
                        file.Write(",")
                        file.Write("Species Name" & ",")
                        file.Write("Hart Code" & ",")
                        file.Write("Quantity" & ",")
                        file.Write("Location Name")
                        file.WriteLine(",")
                    End If

                    'Print all of the data for the release
                    file.Write(",")
                    file.Write(tabletRelease.SpeciesName & ",")
                    ' This uses the same cached lookup as the catch loop. The cache may still hold
                    ' the last species from the catch file, and that record is reused if the first
                    ' release has the same name.
                    If speciesObj IsNot Nothing Then
                        If speciesObj.SpeciesName <> tabletRelease.SpeciesName Then
                            speciesObj = speciesBroker.GetRecord(tabletRelease.SpeciesName)
                        End If
                    Else
                        speciesObj = speciesBroker.GetRecord(tabletRelease.SpeciesName)
                    End If

                    If speciesObj Is Nothing = True Then
                        file.Write(",")
                    Else
                        file.Write(speciesObj.SpeciesCode & ",")
                    End If
                    file.Write(tabletRelease.Quantity & ",")
                    file.Write(tabletRelease.LocationName)
                    file.WriteLine(",")

                Next
                file.WriteLine(vbNewLine)
            Next
            file.Flush()
            file.Close()
        End If
    End Sub

    ''' <summary>
    ''' The function returns "NOEXCEL" when Excel is not available and "False" on any unexpected
    ''' failure. Otherwise it returns the result of the database import, turned into the text "True"
    ''' or "False".
    ''' </summary>
    Public Function ImportPelnelioClients(Path As String) As String
        If ExcelInstalled() = True Then
            Dim xlApp As Microsoft.Office.Interop.Excel.Application = Nothing
            Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
            Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
            Try
                Dim clientBroker As New ClientBroker
                Dim clientID As Integer
                Dim endDate As String
                ' New client ids continue from the highest id stored, or start at 1 for an empty
                ' table. The counter goes up only when an insert is queued, so ids stay
                ' consecutive across the rows imported.
                If clientBroker.GetRecordCount = 0 Then
                    clientID = 1
                Else
                    clientID = clientBroker.GetMaxClientID + 1
                End If
                Dim ImportList As New List(Of String)
                Dim UpdateList As New List(Of String)
                ' Both range dates are written as year-month-day with two-digit month and day, so
                ' month 3 and day 5 give "-03-05". The same text is used in the existence checks
                ' and in the SQL.
                Dim startDate As String = Globals.ClientImportStartDate.Year & "-" & Globals.PadZeros(Globals.ClientImportStartDate.Month, 2) & "-" & Globals.PadZeros(Globals.ClientImportStartDate.Day, 2)
                endDate = Globals.ClientImportEndDate.Year & "-" & Globals.PadZeros(Globals.ClientImportEndDate.Month, 2) & "-" & Globals.PadZeros(Globals.ClientImportEndDate.Day, 2)
                Dim sSQL As String = ""
                Dim sqlUpdate As String = ""
                Dim groupName As String = ""

                xlApp = New Microsoft.Office.Interop.Excel.Application
                xlWorkBook = xlApp.Workbooks.Open(Path)
                ' The workbook must contain a sheet named LICENCES. If it does not, the outer
                ' Catch logs the error and the function returns "False".
                xlWorkSheet = xlWorkBook.Worksheets("LICENCES")
                Dim i As Integer = 0
                Dim lastName As String
                Dim firstName As String
                Dim tagNumber As String
                Dim licenceNumber As String
                Dim addScript As Boolean
                ' The group name is read from row 2, column 3. If that cell is empty, the value is
                ' Nothing, so the ToString call fails before any row is read.
                groupName = xlWorkSheet.Cells(2, 3).Value.ToString.Trim
                ' Client rows start at row 6. Setting i to Rows.Count - 1 inside the loop makes
                ' the next step of Next end the loop, which is how both an empty row and an
                ' exception stop the import.
                For i = 6 To xlWorkSheet.Rows.Count - 1 Step 1
                    Try
                        ' Both the tag cell in column 1 and the name cell in column 2 must be
                        ' non-blank. A blank cell leads to the Else branch below. An empty cell
                        ' has no value, so ToString throws, and the Catch also ends the loop.
                        If (xlWorkSheet.Cells(i, 1).value.ToString.Trim <> "") And (xlWorkSheet.Cells(i, 2).value.ToString.Trim <> "") Then
                            Dim test As String = xlWorkSheet.Cells(i, 1).value.ToString
                            Dim ClientName As String = xlWorkSheet.Cells(i, 2).value.ToString
                            ' The name must be in "Last, First" form: "Doe, Jane" gives first name
                            ' "Jane" and last name "Doe". A name with no comma fails the index,
                            ' and the Catch ends the import at that row.
                            firstName = ClientName.Split(",")(1).Trim
                            lastName = ClientName.Split(",")(0).Trim
                            tagNumber = ""
                            licenceNumber = ""
                            ' The cells in columns 4 and 9 are optional. A failure to read them is
                            ' logged, and the value stays empty without stopping the row.
                            Try
                                tagNumber = xlWorkSheet.Cells(i, 4).value.ToString
                            Catch ex As Exception
                                LogManager.LogException(ex.Message)
                            End Try
                            Try
                                licenceNumber = xlWorkSheet.Cells(i, 9).value.ToString
                            Catch ex As Exception
                                LogManager.LogException(ex.Message)
                            End Try
                            ' Doubled single quotes in the names are collapsed before the check. A
                            ' client already in the range is updated rather than inserted. A new
                            ' client is inserted only if its tag number is not already used in
                            ' that range.
                            If clientBroker.ClientExists(startDate, endDate, groupName, firstName.Replace("''", "'"), lastName.Replace("''", "'"), xlWorkSheet.Cells(i, 1).value) = False Then
                                If clientBroker.TagNumberExists(startDate, endDate, groupName, xlWorkSheet.Cells(i, 1).value) = False Then
                                    ' Each text value has its single quotes doubled before it is
                                    ' placed in the SQL string. The statements are only collected
                                    ' here and run later in two batches.
                                    sSQL = "INSERT INTO client (client_id, tag_number, first_name, last_name, start_date, end_date, group_name, license_number, trip_name) " _
                                            & "VALUES (" & clientID & ", '" & test.Replace("'", "''") & "', '" & firstName.Replace("'", "''") & "', '" & lastName.Replace("'", "''") & "', '" & startDate & "', '" & endDate & "', '" & tagNumber.Replace("'", "''") & "', '" & licenceNumber.Replace("'", "''") & "', '" & groupName.Replace("'", "''") & "');"
                                    ImportList.Add(sSql)
                                    clientID = clientID + 1
                                End If
                            Else
                                ' For an existing client, only the licence number is updated,
                                ' matched on the date range, trip name, first name, last name and
                                ' tag.
                                sqlUpdate = "UPDATE client SET license_number = '" & licenceNumber.Replace("'", "''") & "' WHERE start_date = '" & startDate & "' AND end_date =  '" & endDate & "' AND trip_name =  '" & groupName.Replace("'", "''") & "' AND first_name =  '" & firstName.Replace("'", "''") & "' AND last_name =  '" & lastName.Replace("'", "''") & "' AND tag_number =  '" & xlWorkSheet.Cells(i, 1).Value.ToString.Replace("'", "''") & "'"
                                UpdateList.Add(sqlUpdate)
                            End If
                        Else
                            i = xlWorkSheet.Rows.Count - 1
                        End If
                    Catch ex As Exception
                        LogManager.LogException(ex.Message)
                        i = xlWorkSheet.Rows.Count - 1
                    End Try
                Next
                ' Excel is closed without saving and its objects are released before any database
                ' work starts, so the workbook is not held open during the import.
                xlWorkBook.Close(False)
                xlApp.Quit()
                releaseObject(xlApp)
                releaseObject(xlWorkBook)
                releaseObject(xlWorkSheet)
                xlWorkSheet = Nothing
                xlWorkBook = Nothing
                xlApp = Nothing
                Dim importBroker As New ImportBroker

                ' Inserts run first. Updates run only if the insert batch succeeds, and the update
                ' result becomes the return value.
                addScript = importBroker.ManageUpgrade(ImportList)
                If addScript = True Then
                    addScript = importBroker.ManageUpgrade(UpdateList)
                    Return addScript
                Else
                    ' The Boolean False is returned as the text "False", the same text used by the
                    ' error path.
                    Return False
                End If

            Catch ex As Exception
                LogManager.LogException(ex.Message)
                ' Each Excel object is closed or released only if it was created, because the
                ' failure may happen before the workbook or sheet exists.
                If xlWorkBook IsNot Nothing Then xlWorkBook.Close(False)
                If xlApp IsNot Nothing Then xlApp.Quit()
                If xlApp IsNot Nothing Then releaseObject(xlApp)
                If xlWorkBook IsNot Nothing Then releaseObject(xlWorkBook)
                If xlWorkSheet IsNot Nothing Then releaseObject(xlWorkSheet)
                Return "False"
            End Try
        Else
            Return "NOEXCEL"
        End If
    End Function

End Class
