' Builds a catch board spreadsheet through Excel automation, saves it to a file and prints it.
' PrintFishBoardReport gets the guest list and the board's days from TabletReportBroker. For each
' non-staff guest it writes one block: identity cells, two cells per day holding grouped catch
' entries, and split Lg/Sm/Ss box cells, all through the AddHeader and AddInfo helpers of
' ExcelManager. The class fields ExcelApp and ExcelWorkBook hold the running Excel instance for
' the whole call, and Excel is told to quit on both success and failure. While the work runs, the
' parent form is disabled and its progress bar tracks guests; both are restored before the method
' returns True or False.
Imports Excel = Microsoft.Office.Interop.Excel
Partial Public Class ExcelManager

    ''' <summary>
    ''' Returns True once the workbook is saved and printed, and False if any exception occurred;
    ''' the message is logged and nothing is rethrown. With the filter "NOFILTER", or when the
    ''' broker returns no guests, no board data is written, but the workbook is still saved and
    ''' printed.
    ''' </summary>
    Public Function PrintFishBoardReport(ByVal ParentForm As HomePageForm, ByVal ReportName As String, ByVal Filename As String, ByVal Filter As String, ByVal Printer As String) As Boolean
        ' The Excel instance and workbook live in class fields, so the Catch block can still quit
        ' Excel if a later step fails.
        ExcelApp = New Excel.Application
        ' Turning events off keeps workbook event handlers from running while cells are filled.
        ExcelApp.EnableEvents = False
        ExcelWorkBook = ExcelApp.Workbooks.Add
        Dim ExcelWorksheet As Excel.Worksheet = ExcelWorkBook.Sheets.Add()
        Dim ExcelRow As Integer
        ExcelWorksheet.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape
        ' Zoom must be False for FitToPagesTall and FitToPagesWide to take effect; together they
        ' shrink each sheet onto one landscape page, which is why guests are later spread across
        ' sheets.
        ExcelWorksheet.PageSetup.Zoom = False
        ExcelWorksheet.PageSetup.FitToPagesTall = 1
        ExcelWorksheet.PageSetup.FitToPagesWide = 1
        Dim DataReader As SQLite.SQLiteDataReader = Nothing
        ' Declared outside the Try so the Catch block can close it if a day's reader is still
        ' open.
        Dim BoatSamplesDataReader As SQLite.SQLiteDataReader = Nothing

        Try
            ParentForm.ProgressBar.Visible = True
            ParentForm.ProgressBar.BringToFront()
            ParentForm.ProgressBar.Value = 0
            ParentForm.Refresh()
            Dim TbltReportBroker = New TabletReportBroker
            Dim Total As Integer = 0
            ' Only the count is used here: it sizes the first progress range, and the reader is
            ' closed straight after.
            BoatSamplesDataReader = TbltReportBroker.GetPrivelixGuestReport(Filter)
            Total = TbltReportBroker.GetPrivelixGuestReportCount(Filter)
            If BoatSamplesDataReader IsNot Nothing AndAlso Not BoatSamplesDataReader.IsClosed Then BoatSamplesDataReader.Close()
            ParentForm.Enabled = False
            ParentForm.ProgressBar.Visible = True
            ParentForm.ProgressBar.BringToFront()
            ParentForm.ProgressBar.Minimum = 0
            ParentForm.ProgressBar.Value = 0
            ParentForm.ProgressBar.Step = 1
            ' This range is replaced by the guest count once the client list is known.
            ParentForm.ProgressBar.Maximum = Total

            Dim NumberOfDays = 0
            ' "NOFILTER" skips all data gathering, so the sheet stays blank before saving and
            ' printing.
            If Filter <> "NOFILTER" Then
                ' Each Client supplies the ClientID, names, tag, licence and GroupName used for
                ' one board block.
                Dim BoardClientList As List(Of Client) = TbltReportBroker.GetFishBoardClients(Filter)
                Dim BoardClientFilter As String = ""
                Dim ColorSwitch As Integer = 0

                If BoardClientList.Count > 0 Then
                    ParentForm.ProgressBar.Minimum = 0
                    ParentForm.ProgressBar.Value = 0
                    ParentForm.ProgressBar.Maximum = BoardClientList.Count
                    ParentForm.Enabled = False
                    ParentForm.ProgressBar.Visible = True
                    'Record filter
                    If (ParentForm.BoardTripNameComboBox.SelectedIndex > 0) And ParentForm.BoardTripNameComboBox.Text <> "" Then
                        ReportName = ReportName & " - " & ParentForm.BoardTripNameComboBox.Text
                    End If
                    ' Builds a comma-separated ID list; for example, IDs 7 and 9 give "7,9,",
                    ' whose trailing comma is cut next.
                    For i As Integer = 0 To BoardClientList.Count - 1
                        BoardClientFilter = BoardClientFilter & BoardClientList(i).ClientID.ToString & ","
                    Next
                    ' An empty filter closes the list with ") ". Otherwise the filter's WHERE
                    ' becomes ") AND ", so "WHERE x = 1" turns "7,9," into "7,9) AND  x = 1". That
                    ' string is what GetFishBoardDays receives.
                    If Filter.Trim = "" Then
                        BoardClientFilter = BoardClientFilter.Substring(0, BoardClientFilter.Length - 1) & ") "
                    Else
                        BoardClientFilter = BoardClientFilter.Substring(0, BoardClientFilter.Length - 1) & Filter.Replace("WHERE", ") AND ")
                    End If
                    ' NeedHead marks that the next reader row starts a day's first group; it is
                    ' set again after every day that had data.
                    Dim NeedHead = True
                    Dim BoardDays As List(Of String) = TbltReportBroker.GetFishBoardDays(BoardClientFilter)
                    ' At least five day columns are always drawn; with two days of data, days 3 to
                    ' 5 become blank padding columns.
                    If BoardDays.Count < 5 Then
                        NumberOfDays = 5
                    Else
                        NumberOfDays = BoardDays.Count
                    End If
                    Dim AcronymBroker As New SpeciesAcronymBroker
                    Dim Species As SpeciesAcronym = Nothing

                    'Move by clients catch
                    Dim First As Boolean = True
                    Dim LastSpecies As String = ""
                    Dim LastWeightType As String = ""
                    Dim NumOfSpecies As Decimal = 0
                    Dim LastRoe As String = ""
                    ' TableLength counts rows on the current sheet (each guest's rows plus one
                    ' header row) and decides when a new sheet starts.
                    Dim TableLength As Integer = 0
                    ExcelRow = 1
                    Dim ColumnLocation As Integer = 0
                    For idx As Integer = 0 To BoardClientList.Count - 1
                        If idx = 0 Then
                            ' The title spans 2 × NumberOfDays + 5 columns: three identity
                            ' columns, two per day, then Total Boxes and St Jeans; five days give
                            ' 15 columns.
                            AddHeader(ExcelWorksheet, ExcelRow, 1, ReportName, "CATCHBOARDTITLE", NumberOfDays * 2 + 5, 1, ExcelApp)
                            ExcelRow = 3
                        End If
                        ' Guests whose GroupName is "STAFF" in any letter case get no block; a
                        ' missing GroupName counts as a guest.
                        If (BoardClientList(idx).GroupName Is Nothing) OrElse BoardClientList(idx).GroupName.ToUpper <> "STAFF" Then
                            'Write the header
                            AddHeader(ExcelWorksheet, ExcelRow, 1, " Tag # ", "CATCHBOARDHEADER", 1, 1, ExcelApp)
                            AddHeader(ExcelWorksheet, ExcelRow, 2, " Name ", "CATCHBOARDHEADER", 1, 1, ExcelApp)
                            AddHeader(ExcelWorksheet, ExcelRow, 3, " Licence # ", "CATCHBOARDHEADER", 1, 1, ExcelApp)
                            ' Day headers start at column 4 and each is merged over two columns.
                            ' After the loop, ColumnLocation sits on Total Boxes at 4 + 2 ×
                            ' NumberOfDays, and St Jeans is one column further.
                            ColumnLocation = 4

                            For ColIdx As Integer = 0 To NumberOfDays - 1
                                AddHeader(ExcelWorksheet, ExcelRow, ColumnLocation, " Day " & (ColIdx + 1).ToString & " ", "CATCHBOARDHEADER", 2, 1, ExcelApp)
                                ColumnLocation += 2
                            Next
                            AddHeader(ExcelWorksheet, ExcelRow, ColumnLocation, " Total Boxes ", "CATCHBOARDHEADER", 1, 1, ExcelApp)
                            ColumnLocation += 1
                            AddHeader(ExcelWorksheet, ExcelRow, ColumnLocation, " St Jeans ", "CATCHBOARDHEADER", 1, 1, ExcelApp)
                            ' Progress moves only for guests that get a block.
                            ParentForm.ProgressBar.Value = idx + 1

                            Dim Client As Client = BoardClientList(idx)
                            ExcelRow += 1
                            ' RowJumpCount is how many sheet rows this guest's block takes;
                            ' identity cells are merged down across all of them, and every day
                            ' column is padded to that height.
                            Dim RowJumpCount As Integer = TbltReportBroker.GetFishBoardRows(Client.ClientID, Filter)
                            'Add extra row for pagination
                            TableLength += (RowJumpCount + 1)
                            AddInfo(ExcelWorksheet, ExcelRow, 1, " " & Client.TagNumber & " ", "CATCHBOARDINFO", RowJumpCount, 1)
                            AddInfo(ExcelWorksheet, ExcelRow, 2, " " & Client.FirstName & " " & Client.LastName, "CATCHBOARDINFO", RowJumpCount, 1)
                            AddInfo(ExcelWorksheet, ExcelRow, 3, " " & Client.LicenseNumber & " ", "CATCHBOARDINFO", RowJumpCount, 1)
                            ' Lg sits in the Total Boxes column, with an empty companion cell in
                            ' St Jeans.
                            AddInfo(ExcelWorksheet, ExcelRow, ColumnLocation - 1, "Lg", "CATCHBOARDINFO", CInt(RowJumpCount / 2), 1)
                            AddInfo(ExcelWorksheet, ExcelRow, ColumnLocation, "", "CATCHBOARDINFO", CInt(RowJumpCount / 2), 1)
                            ' The guest block is split in half: Lg takes the upper rows and Sm/Ss
                            ' the lower. For example, RowJumpCount 4 puts Lg on rows +0..+1 and
                            ' Sm/Ss from +2. Lg's half of an odd count rounds to even (3 gives 2, 5
                            ' gives 2) and Sm/Ss take the rows left.
                            AddInfo(ExcelWorksheet, ExcelRow + CInt(RowJumpCount / 2), ColumnLocation - 1, "Sm", "CATCHBOARDINFO", RowJumpCount - CInt(RowJumpCount / 2), 1)
                            AddInfo(ExcelWorksheet, ExcelRow + CInt(RowJumpCount / 2), ColumnLocation, "Ss", "CATCHBOARDINFO", RowJumpCount - CInt(RowJumpCount / 2), 1)

                            Dim BoatColumnCount As Integer = 0
                            Dim BoatDaysCurRowCount As Integer = 0
                            Dim ColumnIncrement As Integer = 4
                            ' Keeps the block's first data row so that every day column starts
                            ' writing from the same row.
                            Dim BoatSampleAllRows As Integer = ExcelRow
                            ' Each day owns two columns, 4 + 2 × Colidx and the one after; entries
                            ' fill left then right, then move down a row.
                            For Colidx As Integer = 0 To NumberOfDays - 1
                                ExcelRow = BoatSampleAllRows
                                LastSpecies = ""
                                LastWeightType = ""
                                BoatDaysCurRowCount = 0
                                BoatColumnCount = 0
                                ' Only real days read data; padding days get a single blank cell
                                ' merged across both columns and all RowJumpCount rows.
                                If Colidx < BoardDays.Count Then
                                    BoatSamplesDataReader = TbltReportBroker.GetFishBoardData(Client.ClientID, BoardDays(Colidx))

                                    Dim EntryText As String = ""
                                    Dim PrevRowValid As Boolean = False
                                    ' Rows are used in reader order. Consecutive piece rows of one
                                    ' species are summed into a single entry, and a cell is
                                    ' written only when the group closes or the reader ends.
                                    While BoatSamplesDataReader.Read

                                        EntryText = ""
                                        PrevRowValid = True
                                        ' The first row of a day only seeds the group with
                                        ' species, normalised unit and quantity; nothing is
                                        ' written yet.
                                        If NeedHead Then
                                            LastSpecies = BoatSamplesDataReader(1).ToString
                                            If BoatSamplesDataReader("weigh_type") Is DBNull.Value Then
                                                LastWeightType = ""
                                            Else
                                                LastWeightType = BoatSamplesDataReader("weigh_type").ToString
                                            End If
                                            ' Units are normalised to "Pounds", "Inches" or
                                            ' "Pieces", and that value later picks the entry
                                            ' format.
                                            If ReportManager.IsInLBS(LastWeightType, LastSpecies) Then

                                                LastWeightType = "Pounds"
                                            ElseIf LastWeightType = "Inches" Then
                                                LastWeightType = "Inches"

                                            Else
                                                LastWeightType = "Pieces"
                                            End If

                                            ' Reader column 1 holds the species name and column 2
                                            ' the quantity, read as a Decimal.
                                            NumOfSpecies = CDec(BoatSamplesDataReader(2))
                                            NeedHead = False
                                        ElseIf ((LastSpecies <> BoatSamplesDataReader(1).ToString) Or (Not BoatSamplesDataReader("weigh_type") Is DBNull.Value AndAlso BoatSamplesDataReader("weigh_type") <> LastWeightType)) And Not NeedHead Then

                                            ' When the acronym lookup gives Nothing, the full
                                            ' species name is printed instead.
                                            Species = AcronymBroker.GetRecord(LastSpecies)


                                            If ReportManager.IsInLBS(LastWeightType, LastSpecies) Then
                                                If Species Is Nothing Then
                                                    ' Weights and lengths round to one decimal with
                                                    ' halves away from zero, so 2.25 gives " 2.3 lbs ".
                                                    ' Counts use Convert.ToInt32, which rounds halves to
                                                    ' even, so 2.5 pieces print as 2.
                                                    EntryText = " " & CStr(Math.Round(NumOfSpecies, 1, MidpointRounding.AwayFromZero)) & " lbs " & LastSpecies
                                                Else
                                                    EntryText = " " & CStr(Math.Round(NumOfSpecies, 1, MidpointRounding.AwayFromZero)) & " lbs " & Species.Acronym
                                                End If
                                            ElseIf LastWeightType = "Inches" Then
                                                If Species Is Nothing Then
                                                    EntryText = " " & CStr(Math.Round(NumOfSpecies, 1, MidpointRounding.AwayFromZero)) & " in  " & LastSpecies

                                                Else
                                                    EntryText = " " & CStr(Math.Round(NumOfSpecies, 1, MidpointRounding.AwayFromZero)) & " in  " & Species.Acronym
                                                End If
                                            Else
                                                If Species Is Nothing Then
                                                    EntryText = " " & Convert.ToInt32(NumOfSpecies) & "x" & LastSpecies
                                                Else
                                                    EntryText = " " & Convert.ToInt32(NumOfSpecies) & "x" & Species.Acronym
                                                End If


                                            End If

                                            ' The current row's quantity starts the next group.
                                            NumOfSpecies = CDec(BoatSamplesDataReader(2))
                                            ' BoatDaysCurRowCount toggles between 0 and 1 to pick
                                            ' the day's left or right column, and the row advances
                                            ' only after a right cell. Three entries land at (r,
                                            ' left), (r, right), (r+1, left).
                                            AddInfo(ExcelWorksheet, ExcelRow, 4 + Colidx * 2 + BoatDaysCurRowCount, " " & EntryText & " ", "CATCHBOARDINFO", 1, 1)
                                            ColorSwitch = (ColorSwitch + 1) Mod 2
                                            If BoatDaysCurRowCount = 1 Then
                                                ExcelRow += 1
                                            End If
                                            BoatDaysCurRowCount = (BoatDaysCurRowCount + 1) Mod 2
                                            BoatColumnCount += 1
                                        ElseIf ((ReportManager.IsInLBS(LastWeightType, LastSpecies) Or LastWeightType = "Inches") Or (Not BoatSamplesDataReader("weigh_type") Is DBNull.Value AndAlso BoatSamplesDataReader("weigh_type") <> LastWeightType)) And Not NeedHead Then
                                            Species = AcronymBroker.GetRecord(LastSpecies)


                                            If Species Is Nothing And ReportManager.IsInLBS(LastWeightType, LastSpecies) Then
                                                EntryText = " " & CStr(Math.Round(NumOfSpecies, 1, MidpointRounding.AwayFromZero)) & " lbs " & LastSpecies
                                            ElseIf ReportManager.IsInLBS(LastWeightType, LastSpecies) Then
                                                EntryText = " " & CStr(Math.Round(NumOfSpecies, 1, MidpointRounding.AwayFromZero)) & " lbs " & Species.Acronym
                                            ElseIf Species Is Nothing And LastWeightType = "Inches" Then
                                                EntryText = " " & CStr(Math.Round(NumOfSpecies, 1, MidpointRounding.AwayFromZero)) & " in  " & LastSpecies
                                            ElseIf LastWeightType = "Inches" Then
                                                EntryText = " " & CStr(Math.Round(NumOfSpecies, 1, MidpointRounding.AwayFromZero)) & " in  " & Species.Acronym
                                            ElseIf Species Is Nothing And Not ReportManager.IsInLBS(LastWeightType, LastSpecies) Then
                                                EntryText = " " & Convert.ToInt32(NumOfSpecies) & "x" & LastSpecies
                                            Else
                                                EntryText = " " & Convert.ToInt32(NumOfSpecies) & "x" & Species.Acronym
                                            End If


                                            NumOfSpecies = CDec(BoatSamplesDataReader(2).ToString)
                                            NumOfSpecies = CDec(BoatSamplesDataReader(2))
                                            AddInfo(ExcelWorksheet, ExcelRow, 4 + Colidx * 2 + BoatDaysCurRowCount, " " & EntryText & " ", "CATCHBOARDINFO", 1, 1)
                                            If BoatDaysCurRowCount = 1 Then
                                                ExcelRow += 1
                                            End If
                                            ColorSwitch = (ColorSwitch + 1) Mod 2
                                            BoatDaysCurRowCount = (BoatDaysCurRowCount + 1) Mod 2
                                            BoatColumnCount += 1
                                        Else
                                            ' Same species and a piece count: the quantity joins
                                            ' the running total.
                                            If NeedHead = False Then
                                                NumOfSpecies += CDec(BoatSamplesDataReader(2))
                                            End If
                                        End If
                                        ' The current row becomes the previous row for the next
                                        ' comparison, with its unit normalised the same way as on
                                        ' a day's first row.
                                        LastSpecies = CStr(BoatSamplesDataReader(1))
                                        If BoatSamplesDataReader("weigh_type") Is DBNull.Value Then
                                            LastWeightType = ""
                                        Else
                                            LastWeightType = BoatSamplesDataReader("weigh_type").ToString
                                        End If
                                        If ReportManager.IsInLBS(LastWeightType, LastSpecies) Then

                                            LastWeightType = "Pounds"
                                        ElseIf LastWeightType = "Inches" Then
                                            LastWeightType = "Inches"

                                        Else
                                            LastWeightType = "Pieces"
                                        End If

                                    End While
                                    ' After the last row, the open group is written; LastSpecies
                                    ' stays empty only when the day had no rows.
                                    If LastSpecies <> "" Then
                                        Species = AcronymBroker.GetRecord(LastSpecies)
                                        If ReportManager.IsInLBS(LastWeightType, LastSpecies) Then
                                            If Species Is Nothing Then
                                                EntryText = " " & CStr(Math.Round(NumOfSpecies, 1, MidpointRounding.AwayFromZero)) & " lbs " & LastSpecies
                                            Else
                                                EntryText = " " & CStr(Math.Round(NumOfSpecies, 1, MidpointRounding.AwayFromZero)) & " lbs " & Species.Acronym
                                            End If
                                        ElseIf LastWeightType = "Inches" Then
                                            If Species Is Nothing Then
                                                EntryText = " " & CStr(Math.Round(NumOfSpecies, 1, MidpointRounding.AwayFromZero)) & " in  " & LastSpecies
                                            Else
                                                EntryText = " " & CStr(Math.Round(NumOfSpecies, 1, MidpointRounding.AwayFromZero)) & " in  " & Species.Acronym
                                            End If
                                        Else
                                            If Species Is Nothing Then
                                                EntryText = " " & Convert.ToInt32(NumOfSpecies) & "x" & LastSpecies
                                            Else
                                                EntryText = " " & Convert.ToInt32(NumOfSpecies) & "x" & Species.Acronym
                                            End If
                                        End If
                                        AddInfo(ExcelWorksheet, ExcelRow, 4 + Colidx * 2 + BoatDaysCurRowCount, " " & EntryText & " ", "CATCHBOARDINFO", 1, 1)

                                        If BoatDaysCurRowCount = 1 Then
                                            ExcelRow += 1
                                        End If

                                        BoatDaysCurRowCount = (BoatDaysCurRowCount + 1) Mod 2
                                        BoatColumnCount += 1
                                    End If
                                    'If Its invalid,then we need to add empty row for pagination
                                    If Not PrevRowValid Then
                                        For jdx As Integer = 0 To RowJumpCount - 1
                                            AddInfo(ExcelWorksheet, BoatSampleAllRows + jdx, 4 + Colidx * 2, "", "CATCHBOARDINFO", 1, 1)
                                            AddInfo(ExcelWorksheet, BoatSampleAllRows + jdx, 5 + Colidx * 2, "", "CATCHBOARDINFO", 1, 1)
                                        Next
                                    Else
                                        ' An odd number of entries leaves the right cell of the
                                        ' last row empty; that cell is blanked and counted so the
                                        ' halving below gives whole rows.
                                        If BoatDaysCurRowCount = 1 Then
                                            BoatColumnCount += 1
                                            AddInfo(ExcelWorksheet, ExcelRow, 5 + Colidx * 2, "", "CATCHBOARDINFO", 1, 1)
                                        End If
                                        ' Entries divided by two give the rows used. For example,
                                        ' 3 entries plus the blank make 4, so 2 rows; the rows
                                        ' from there to RowJumpCount - 1 are then blanked.
                                        BoatColumnCount = CInt(BoatColumnCount / 2)
                                        'add paginating empty row
                                        For jdx As Integer = BoatColumnCount To RowJumpCount - 1
                                            AddInfo(ExcelWorksheet, BoatSampleAllRows + jdx, 4 + Colidx * 2, "", "CATCHBOARDINFO", 1, 1)
                                            AddInfo(ExcelWorksheet, BoatSampleAllRows + jdx, 5 + Colidx * 2, "", "CATCHBOARDINFO", 1, 1)
                                        Next
                                    End If

                                    ' Each day's reader is closed before the next day's query
                                    ' reuses the variable, and NeedHead is set so the next day
                                    ' seeds a fresh group.
                                    BoatSamplesDataReader.Close()
                                    NeedHead = True
                                    PrevRowValid = False
                                Else
                                    AddInfo(ExcelWorksheet, ExcelRow, 4 + Colidx * 2, "", "CATCHBOARDINFO", RowJumpCount, 2)
                                End If
                            Next
                            ' The next guest's header goes on the row right after this block.
                            ExcelRow = BoatSampleAllRows + RowJumpCount
                        End If
                        'Ready with pagination 
                        If (idx + 1 < BoardClientList.Count) AndAlso (TableLength + TbltReportBroker.GetFishBoardRows(BoardClientList(idx + 1).ClientID, Filter) + 1 > 55) Then
                            TableLength = 0
                            ' New sheets are placed after the current one and get the same
                            ' one-page landscape setup and the same title, so each sheet prints on
                            ' a single page.
                            ExcelWorksheet = ExcelWorkBook.Sheets.Add(After:=ExcelWorksheet)
                            ExcelWorksheet.PageSetup.Zoom = False
                            ExcelWorksheet.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape
                            ExcelWorksheet.PageSetup.FitToPagesTall = 1
                            ExcelWorksheet.PageSetup.FitToPagesWide = 1
                            AddHeader(ExcelWorksheet, 1, 1, ReportName, "CATCHBOARDTITLE", NumberOfDays * 2 + 5, 1, ExcelApp)
                            ExcelRow = 3
                        End If

                    Next
                    ' The home form is repainted once every guest has been written.
                    My.Forms.HomePageForm.Refresh()
                End If


            End If
            ' Any existing file at the target path is deleted first, so SaveAs writes a fresh
            ' file.
            If System.IO.File.Exists(Filename) Then System.IO.File.Delete(Filename)
            ' Saves in the xlWorkbookNormal format, keeping the access mode unchanged.
            ExcelWorkBook.SaveAs(Filename, Excel.XlFileFormat.xlWorkbookNormal, ,
                       ,,, Excel.XlSaveAsAccessMode.xlNoChange)
            ' PrintOut without arguments prints the whole workbook to Excel's active printer.
            ExcelWorkBook.PrintOut()
            ' Closing and quitting release the Excel instance before the form is re-enabled.
            ExcelWorkBook.Close()
            ExcelApp.Quit()
            ParentForm.ProgressBar.Visible = False
            ParentForm.Enabled = True
            Return True
        Catch ex As Exception
            ' Only the message is logged. The form is restored, a still-open reader is closed and
            ' Excel is told to quit before False is returned.
            LogManager.LogException(ex.Message)
            ParentForm.ProgressBar.Visible = False
            ParentForm.Enabled = True
            If BoatSamplesDataReader IsNot Nothing AndAlso Not BoatSamplesDataReader.IsClosed Then BoatSamplesDataReader.Close()
            If ExcelApp IsNot Nothing Then
                ExcelApp.Quit()
            End If
            Return False
        End Try

    End Function
End Class
