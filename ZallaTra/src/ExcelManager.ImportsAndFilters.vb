' Reads staff and client lists from Excel workbooks through Office interop and turns each sheet
' row into SQL INSERT or UPDATE text for the client table. It then hands the two query lists to
' ImportBroker.ManageUpgrade, running the inserts first and the updates only if the inserts
' succeed. Both importers share the same Excel lifecycle: start Excel, open the workbook, scan the
' rows, close without saving, quit, and release the COM objects through releaseObject. The two
' filter builders turn the selected handheld or tablet grid rows into a WHERE clause for trip
' queries.
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class ExcelManager

#Region "Import"

#End Region

#Region "Pelnelio Staff"

    ''' <summary>
    ''' Reads names from column 1 of the first worksheet, starting at row 2, and stores them as
    ''' clients in group 'STAFF' over the global import date range. Returns False when Excel is
    ''' missing or the insert batch fails; otherwise it returns the result of the update batch.
    ''' </summary>
    Public Function ImportPelnelioStaff(ByVal Path As String) As Boolean

        If Not (ExcelInstalled()) Then
            Return False
        End If

        Try
            Dim clientBroker As New ClientBroker
            Dim clientID As Integer

            ' New IDs continue from the highest existing ID, or start at 1 on an empty table. They
            ' rise by one per queued insert, so the batch gets consecutive IDs.
            If clientBroker.GetRecordCount = 0 Then
                clientID = 1
            Else
                clientID = clientBroker.GetMaxClientID() + 1
            End If

            Dim importBroker As ImportBroker
            Dim queries As New List(Of String)
            Dim query As String
            Dim updateQueries As New List(Of String)
            Dim updateQuery As String

            ' Dates become yyyy-MM-dd text, with PadZeros turning a month of 3 into "03".
            Dim sd As String = Globals.ClientImportStartDate.Year & "-" & PadZeros(Globals.ClientImportStartDate.Month, 2) & "-" & PadZeros(Globals.ClientImportStartDate.Day, 2)
            Dim ed As String = Globals.ClientImportEndDate.Year & "-" & PadZeros(Globals.ClientImportEndDate.Month, 2) & "-" & PadZeros(Globals.ClientImportEndDate.Day, 2)

            Dim ExcelApp As Microsoft.Office.Interop.Excel.Application
            Dim ExcelWorkBook As Microsoft.Office.Interop.Excel.Workbook
            Dim ExcelWorkSheet As Excel.Worksheet
            Dim rowCount As Integer
            Dim quietCount As Integer

            ExcelApp = New Microsoft.Office.Interop.Excel.ApplicationClass
            ExcelWorkBook = Nothing
            ' If opening fails, the partly opened workbook and Excel itself are closed and
            ' released before rethrowing, so the Excel process is shut down. The outer Catch then
            ' logs and returns.
            Try
                ExcelWorkBook = ExcelApp.Workbooks.Open(Path)
                ExcelWorkSheet = CType(ExcelWorkBook.Worksheets(1), Microsoft.Office.Interop.Excel.Worksheet)
            Catch
                If ExcelWorkBook IsNot Nothing Then
                    ExcelWorkBook.Close(False)
                    releaseObject(ExcelWorkBook)
                End If
                ExcelApp.Quit()
                releaseObject(ExcelApp)
                Throw
            End Try

            query = ""
            updateQuery = ""
            quietCount = 0


            ' The loop runs up to the last row but one, unless the quiet-row count or an error
            ' ends it earlier.
            For rowCount = 2 To ExcelWorkSheet.Rows.Count - 1
                Try
                    Dim tagNumberTemp, firstNameTemp, lastNameTemp, cellValue As String

                    tagNumberTemp = ""
                    cellValue = ""
                    firstNameTemp = ""
                    lastNameTemp = ""

                    If ExcelWorkSheet.Cells(rowCount, 1).Value IsNot Nothing Then
                        ' Blank cells, and cells reading "TRIP" in any case with or without colons
                        ' (e.g. "Trip:"), are treated as quiet rows rather than names.
                        If ExcelWorkSheet.Cells(rowCount, 1).Value.ToString <> "" AndAlso Not ExcelWorkSheet.Cells(rowCount, 1).Value.ToString.ToUpper.Replace(":", "") = "TRIP" Then
                            cellValue = ExcelWorkSheet.Cells(rowCount, 1).Value.ToString
                        End If
                    End If

                    If cellValue <> "" Then
                        ' "Smith, John" gives first name "John" and last name "Smith". "John van
                        ' Smith" takes the first word as the first name and joins the rest as "van
                        ' Smith". A single word becomes the first name with an empty last name.
                        If cellValue.Contains(",") And cellValue.Split(","c).Length > 1 Then
                            firstNameTemp = cellValue.Split(","c)(1).Trim
                            lastNameTemp = cellValue.Split(","c)(0).Trim
                        ElseIf cellValue.Contains(" ") And cellValue.Split(" "c).Length > 0 Then
                            firstNameTemp = cellValue.Split(" "c)(0).Trim
                            Dim i As Integer
                            For i = 1 To cellValue.Split(" "c).Length - 1
                                lastNameTemp = (lastNameTemp & " " & cellValue.Split(" "c)(i).Trim).Trim
                            Next
                        Else
                            firstNameTemp = cellValue
                        End If

                        ' The tag number comes from the row position: & binds looser than -, so
                        ' row 5 gives "Staff 4". Moving a person to another row therefore changes
                        ' the tag written on update.
                        tagNumberTemp = "Staff " & rowCount - 1

                        ' code below for update and insert is similar to the client, to change functionality change both

                        'check for existing staff
                        If clientBroker.StaffExists(firstNameTemp, lastNameTemp) = 0 And (Not firstNameTemp = "") Then
                            'insert
                            query = "INSERT INTO client (client_id, tag_number, first_name, last_name, start_date, end_date, group_name, license_number, trip_name) VALUES (" & clientID & ", '" & tagNumberTemp.Replace("'", "''") & "', '" & firstNameTemp.Replace("'", "''") & "', '" & lastNameTemp.Replace("'", "''") & "', '" & sd & "', '" & ed & "', 'STAFF', '', '');"
                            ' A name not yet found as staff is inserted. A known name, or a row
                            ' whose first name came out empty (such as ", Smith"), is instead
                            ' queued as an update of the tag and dates for matching STAFF rows.
                            queries.Add(query)
                            clientID = clientID + 1
                        Else
                            'update
                            updateQuery = "UPDATE client SET tag_number = '" & tagNumberTemp.Replace("'", "''") & "', start_date = '" & sd & "', end_date = '" & ed & "' WHERE first_name = '" & firstNameTemp.Replace("'", "''") & "' AND last_name = '" & lastNameTemp.Replace("'", "''") & "' AND group_name = 'STAFF'"
                            updateQueries.Add(updateQuery)
                        End If
                    Else
                        ' quietCount is never reset, so it counts every quiet row seen so far, not
                        ' only consecutive ones.
                        quietCount = quietCount + 1
                    End If

                    ' The scan ends on the tenth quiet row overall.
                    If quietCount > 9 Then
                        Exit For
                    End If
                Catch ex2 As Exception
                    LogManager.LogException(ex2.Message)
                    ' Setting the counter to the loop's upper bound makes Next step past it, so
                    ' one bad row ends the scan. Queries built from earlier rows are still
                    ' submitted.
                    rowCount = ExcelWorkSheet.Rows.Count - 1
                End Try
            Next

            ' Excel is closed without saving and quit before any query runs.
            ExcelWorkBook.Close(False)
            ExcelApp.Quit()

            releaseObject(ExcelApp)
            releaseObject(ExcelWorkBook)
            releaseObject(ExcelWorkSheet)

            importBroker = New ImportBroker
            Dim result As Boolean
            result = importBroker.ManageUpgrade(queries)

            ' Updates run only after the inserts succeed; a failed insert batch skips them
            ' entirely.
            If result = True Then
                result = importBroker.ManageUpgrade(updateQueries)
                Return result
            Else
                Return False
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Return "False"
        End Try

    End Function

    ''' <summary>
    ''' Reads the "Address Book" sheet from row 3: group in column 1, tag number in 2, first and
    ''' last name in 3 and 4, region in 6 and licence in 9. The group is stored as trip_name and the
    ''' region as group_name. Callers receive "NOEXCEL" when Excel is missing, and otherwise "True"
    ''' or "False" as text.
    ''' </summary>
    Public Function ImportWestCoastClients(path As String) As String

        If Not (ExcelInstalled()) Then
            Return "NOEXCEL"
        End If

        Try
            Dim clientBroker As New ClientBroker
            Dim clientID As Integer
            ' Same ID numbering as the staff import: the highest existing ID plus one, or 1 on an
            ' empty table.
            If clientBroker.GetRecordCount = 0 Then
                clientID = 1
            Else
                clientID = clientBroker.GetMaxClientID() + 1
            End If

            Dim importBroker As ImportBroker
            Dim queries As New List(Of String)
            Dim query As String
            Dim updateQueries As New List(Of String)
            Dim updateQuery As String
            Dim sd As String = Globals.ClientImportStartDate.Year & "-" & PadZeros(Globals.ClientImportStartDate.Month, 2) & "-" & PadZeros(Globals.ClientImportStartDate.Day, 2)
            Dim ed As String = Globals.ClientImportEndDate.Year & "-" & PadZeros(Globals.ClientImportEndDate.Month, 2) & "-" & PadZeros(Globals.ClientImportEndDate.Day, 2)
            Dim ExcelApp As Microsoft.Office.Interop.Excel.Application
            Dim ExcelWorkBook As Microsoft.Office.Interop.Excel.Workbook
            Dim ExcelWorkSheet As Excel.Worksheet
            Dim rowCount As Integer

            ExcelApp = New Microsoft.Office.Interop.Excel.ApplicationClass
            ExcelWorkBook = Nothing
            Try
                ExcelWorkBook = ExcelApp.Workbooks.Open(path)
                ' A workbook with no "Address Book" sheet throws here. Excel is closed and the
                ' outer Catch then returns without importing anything.
                ExcelWorkSheet = CType(ExcelWorkBook.Worksheets("Address Book"), Microsoft.Office.Interop.Excel.Worksheet)
            Catch
                If ExcelWorkBook IsNot Nothing Then
                    ExcelWorkBook.Close(False)
                    releaseObject(ExcelWorkBook)
                End If
                ExcelApp.Quit()
                releaseObject(ExcelApp)
                Throw
            End Try

            query = ""
            updateQuery = ""
            For rowCount = 3 To ExcelWorkSheet.Rows.Count - 1
                Try
                    ' A row whose group or tag cell is blank ends the scan here. An empty cell has
                    ' no Value, so ToString throws and the Catch below ends the scan the same way.
                    ' Both sides of And are evaluated.
                    If ExcelWorkSheet.Cells(rowCount, 1).value.ToString.Trim <> "" And ExcelWorkSheet.Cells(rowCount, 2).value.ToString.Trim <> "" Then
                        Dim firstName As String = ExcelWorkSheet.Cells(rowCount, 3).Value.ToString
                        Dim lastName As String = ExcelWorkSheet.Cells(rowCount, 4).Value.ToString
                        Dim groupName As String = ExcelWorkSheet.Cells(rowCount, 1).Value.ToString
                        Dim regionName As String = ""
                        If Not ExcelWorkSheet.Cells(rowCount, 6).Value Is Nothing Then
                            regionName = ExcelWorkSheet.Cells(rowCount, 6).Value.ToString
                        End If

                        'licence
                        Dim licenseNumber As String = ""
                        ' A missing licence or tag cell is logged and keeps the empty default
                        ' instead of ending the row.
                        Try
                            licenseNumber = ExcelWorkSheet.Cells(rowCount, 9).value.ToString()
                        Catch ex3 As Exception
                            LogManager.LogException(ex3.Message)
                        End Try

                        'tag number
                        Dim tagNumber As String = ""
                        Try
                            tagNumber = ExcelWorkSheet.Cells(rowCount, 2).Value.ToString
                        Catch ex2 As Exception
                            LogManager.LogException(ex2.Message)
                        End Try

                        ' Names are looked up with doubled quotes turned back into single ones,
                        ' while the queries below double them for SQL.
                        If clientBroker.ClientExists(sd, ed, firstName.Replace("''", "'"), lastName.Replace("''", "'"), tagNumber) Then
                            ' An existing client only has its licence number refreshed; names, tag
                            ' and dates stay as they are.
                            updateQuery = "UPDATE client SET license_number = '" & licenseNumber.Replace("'", "''") & "' WHERE start_date = '" & sd & "' AND end_date =  '" & ed & "' AND first_name =  '" & firstName.Replace("'", "''") & "' AND last_name =  '" & lastName.Replace("'", "''") & "' AND tag_number =  '" & tagNumber.Replace("'", "''") & "'AND trip_name = '" & groupName.Replace("'", "''") & "'"
                            updateQueries.Add(updateQuery)
                        Else
                            ' A new client whose tag number is already used in the same date range
                            ' is skipped without a query or a log entry.
                            If clientBroker.TagNumberExists(sd, ed, tagNumber) = False Then
                                'create
                                query = "INSERT INTO client (client_id, tag_number, first_name, last_name, start_date, end_date, license_number, trip_name, group_name) VALUES (" & clientID & ", '" & tagNumber.Replace("'", "''") & "', '" & firstName.Replace("'", "''") & "', '" & lastName.Replace("'", "''") & "', '" & sd & "', '" & ed & "', '" & licenseNumber.Replace("'", "''") & "', '" & groupName.Replace("'", "''") & "', '" & regionName.Replace("'", "''") & "'); "
                                queries.Add(query)
                                clientID += 1
                            End If
                        End If
                    Else
                        ' Same loop-ending step as in the Catch: the following Next moves past the
                        ' upper bound.
                        rowCount = ExcelWorkSheet.Rows.Count - 1
                    End If
                Catch ex As Exception
                    LogManager.LogException(ex.Message)
                    rowCount = ExcelWorkSheet.Rows.Count - 1
                End Try
            Next

            ExcelWorkBook.Close(False)
            ExcelApp.Quit()

            releaseObject(ExcelApp)
            releaseObject(ExcelWorkBook)
            releaseObject(ExcelWorkSheet)

            importBroker = New ImportBroker
            Dim result As Boolean
            ' As in the staff import, inserts run first and updates run only on success. The
            ' Boolean result reaches the caller as text.
            result = importBroker.ManageUpgrade(queries)

            If result = True Then
                result = importBroker.ManageUpgrade(updateQueries)
                Return result
            Else
                Return False
            End If

        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Return "False"
        End Try

    End Function

    ''' <summary>
    ''' Releases the runtime's reference to a COM object so Excel can exit, logging rather than
    ''' raising on failure. It forces a garbage collection on every call.
    ''' </summary>
    Private Sub releaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Creates the file, or truncates an existing one, and lets others read it while it is open.
    ''' The caller owns the returned writer and must close it, which also closes the stream.
    ''' </summary>
    Private Function openFile(ByVal ReportFileName As String) As StreamWriter
        Dim Filestr As New FileStream(ReportFileName, FileMode.Create, FileAccess.ReadWrite, FileShare.Read)
        Return New StreamWriter(Filestr)
    End Function

    ''' <summary>
    ''' Builds a WHERE clause that matches any of the selected handheld trips, reading lodge, device
    ''' and start time from cells 0, 1 and 2 of each row in m_HandheldRows. With no rows selected it
    ''' returns an empty string, which adds no condition.
    ''' </summary>
    Public Function GetSelectedTripsFilter() As String

        Dim deviceid As String = ""
        Dim tripStartTime As Date = Nothing
        Dim sqliteDateTime As String = ""
        Dim resultrows As String = ""
        Dim I As Integer
        Dim lodge As String = ""

        For I = 0 To Me.m_HandheldRows.Count - 1
            lodge = CType(Me.m_HandheldRows(I).Cells(0).Value, String)
            deviceid = CType(Me.m_HandheldRows(I).Cells(1).Value, String)
            tripStartTime = CType(Me.m_HandheldRows(I).Cells(2).Value, Date)
            ' Formats the start time as yyyyMMdd HH:mm:ss so it equals what STRFTIME('%Y%m%d
            ' %H:%M:%S') yields for trip_start_time. For example, hour 9, minute 5 and second 0
            ' become "09:05:00" after the eight-digit date part.
            sqliteDateTime = tripStartTime.Year & PadZeros(tripStartTime.Month, 2) & PadZeros(tripStartTime.Day, 2) & " " & PadZeros(tripStartTime.Hour, 2) & ":" & PadZeros(tripStartTime.Minute, 2) & ":" & PadZeros(tripStartTime.Second, 2)

            ' The first row opens with WHERE and later rows join with OR, each condition in
            ' parentheses on its own line. Two rows therefore give " WHERE (...)" followed by " OR
            ' (...)".
            If I = 0 Then
                resultrows = resultrows & " WHERE (lodge_name = '" & lodge.Replace("'", "''") & "' " & "  AND device = '" & deviceid.Replace("'", "''") & "' " & "  AND STRFTIME('%Y%m%d %H:%M:%S', trip_start_time) = '" & sqliteDateTime & "')" & vbNewLine
            Else
                resultrows = resultrows & " OR (lodge_name = '" & lodge.Replace("'", "''") & "' " & "  AND device = '" & deviceid.Replace("'", "''") & "' " & "  AND STRFTIME('%Y%m%d %H:%M:%S', trip_start_time) = '" & sqliteDateTime & "')" & vbNewLine
            End If

        Next

        Return resultrows

    End Function

    ''' <summary>
    ''' Builds a WHERE clause matching the trip IDs of the selected tablet rows, where each row's
    ''' Tag must hold a TabletTrip. IDs are numeric and written unquoted: IDs 4 and 7 give " WHERE
    ''' (trip_id = 4)" and " OR (trip_id = 7)" on separate lines. No rows gives an empty string.
    ''' </summary>
    Public Function GetSelectedTabletTripsFilter() As String

        Dim tripid As Integer = 0
        Dim resultrows As String = ""
        Dim I As Integer

        For I = 0 To Me.m_TabletRows.Count - 1
            tripid = CType(Me.m_TabletRows(I).Tag, TabletTrip).TripID
            If I = 0 Then
                resultrows = resultrows & " WHERE (trip_id = " & tripid & ")" & vbNewLine
            Else
                resultrows = resultrows & " OR (trip_id = " & tripid & ")" & vbNewLine
            End If
        Next
        Return resultrows
    End Function

#End Region

End Class
