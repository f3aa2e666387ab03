' Builds HTML report files from SQLite query results and writes them to a StreamWriter, opening
' one on HTMLFileName when the caller passes none. The guest report pairs each guest row with a
' nested table of that guest's details and a block of catch data, and picks room-based or
' client-based queries from CatchBy. The trip weight report reads one query, chosen from CatchBy,
' into a single table. Both methods share class state: CatchBy picks the queries, NumberOfRows is
' set from a count query and becomes the progress bar's Maximum, and m_ParentForm is disabled
' while rows are written and re-enabled afterwards. Each method closes its reader and writer
' itself and returns True only after the whole document has been written.
Imports System.IO

Partial Public Class ReportManager

    'Total Rows to be displayed

    Public Function WriteGuestReport(ByVal Filter As String, ByVal SW As System.IO.StreamWriter) As Boolean
        ' i holds the number of guests written so far. It goes into ProgressBar.Value after each
        ' guest, so it reads 1 after the first guest and 2 after the second.
        Dim i As Integer = 1 'Counter for Progress bar
        Dim CatchReader As SQLite.SQLiteDataReader                      'Declare variable for fish catch data
        Dim CatchesBroker As New TabletReportBroker
        Dim GuestReader As SQLite.SQLiteDataReader
        CatchReader = Nothing
        Dim FS As FileStream = Nothing
        GuestReader = Nothing

        ' Any failure below lands in Catch, whether it comes from opening the file, a query, a
        ' cast or the progress bar. The function then returns its default of False, and the code
        ' after End Try still restores the form.
        Try
            ' A writer is opened only when none is supplied, but either way this method closes SW
            ' at the end, so a caller's writer can't be written to afterwards.
            If SW Is Nothing Then
                FS = openFile(HTMLFileName)
                SW = New StreamWriter(FS)
            End If

            SW.WriteLine("<HTML>")
            SW.WriteLine("<HEAD>")
            SW.WriteLine("<TITLE>BRAVETRA Rec ELog Report</TITLE>")
            SW.WriteLine("<LINK REL=""Stylesheet"" type=""text/css"" HREF=""Styles.css"">")
            SW.WriteLine("</HEAD>")
            SW.WriteLine("<BODY>")
            SW.WriteLine("<TABLE BORDER=0 CELLPADDING=0 CELLSPACING=0 width=100%>")
            SW.WriteLine("<TR>")
            SW.WriteLine("<TD class='border title_background title_font' width=100%>")
            SW.WriteLine("Guest Report")
            SW.WriteLine("</TD>")
            SW.WriteLine("</TR>")
            SW.WriteLine("<TR>")
            SW.WriteLine("<TD>")
            SW.WriteLine("&nbsp;")
            SW.WriteLine("</TD>")
            SW.WriteLine("</TR>")
            SW.WriteLine("</TABLE>")
            ' This outer table stays open through the whole loop. Each guest adds two rows to it:
            ' the guest's nested table and the catch block. It is closed only after the loop.
            SW.WriteLine("<TABLE valign=top>")

            ' This is an exact string match. Any value other than "By Room" takes the per-client
            ' queries, which decides whether catches are looked up by room and dates or by
            ' client_id. Each row query is paired with a count query on the same Filter, so
            ' NumberOfRows should match the number of rows read.
            If CatchBy = "By Room" Then
                'get all the guests...
                GuestReader = CatchesBroker.GetGuestReportRoom(Filter)
                NumberOfRows = CatchesBroker.GetGuestReportRoomCount(Filter)
            Else

                'get all the guests...
                GuestReader = CatchesBroker.GetGuestReport(Filter)
                NumberOfRows = CatchesBroker.GetGuestReportCount(Filter)
            End If

            HomePageForm.Refresh()

            'for every guest...
            Do While GuestReader.Read
                'disable the main form while progress is being made...
                m_ParentForm.Enabled = False

                'display the progress bar
                m_ParentForm.ProgressBar.Visible = True
                m_ParentForm.ProgressBar.BringToFront()

                ' Minimum, Value and Maximum are reset on every guest, not once. Value is then set
                ' to i at the end of the pass, so the bar still advances. When the guest query
                ' returns no rows, none of this runs: the form is never disabled and the bar never
                ' shown.
                m_ParentForm.ProgressBar.Minimum = 0
                m_ParentForm.ProgressBar.Value = 0
                ' If the guest query yields more rows than the count query reported, setting Value
                ' to i above Maximum raises ArgumentOutOfRangeException. The report then ends in
                ' Catch with a partly written file.
                m_ParentForm.ProgressBar.Maximum = NumberOfRows
                'write guest table, and catches, on the output stream in HTML

                Dim CatchColumn As Integer
                Dim ColumnData As Integer
                Dim StringData As String
                Dim MemberData As String

                'Catch Column and Row Header Setup
                Dim CatchesByRow As Integer = NullInt
                MemberData = ""
                StringData = ""
                Dim GuestArrival As New DateTime()
                Dim GuestDeparture As New DateTime()

                SW.WriteLine("<TR>")
                SW.WriteLine("<TD>")
                ' Each guest gets its own small table holding one header row of column names and
                ' one data row.
                SW.WriteLine("<TABLE CELLSPACING=0 ALIGN=LEFT class=""border"" id=""reporttable"">")
                '*********************************GUEST TABLE********************************
                SW.WriteLine("<TR>")
                ' Columns 0 through FieldCount-4 form the body, and column FieldCount-3 is written
                ' separately as the last cell. The final two columns are never rendered. For
                ' example, with 8 columns, indices 0 to 4 are written here, index 5 becomes the
                ' last cell, and 6 and 7 are not shown.
                For ColumnData = 0 To GuestReader.FieldCount - 4
                    ' Names are trimmed before they are compared with start_date and end_date, so
                    ' padded names are still skipped. The client_id comparisons below are not
                    ' trimmed.
                    If GuestReader.GetName(ColumnData).Trim <> "start_date" And GuestReader.GetName(ColumnData).Trim <> "end_date" Then
                        'create labels for columns            
                        If ColumnData = 0 Then
                            ' Column 0's header is written whatever its name is; the client_id
                            ' test applies only to later columns.
                            SW.WriteLine("<TD WIDTH=250px class='label_background borderright header'>")
                            ' Column 0 gets a fixed 250px width. Spaces in header names become
                            ' &nbsp; so labels stay on one line.
                            SW.Write("<STRONG>&nbsp;" & FormatColumnNames(GuestReader.GetName(ColumnData)).Replace(" ", "&nbsp;") & "&nbsp;</STRONG>")
                            SW.Write("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</TD>")
                        Else
                            If GuestReader.GetName(ColumnData) <> "client_id" Then
                                SW.WriteLine("<TD class='label_background borderright header'>")
                                SW.Write("<STRONG>&nbsp;" & FormatColumnNames(GuestReader.GetName(ColumnData)).Replace(" ", "&nbsp;") & "&nbsp;</STRONG>")
                                SW.Write("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</TD>")
                            End If

                        End If

                    End If


                Next

                ' The final header cell labels column FieldCount-3, the same column the final data
                ' cell after the data loop shows.
                SW.WriteLine("<TD class='label_background broderright header'>")
                SW.Write("<STRONG>&nbsp;" & FormatColumnNames(GuestReader.GetName(GuestReader.FieldCount - 3)).Replace(" ", "&nbsp;") & "&nbsp;</STRONG>")
                SW.Write("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</TD>") 'Arrival
                SW.WriteLine("</TR>")
                SW.WriteLine("<TR>")
                'Guest Area Column
                For CatchColumn = 0 To GuestReader.FieldCount - 4

                    ' This uses the same start_date/end_date filter as the header loop.
                    If GuestReader.GetName(CatchColumn).Trim <> "start_date" And GuestReader.GetName(CatchColumn).Trim <> "end_date" Then
                        'Checks to see if in a datetime field as well
                        If GuestReader.GetName(CatchColumn) <> "client_id" AndAlso GuestReader.Item(CatchColumn).GetType = GetType(DateTime) Then
                            'Appends data with a datetime formatted string, used in html tooltip (Alt Text)
                            SW.Write("<TD class='data_background borderright celldata'>" & CDate(GuestReader.Item(CatchColumn)).ToString.Replace(" ", "&nbsp;"))
                        ElseIf Not (GuestReader.GetName(CatchColumn) = "client_id" OrElse GuestReader.Item(CatchColumn) IsNot DBNull.Value) Or GuestReader.Item(CatchColumn).ToString = "" Then
                            ' Not(name = client_id OrElse value IsNot DBNull) is true only for a
                            ' null value in a column other than client_id. The non-short-circuit
                            ' Or adds any value whose text is empty. DBNull.ToString returns an
                            ' empty string, so a null client_id also ends up here as a blank cell.
                            SW.Write("<TD class='data_background borderright'>&nbsp;")
                        ElseIf GuestReader.GetName(CatchColumn) <> "client_id" Then      'Skipping printing client id's to the screen
                            'Appends data with tooltip data if available (find all special chars and replace with non-break spaces to prevent wrapping)
                            SW.Write("<TD class='data_background borderright celldata'>" & GuestReader.Item(CatchColumn).ToString.Replace("-", "&#8209;").Replace(" ", "&nbsp;").Replace(Chr(&H96), "&#8209;"))
                        End If

                        ' Each column that passes the date filter gets three padding spaces and a
                        ' closing tag here, whichever branch ran above.
                        SW.Write("&nbsp;&nbsp;&nbsp;</TD>" & vbNewLine)
                    End If

                Next
                'Arrival Column
                If TypeOf (GuestReader.Item(GuestReader.FieldCount - 3)) Is DateTime Then
                    'Appends data with a datetime formatted string, used in html tooltip (Alt Text)
                    SW.Write("<TD class='data_background celldata'>" & CDate(GuestReader.Item(GuestReader.FieldCount - 3)).ToString.Replace(" ", "&nbsp;"))
                ElseIf GuestReader.Item(GuestReader.FieldCount - 3) Is DBNull.Value Or GuestReader.Item(GuestReader.FieldCount - 3).ToString = "" Then
                    ' The last cell uses the same three-way test as the body cells, but with no
                    ' client_id check and no borderright class.
                    SW.Write("<TD class='data_background'>&nbsp;")
                Else
                    'Appends data with tooltip data if available (find all special chars and replace with non-break spaces to prevent wrapping)
                    SW.Write("<TD class='data_background celldata'>" & GuestReader.Item(GuestReader.FieldCount - 3).ToString.Replace("-", "&#8209;").Replace(" ", "&nbsp;").Replace(Chr(&H96), "&#8209;"))
                End If
                ' Closes the last cell and the data row, then the guest's nested table and its row
                ' in the outer table.
                SW.Write("&nbsp;&nbsp;&nbsp;</TD></TR>" & vbNewLine)
                SW.WriteLine("</TABLE>")
                SW.WriteLine("</TD>")
                SW.WriteLine("</TR>")
                '**************************************END OF GUEST AREA******************************

                '*******************************START OF CATCH CREEL*****************************
                SW.WriteLine("<TR>")
                SW.WriteLine("<TD>")
                HomePageForm.Refresh()
                'get the related catches and appropriate species breakdown            
                If CatchBy = "By Room" Then
                    ' A New DateTime is DateTime.MinValue (0001-01-01). That value is the bound
                    ' passed to GetGuestCatchRoom when start_date or end_date is null.
                    Dim TripStart As New DateTime
                    Dim TripEnd As New DateTime
                    ' start_date and end_date are looked up by name, so the room query must return
                    ' them even though they are not rendered; a missing name throws.
                    If GuestReader("start_date") IsNot DBNull.Value Then
                        TripStart = CDate(GuestReader("start_date"))
                    End If

                    If GuestReader("end_date") IsNot DBNull.Value Then
                        TripEnd = CDate(GuestReader("end_date"))
                    End If

                    ' room_number is passed as text; a null value becomes an empty string.
                    CatchReader = CatchesBroker.GetGuestCatchRoom(GuestReader("room_number").ToString, TripStart, TripEnd, Filter)

                Else
                    ' CInt throws on a null client_id, which ends the whole report in Catch.
                    CatchReader = CatchesBroker.GetGuestCatch(CInt(GuestReader.Item("client_id")), Filter)
                End If
                ' The catch data for this guest is written into the cell just opened in the outer
                ' table.
                WriteCatchData(SW, CatchReader)
                ' A new catch reader is opened for each guest and closed before the next guest is
                ' read.
                CatchReader.Close()

                'update progress bar...
                m_ParentForm.ProgressBar.Value = i
                i += 1

            Loop

            ' The guest reader is closed here on success. Catch checks IsClosed because a failure
            ' can happen either before or after this point.
            GuestReader.Close()

            'End HTML
            SW.WriteLine("</TABLE>")
            SW.WriteLine("<BR />")
            SW.WriteLine("</BODY>")
            SW.WriteLine("</HTML>")
            ' Flush pushes the buffered HTML out before Close, which also releases the underlying
            ' file.
            SW.Flush()
            SW.Close()
            ' The function is True only when the full document, through </HTML>, has been written.
            WriteGuestReport = True
            '*****************************************End HTML OUTPUT*****************************************
        Catch ex As Exception
            ' Only the exception's message is logged.
            LogManager.LogException(ex.Message)
            If GuestReader IsNot Nothing Then
                If Not GuestReader.IsClosed Then
                    GuestReader.Close()
                End If
            End If

            ' The writer is closed on failure too, so the HTML already written stays in the file
            ' without its closing tags.
            If SW IsNot Nothing Then
                SW.Close()
            End If
        End Try
        ' These steps run after both success and failure, so a failed report still hides the bar,
        ' restores Maximum to 100 and re-enables the main form.
        Threading.Thread.Sleep(200)
        'close the progress bar and re-enable the main form...
        m_ParentForm.ProgressBar.Visible = False
        m_ParentForm.ProgressBar.Maximum = 100
        m_ParentForm.Enabled = True
    End Function

    ''' <summary>
    ''' Unlike the guest report, this writes one table, with a single header row from the column
    ''' names and one data row for each reader row.
    ''' </summary>
    Public Function WriteTripWeightReport(ByVal Filter As String, ByVal SW As System.IO.StreamWriter) As Boolean
        Dim i As Integer = 1 'Counter for Progress bar        
        Dim ReportReader As SQLite.SQLiteDataReader
        Dim ReportBroker As New ReportBroker
        ReportReader = Nothing

        Try
            ' As in the guest report, a writer is opened only when none is supplied, and it is
            ' closed at the end either way.
            If SW Is Nothing Then
                SW = New StreamWriter(openFile(HTMLFileName))
            End If

            SW.WriteLine("<HTML>")
            SW.WriteLine("<HEAD>")
            SW.WriteLine("<TITLE>BRAVETRA Rec ELog Report</TITLE>")
            SW.WriteLine("<LINK REL=""Stylesheet"" type=""text/css"" HREF=""Styles.css"">")
            SW.WriteLine("</HEAD>")
            SW.WriteLine("<BODY>")
            SW.WriteLine("<TABLE BORDER=0 CELLPADDING=0 CELLSPACING=0 width=100%>")
            SW.WriteLine("<TR>")
            SW.WriteLine("<TD class='border title_background title_font' width=100%>")
            SW.WriteLine("Trip Weight Report")
            SW.WriteLine("</TD>")
            SW.WriteLine("</TR>")
            SW.WriteLine("<TR>")
            SW.WriteLine("<TD>")
            SW.WriteLine("&nbsp;")
            SW.WriteLine("</TD>")
            SW.WriteLine("</TR>")
            SW.WriteLine("</TABLE>")
            SW.WriteLine("<TABLE valign=top>")

            ' There are three groupings: "By Client", "By Lodge", and every other value, which
            ' falls through to the by-guide queries. Each row query is paired with a count query
            ' on the same Filter.
            If CatchBy = "By Client" Then
                'get all the guests...
                ReportReader = ReportBroker.GetTripWeight(Filter)
                NumberOfRows = ReportBroker.GetTripWeightCount(Filter)
            ElseIf CatchBy = "By Lodge" Then
                ReportReader = ReportBroker.GetTripWeightByLodge(Filter)
                NumberOfRows = ReportBroker.GetTripWeightByLodgeCount(Filter)
            Else
                ReportReader = ReportBroker.GetTripWeightByGuide(Filter)
                NumberOfRows = ReportBroker.GetTripWeightCountByGuide(Filter)
            End If

            HomePageForm.Refresh()
            'disable the main form while progress is being made...
            m_ParentForm.Enabled = False

            'display the progress bar
            m_ParentForm.ProgressBar.Visible = True
            m_ParentForm.ProgressBar.BringToFront()

            m_ParentForm.ProgressBar.Minimum = 0
            m_ParentForm.ProgressBar.Value = 0
            ' The bar is set up once, before any rows are read, and the form is disabled even when
            ' the query returns nothing.
            m_ParentForm.ProgressBar.Maximum = NumberOfRows
            'write guest table, and catches, on the output stream in HTML

            Dim CatchColumn As Integer
            Dim ColumnData As Integer
            Dim StringData As String
            Dim MemberData As String

            'Catch Column and Row Header Setup
            Dim CatchesByRow As Integer = NullInt
            MemberData = ""
            StringData = ""
            Dim GuestArrival As New DateTime()
            Dim GuestDeparture As New DateTime()

            SW.WriteLine("<TR>")
            SW.WriteLine("<TD>")
            SW.WriteLine("<TABLE CELLSPACING=0 ALIGN=LEFT class=""border"" id=""reporttable"">")
            '*********************************GUEST TABLE********************************
            SW.WriteLine("<TR>")
            ' Here columns 0 through FieldCount-2 form the body, and column FieldCount-1 is
            ' written as the last cell. For example, with 4 columns, indices 0 to 2 are written
            ' here and 3 becomes the last cell. There is no start_date/end_date filter here.
            For ColumnData = 0 To ReportReader.FieldCount - 2
                'create labels for columns            
                If ColumnData = 0 Then
                    SW.WriteLine("<TD WIDTH=250px class='label_background borderright header'>")
                    SW.Write("<STRONG>&nbsp;" & FormatColumnNames(ReportReader.GetName(ColumnData)).Replace(" ", "&nbsp;") & "&nbsp;</STRONG>")
                    SW.Write("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</TD>")
                Else
                    If ReportReader.GetName(ColumnData) <> "client_id" Then
                        SW.WriteLine("<TD class='label_background borderright header'>")
                        SW.Write("<STRONG>&nbsp;" & FormatColumnNames(ReportReader.GetName(ColumnData)).Replace(" ", "&nbsp;") & "&nbsp;</STRONG>")
                        SW.Write("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</TD>")
                    End If
                End If
            Next

            SW.WriteLine("<TD class='label_background broderright header'>")
            ' GetName works before Read is called, so the header row is written even when the
            ' result set is empty.
            SW.Write("<STRONG>&nbsp;" & FormatColumnNames(ReportReader.GetName(ReportReader.FieldCount - 1)).Replace(" ", "&nbsp;") & "&nbsp;</STRONG>")
            SW.Write("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</TD>") 'Arrival
            SW.WriteLine("</TR>")

            ' Each Read adds one data row to the same table, so an empty result leaves only the
            ' header row.
            Do While ReportReader.Read
                SW.WriteLine("<TR>")
                For CatchColumn = 0 To ReportReader.FieldCount - 2
                    'Checks to see if in a datetime field as well
                    If ReportReader.GetName(CatchColumn) <> "client_id" AndAlso ReportReader.Item(CatchColumn).GetType = GetType(DateTime) Then
                        'Appends data with a datetime formatted string, used in html tooltip (Alt Text)
                        SW.Write("<TD class='data_background borderright celldata'>" & CDate(ReportReader.Item(CatchColumn)).ToString.Replace(" ", "&nbsp;"))
                    ElseIf Not (ReportReader.GetName(CatchColumn) = "client_id" OrElse ReportReader.Item(CatchColumn) IsNot DBNull.Value) Or ReportReader.Item(CatchColumn).ToString = "" Then
                        ' This is the same blank-cell rule as in the guest report: a null value
                        ' outside client_id, or any value with empty text, gives an empty padded
                        ' cell.
                        SW.Write("<TD class='data_background borderright'>&nbsp;")
                    ElseIf ReportReader.GetName(CatchColumn) <> "client_id" Then      'Skipping printing client id's to the screen
                        'Appends data with tooltip data if available (find all special chars and replace with non-break spaces to prevent wrapping)
                        SW.Write("<TD class='data_background borderright celldata'>" & ReportReader.Item(CatchColumn).ToString.Replace("-", "&#8209;").Replace(" ", "&nbsp;").Replace(Chr(&H96), "&#8209;"))
                    End If

                    SW.Write("&nbsp;&nbsp;&nbsp;</TD>" & vbNewLine)

                Next

                'Arrival Column
                If TypeOf (ReportReader.Item(ReportReader.FieldCount - 1)) Is DateTime Then
                    'Appends data with a datetime formatted string, used in html tooltip (Alt Text)
                    SW.Write("<TD class='data_background celldata'>" & CDate(ReportReader.Item(ReportReader.FieldCount - 1)).ToString.Replace(" ", "&nbsp;"))
                ElseIf ReportReader.Item(ReportReader.FieldCount - 1) Is DBNull.Value Or ReportReader.Item(ReportReader.FieldCount - 1).ToString = "" Then
                    ' A null or empty last column gives a blank cell without the borderright
                    ' class.
                    SW.Write("<TD class='data_background'>&nbsp;")
                Else
                    'Appends data with tooltip data if available (find all special chars and replace with non-break spaces to prevent wrapping)
                    SW.Write("<TD class='data_background celldata'>" & ReportReader.Item(ReportReader.FieldCount - 1).ToString.Replace("-", "&#8209;").Replace(" ", "&nbsp;").Replace(Chr(&H96), "&#8209;"))
                End If
                SW.Write("&nbsp;&nbsp;&nbsp;</TD></TR>" & vbNewLine)
            Loop
            ' The inner table is closed only after every row has been read.
            SW.WriteLine("</TABLE>")
            SW.WriteLine("</TD>")
            SW.WriteLine("</TR>")
            '**************************************END OF GUEST AREA******************************

            '*******************************START OF CATCH CREEL*****************************
            SW.WriteLine("<TR>")
            SW.WriteLine("<TD>")
            HomePageForm.Refresh()

            'update progress bar...
            If i > 1 Then
                m_ParentForm.ProgressBar.Value = i
            End If
            i += 1
            ' The reader is closed here on success; Catch closes it for failures that happen
            ' earlier.
            ReportReader.Close()
            'End HTML
            SW.WriteLine("</TABLE>")
            SW.WriteLine("<BR />")
            SW.WriteLine("</BODY>")
            SW.WriteLine("</HTML>")
            SW.Flush()
            ' This closes the writer the caller passed in as well.
            SW.Close()
            WriteTripWeightReport = True
            '*****************************************End HTML OUTPUT*****************************************
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            If ReportReader IsNot Nothing Then
                If Not ReportReader.IsClosed Then
                    ReportReader.Close()
                End If
            End If
            If SW IsNot Nothing Then
                SW.Close()
            End If
        End Try
        ' The same cleanup as the guest report runs after both success and failure, so the form is
        ' always re-enabled.
        System.Threading.Thread.Sleep(200)
        'close the progress bar and re-enable the main form...
        m_ParentForm.ProgressBar.Visible = False
        m_ParentForm.ProgressBar.Maximum = 100
        m_ParentForm.Enabled = True
    End Function

    ''' <summary>
    ''' Writes one header row whose second label depends on CatchBy: "By Client" gives Name, "By
    ''' Room" gives Room Number, and any other value gives Guide Name. It takes a TextWriter, so it
    ''' accepts a StreamWriter or any other writer.
    ''' </summary>
    Private Sub GetLodgeGuestReportHeaders(ByVal SW As TextWriter)

        SW.WriteLine("<TR sIndex='3'>")
        SW.WriteLine("<TD CLASS='murphy_header label_background header borderleft bordertop borderbottom borderright textunderline'>&nbsp;Fish&nbsp;ID#&nbsp;</TD>")
        If CatchBy = "By Client" Then
            SW.WriteLine("<TD CLASS='murphy_header label_background header bordertop borderbottom borderright textunderline'>&nbsp;Name&nbsp;</TD>")
        ElseIf CatchBy = "By Room" Then
            SW.WriteLine("<TD CLASS='murphy_header label_background header bordertop borderbottom borderright textunderline'>&nbsp;Room&nbsp;Number&nbsp;</TD>")
        Else
            SW.WriteLine("<TD CLASS='murphy_header label_background header bordertop borderbottom borderright textunderline'>&nbsp;Guide&nbsp;Name&nbsp;</TD>")
        End If
        ' The nine species columns follow in a fixed order, so the row has 11 cells. Any data rows
        ' placed under this header must emit their cells in the same order to line up.
        SW.WriteLine("<TD CLASS='murphy_header label_background header bordertop borderbottom borderright textunderline'>&nbsp;Chinook&nbsp;</TD>")
        SW.WriteLine("<TD CLASS='murphy_header label_background header bordertop borderbottom borderright textunderline'>&nbsp;Coho&nbsp;(H)&nbsp;</TD>")
        SW.WriteLine("<TD CLASS='murphy_header label_background header bordertop borderbottom borderright textunderline'>&nbsp;Chum&nbsp;</TD>")
        SW.WriteLine("<TD CLASS='murphy_header label_background header bordertop borderbottom borderright textunderline'>&nbsp;Sockeye&nbsp;</TD>")
        SW.WriteLine("<TD CLASS='murphy_header label_background header bordertop borderbottom borderright textunderline'>&nbsp;Pink&nbsp;</TD>")
        SW.WriteLine("<TD CLASS='murphy_header label_background header bordertop borderbottom borderright textunderline'>&nbsp;Halibut&nbsp;</TD>")
        SW.WriteLine("<TD CLASS='murphy_header label_background header bordertop borderbottom borderright textunderline'>&nbsp;Lingcod&nbsp;</TD>")
        SW.WriteLine("<TD CLASS='murphy_header label_background header bordertop borderbottom borderright textunderline'>&nbsp;Rockfish&nbsp;</TD>")
        SW.WriteLine("<TD CLASS='murphy_header label_background header bordertop borderbottom borderright textunderline'>&nbsp;Other&nbsp;</TD>")
        SW.WriteLine("</TR>")
    End Sub

End Class
