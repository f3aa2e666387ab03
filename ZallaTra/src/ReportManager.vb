' Builds an HTML catch report from SQLite query results. writeReport pulls a trip clause and a
' catch clause out of a tagged filter string, writes the page header, picks a trip query from the
' report name and CatchBy, and passes the reader to WriteTripData. WriteTripData writes a table
' for each trip row and uses that trip's ID to run a matching catch query, which WriteCatchData
' renders into a nested table. The parent form, the two filters, NumberOfRows and DockView are
' shared fields; writeReport sets them before the helpers read them. The whole page goes to one
' StreamWriter, which writeReport flushes and closes at the end.
Imports ZallaTra.ReportClass
Imports ZallaTra.Globals

Partial Public Class ReportManager
    ''' <summary>
    ''' Form whose progress bar and Enabled state change while a report is written. WriteTripData
    ''' and writeReport's Finally block dereference it, so set it through the constructor or
    ''' ParentForm before calling writeReport.
    ''' </summary>
    Private m_ParentForm As HomePageForm = Nothing
    ''' <summary>
    ''' Output path used by writeReport only when the caller passes no writer. The file name is
    ''' appended directly to GetApplicationPath's result, so the path is right only if that result
    ''' ends with a separator.
    ''' </summary>
    Public Shared HTMLFileName As String = GetApplicationPath() & "BRAVETRA Rec ELog Report.html"
    ''' <summary>
    ''' Inner text of the TRIPFILTER tags, passed to every trip query. It is cleared at the start of
    ''' each writeReport call.
    ''' </summary>
    Private TripFilter As String = ""
    ''' <summary>
    ''' Inner text of the CATCHFILTER tags, passed to every catch query in WriteTripData.
    ''' </summary>
    Private CatchFilter As String = ""
    ''' <summary>
    ''' Trip count set by writeReport before WriteTripData uses it as the progress bar's Maximum.
    ''' </summary>
    Private NumberOfRows As Integer = 0
    ''' <summary>
    ''' Copied from writeReport's parameter. The value "PIECES" makes WriteTripData choose the
    ''' pieces catch queries for On Water and Dock Side trip reports.
    ''' </summary>
    Private DockView As String = ""
    Public PreviousPage As String = ""
    Protected m_ReportSettings As ReportSettings = Nothing

    ''' <summary>
    ''' Leaves the parent form unset, so ParentForm must be assigned before writeReport runs.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal ParentForm As HomePageForm)
        m_ParentForm = ParentForm
    End Sub

    ''' <summary>
    ''' Write-only alternative to passing the form to the constructor.
    ''' </summary>
    Public WriteOnly Property ParentForm() As HomePageForm
        Set(ByVal value As HomePageForm)
            m_ParentForm = value
        End Set
    End Property

    ''' <summary>
    ''' Writes a complete HTML page for ReportName. Whether SW is passed in or opened here, it is
    ''' flushed and closed before return, so a caller cannot keep writing to it afterwards.
    ''' Exceptions are logged rather than rethrown, and the parent form is re-enabled in every case.
    ''' </summary>
    Public Sub writeReport(ByVal ReportName As String, ByVal Filter As String, ByVal DockView As String, ByVal SW As IO.StreamWriter)
        Me.DockView = DockView
        Dim DataReader As Data.SQLite.SQLiteDataReader
        Dim fs As IO.FileStream = Nothing

        ' With no writer supplied, output goes to HTMLFileName through openFile. Closing the
        ' writer also closes that stream.
        If SW Is Nothing Then
            fs = openFile(HTMLFileName)
            SW = New IO.StreamWriter(fs)
        End If
        DataReader = Nothing
        TripFilter = ""
        CatchFilter = ""
        Dim DAL As New ReportBroker
        Try
            If (Filter.Contains("<TRIPFILTER>") And Filter.Contains("</TRIPFILTER>")) Then
                ' Substring runs from just past the opening tag up to the closing tag. For
                ' "<TRIPFILTER>x = 1</TRIPFILTER>" that is start 12 and length 17 - 12 = 5, giving
                ' "x = 1". If the closing tag comes first, the length is negative and the throw is
                ' logged. TripFilter is cleared at the start of each call, so without both tags
                ' no trip filter applies.
                TripFilter = Filter.Substring(Filter.IndexOf("<TRIPFILTER>") + "<TRIPFILTER>".Length, _
                                              Filter.IndexOf("</TRIPFILTER>") - (Filter.IndexOf("<TRIPFILTER>") + "<TRIPFILTER>".Length))
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        End Try

        Try
            If (Filter.Contains("<CATCHFILTER>") And Filter.Contains("</CATCHFILTER>")) Then
                ' Same extraction as the trip filter. CatchFilter is likewise empty when the tags
                ' are absent.
                CatchFilter = Filter.Substring(Filter.IndexOf("<CATCHFILTER>") + "<CATCHFILTER>".Length, _
                                               Filter.IndexOf("</CATCHFILTER>") - (Filter.IndexOf("<CATCHFILTER>") + "<CATCHFILTER>".Length))
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        End Try

        Try
            'Print Report Header Information
            SW.WriteLine("<HTML>")
            SW.WriteLine("<HEAD>")
            SW.WriteLine("<TITLE>BRAVETRA Rec ELog Report</TITLE>")
            SW.WriteLine("<LINK REL=""Stylesheet"" type=""text/css"" HREF=""Styles.css"">")
            SW.WriteLine("</HEAD>")
            SW.WriteLine("<BODY>")
            SW.WriteLine("<TABLE BORDER=0 CELLPADDING=0 CELLSPACING=0 width=100%>")
            SW.WriteLine("<TR>")
            SW.WriteLine("<TD class='border title_background title_font' width=100%>")
            SW.WriteLine(ReportName)
            SW.WriteLine("</TD>")
            SW.WriteLine("</TR>")
            SW.WriteLine("<TR>")
            SW.WriteLine("<TD>")
            SW.WriteLine("&nbsp;")
            SW.WriteLine("</TD>")
            SW.WriteLine("</TR>")
            SW.WriteLine("</TABLE>")
            ' This outer table stays open while WriteTripData appends the rows for each trip, and
            ' it is closed after that call returns.
            SW.WriteLine("<TABLE valign=top>")

            ' Each report name maps to a trip query and a count query. The By Guide Dock Side
            ' branch must stay above the plain Dock Side branch or it would never be reached. The
            ' Released report reuses the Dock Side trip queries, and the Mammal report pairs a
            ' no-anglers trip query with the handheld count.
            If ReportName = "On Water Trip Report" Then
                DataReader = DAL.GetHandHeldTrips(TripFilter)
                NumberOfRows = DAL.GetHandheldTripRecordCount(TripFilter)
            ElseIf ReportName = "Dock Side Trip Report" _
            And CatchBy = "By Guide" Then
                DataReader = DAL.GetTabletTripsByGuide(TripFilter)
                NumberOfRows = DAL.GetTabletTripRecordCountByGuide(TripFilter)
            ElseIf ReportName = "Dock Side Trip Report" Then
                DataReader = DAL.GetTabletTrips(TripFilter)
                NumberOfRows = DAL.GetTabletTripRecordCount(TripFilter)
            ElseIf ReportName = "Dock Side Released Report" Then
                DataReader = DAL.GetTabletTrips(TripFilter)
                NumberOfRows = DAL.GetTabletTripRecordCount(TripFilter)
            ElseIf ReportName = "Mammal Report" Then
                DataReader = DAL.GetHandHeldTripsNoAnglers(TripFilter)
                NumberOfRows = DAL.GetHandheldTripRecordCount(TripFilter)
            End If

            HomePageForm.Refresh()
            WriteTripData(SW, DataReader, ReportName)
            ' The trip reader is closed before its broker's connection.
            DataReader.Close()
            DAL.Connection.Close()

            SW.WriteLine("</TABLE>")
            SW.WriteLine("<BR />")
            SW.WriteLine("</BODY>")
            SW.WriteLine("</HTML>")
            SW.Flush()
            SW.Close()
        Catch ex As Exception
            ' Query or write errors land here, including those that WriteTripData rethrows after
            ' closing its catch reader. The message is logged, and the trip reader, connection and
            ' writer are closed, which may leave the page incomplete.
            LogManager.LogException(ex.Message)
            If DataReader IsNot Nothing Then
                If Not DataReader.IsClosed Then
                    DataReader.Close()
                End If
            End If
            If DAL.Connection IsNot Nothing Then
                DAL.Connection.Close()
            End If
            SW.Close()

        Finally
            ' Runs after success or failure. It re-enables the form and hides the bar, which
            ' WriteTripData does not do when it rethrows.
            m_ParentForm.Enabled = True
            m_ParentForm.ProgressBar.Visible = False
        End Try
    End Sub
    ''' <summary>
    ''' Writes a block for each trip row: a header-and-values table for the trip, then a nested
    ''' catch table that WriteCatchData fills from a second query keyed on that trip's ID. The bar's
    ''' Maximum is NumberOfRows, and a ProgressBar throws if Value passes Maximum. The count query
    ''' must therefore return at least as many rows as the trip query.
    ''' </summary>
    Private Sub WriteTripData(ByRef sw As IO.StreamWriter, ByVal DataReader As Data.SQLite.SQLiteDataReader, ByVal ReportName As String)
        Dim DataReader2 As Data.SQLite.SQLiteDataReader
        Dim rowCount As Integer = 1
        Dim DAL2 As New ReportBroker
        DataReader2 = Nothing
        m_ParentForm.Enabled = False
        m_ParentForm.ProgressBar.Visible = True
        m_ParentForm.ProgressBar.BringToFront()
        m_ParentForm.ProgressBar.Minimum = 0
        m_ParentForm.ProgressBar.Value = 0
        m_ParentForm.ProgressBar.Maximum = NumberOfRows

        ' Handheld settings are read once and passed to each non-pieces On Water catch query.
        Dim HHSBRK As HandheldSettingsBroker = New HandheldSettingsBroker
        Dim handheldSettings As HandheldSettings = HHSBRK.GetRecord()
        Dim hasLocation As Boolean = False
        Dim hasGPS As Boolean = False

        Try
        While DataReader.Read()
            ' An ordinal below 1 or a null value leaves the flag False; otherwise any positive
            ' integer sets it. Both flags feed only the On Water catch query.
            If DataReader.GetOrdinal("has_location") < 1 OrElse DataReader.Item("has_location") Is DBNull.Value Then
                hasLocation = False
            Else
                hasLocation = CInt(DataReader.Item("has_location")) > 0
            End If

            If DataReader.GetOrdinal("has_gps") < 1 OrElse DataReader.Item("has_gps") Is DBNull.Value Then
                hasGPS = False
            Else
                hasGPS = CInt(DataReader.Item("has_gps")) > 0
            End If

            ' catchTripID is filled from column 0 or column 1 below, depending on the report.
            ' NullInt stays only if no branch runs.
            Dim catchTripID As Integer = NullInt
            Dim tripStartDate As New DateTime
            sw.WriteLine("<TR>")
            sw.WriteLine("<TD>")
            sw.WriteLine("<TABLE CELLSPACING=0 ALIGN=LEFT class=""border"" id=""reporttable"">")
            sw.WriteLine("<TR>")
            ' Prints columns 0 to FieldCount-4 except column 1, then column FieldCount-3 last at
            ' full width; the final two columns are never shown. With 8 columns, the header shows
            ' columns 0, 2, 3, 4 and then 5. This header is repeated for every trip.
            For Ctr As Integer = 0 To DataReader.FieldCount - 4
                If Ctr <> 1 Then
                    sw.WriteLine("<TD class='label_background borderright header'>")
                    ' Spaces become &nbsp; and hyphens become non-breaking hyphens, so that
                    ' headers and values do not wrap inside a cell.
                    sw.Write("<STRONG>&nbsp;" & FormatColumnNames(DataReader.GetName(Ctr)).Replace(" ", "&nbsp;") & "&nbsp;</STRONG>")
                    sw.Write("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</TD>")
                End If
            Next

            sw.WriteLine("<TD width=100% class='label_background borderright header'>")
            sw.Write("<STRONG>&nbsp;" & FormatColumnNames(DataReader.GetName((DataReader.FieldCount - 3))).Replace(" ", "&nbsp;") & "&nbsp;</STRONG>")
            sw.Write("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</TD>")
            sw.WriteLine("</TR>")
            sw.WriteLine("<TR>")
            For Ctr As Integer = 0 To DataReader.FieldCount - 4
                If Ctr <> 1 Then
                    ' Values follow the same column layout. Dates print in full in the current
                    ' culture's format. Null or empty values give a blank cell without the
                    ' celldata class.
                    If TypeOf DataReader(Ctr) Is DateTime Then
                        sw.Write("<TD class='data_background borderright celldata'>" & CDate(DataReader(Ctr)).ToString.Replace(" ", "&nbsp;"))
                    ElseIf DataReader(Ctr) Is DBNull.Value Or DataReader(Ctr).ToString = "" Then
                        sw.Write("<TD class='data_background borderright'>&nbsp;")
                    Else
                        sw.Write("<TD class='data_background borderright celldata'>" & _
                                 DataReader(Ctr).ToString.Replace("-", "&#8209;").Replace(" ", "&nbsp;"))
                    End If
                    sw.Write("&nbsp;&nbsp;&nbsp;</TD>" & vbCrLf)
                End If
                ' On Water and Mammal trips take their ID from visible column 0, and the other
                ' reports from hidden column 1. The ID is converted to Integer implicitly, so a
                ' non-numeric value throws.
                If Ctr = 0 And (ReportName = "On Water Trip Report" Or ReportName = "Mammal Report") Then
                    catchTripID = DataReader(Ctr).ToString
                ElseIf Ctr = 1 And (ReportName <> "On Water Trip Report" And ReportName <> "Mammal Report") Then
                    catchTripID = DataReader(Ctr)
                ElseIf Ctr = 2 And ReportName = "On Water Trip Report" Then
                    'skip count column
                ElseIf Ctr <> 1 AndAlso (Ctr = 2 And (ReportName <> "On Water Trip Report" And ReportName <> "Mammal Report")) Then
                    ' For Dock Side and Released trips, column 2 is read as text: day at
                    ' characters 0-1, month at 3-4 and year at 6-9. A value shorter than ten
                    ' characters, or with non-numeric parts, throws.
                    tripStartDate = New Date(DataReader(Ctr).ToString.Substring(6, 4), DataReader(Ctr).ToString.Substring(3, 2), DataReader(Ctr).ToString.Substring(0, 2))
                End If
            Next
            If TypeOf DataReader((DataReader.FieldCount - 3)) Is DateTime Then
                sw.Write("<TD class='data_background celldata'>" & CDate(DataReader((DataReader.FieldCount - 3))).ToString.Replace(" ", "&nbsp;"))
            ElseIf DataReader(DataReader.FieldCount - 3) Is DBNull.Value Or _
            DataReader(DataReader.FieldCount - 3).ToString = "" Then
                sw.Write("<TD class='data_background'>&nbsp;")
            Else
                sw.Write("<TD class='data_background celldata'>" & DataReader((DataReader.FieldCount - 3)).ToString.Replace("-", "&#8209;").Replace(" ", "&nbsp;"))
            End If
            sw.Write("&nbsp;&nbsp;&nbsp;</TD></TR>" & vbCrLf)
            ' The catch query depends on the report, DockView and CatchBy. The PIECES checks come
            ' before the CatchBy checks, and By Guide PIECES comes before plain PIECES, so pieces
            ' view wins over guide or room grouping. Mammal reports ignore DockView.
            If ReportName = "On Water Trip Report" And DockView = "PIECES" Then
                DataReader2 = DAL2.GetHandheldFishPieces(catchTripID, CatchFilter)
            ElseIf ReportName = "On Water Trip Report" Then
                DataReader2 = DAL2.GetHandHeldFish(catchTripID, CatchFilter, handheldSettings, hasLocation, hasGPS)
            ElseIf ReportName = "Dock Side Trip Report" And DockView = "PIECES" And CatchBy = "By Guide" Then
                DataReader2 = DAL2.GetTabletFishPiecesByGuide(catchTripID, CatchFilter)
            ElseIf ReportName = "Dock Side Trip Report" And DockView = "PIECES" Then
                DataReader2 = DAL2.GetTabletFishPieces(catchTripID, CatchFilter)
            ElseIf ReportName = "Dock Side Trip Report" And CatchBy = "By Guide" Then
                DataReader2 = DAL2.GetTabletFishKeptByGuide(catchTripID, CatchFilter)
            ElseIf ReportName = "Dock Side Trip Report" And CatchBy = "By Room" Then
                DataReader2 = DAL2.GetTabletFishKeptByRoom(catchTripID, CatchFilter)
            ElseIf ReportName = "Dock Side Trip Report" Then
                DataReader2 = DAL2.GetTabletFishKept(catchTripID, CatchFilter)
            ElseIf ReportName = "Dock Side Released Report" Then
                DataReader2 = DAL2.GetTabletFishReleased(catchTripID, CatchFilter)
            ElseIf ReportName = "Mammal Report" Then
                Dim TripBroker As TripFisheryBroker = New TripFisheryBroker()
                Dim tripRecord As TripFishery = TripBroker.GetRecord(catchTripID)
                DataReader2 = DAL2.GetMammalReport(catchTripID, CatchFilter)
            End If

            ' Closes the trip's table and opens a row and cell that WriteCatchData closes after
            ' its own table. The two methods must keep this pairing.
            sw.WriteLine("</TABLE>")
            sw.WriteLine("</TD>")
            sw.WriteLine("</TR>")
            sw.WriteLine("<TR>")
            sw.WriteLine("<TD>")
            HomePageForm.Refresh()

            WriteCatchData(sw, DataReader2) ''WRITEFISH

            ' Each trip's catch reader and connection are closed before the next trip's query
            ' runs.
            DataReader2.Close()
            DAL2.Connection.Close()
            ' rowCount starts at 1, so after the Nth trip the bar shows N of NumberOfRows.
            m_ParentForm.ProgressBar.Value = rowCount
            rowCount = rowCount + 1

        End While
        Catch
            ' Closes only the catch reader and its connection, then rethrows. writeReport's
            ' handler then closes the trip reader and the writer and restores the form.
            If DataReader2 IsNot Nothing AndAlso Not DataReader2.IsClosed Then
                DataReader2.Close()
            End If
            If DAL2.Connection IsNot Nothing Then
                DAL2.Connection.Close()
            End If
            Throw
        End Try
        ' On normal completion the bar is held briefly at its final value. It is then hidden and
        ' its Maximum reset to 100 before the form is re-enabled.
        System.Threading.Thread.Sleep(200)
        m_ParentForm.ProgressBar.Visible = False
        m_ParentForm.ProgressBar.Maximum = 100
        m_ParentForm.Enabled = True

    End Sub

    ''' <summary>
    ''' Writes one catch table: a header row for every column, then one row per record, with the
    ''' last column at full width. Unlike the trip table, no columns are skipped. Formatting depends
    ''' on Globals.CurrentReportName rather than WriteTripData's ReportName, so the caller must keep
    ''' the two in step.
    ''' </summary>
    Private Sub WriteCatchData(ByRef sw As IO.StreamWriter, ByVal DataReader As Data.SQLite.SQLiteDataReader)
        Dim DAL As New ReportBroker
        sw.WriteLine("<TABLE CELLSPACING=0 ALIGN=LEFT id=""reporttable"">")
        sw.WriteLine("<TR>")
        For Ctr As Integer = 0 To DataReader.FieldCount - 2
            sw.WriteLine("<TD class='header'>")
            ' A column named weight is headed Size/Pieces. Other names go through
            ' FormatColumnNames with their spaces made non-breaking.
            If DataReader.GetName(Ctr) = "weight" Then
                sw.Write("<STRONG>&nbsp;<U>Size/Pieces</U>&nbsp;</STRONG>")
            Else
                sw.Write("<STRONG>&nbsp;<U>" & FormatColumnNames(DataReader.GetName(Ctr)).Replace(" ", "&nbsp;") & "</U>&nbsp;</STRONG>")
            End If
            sw.Write("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</TD>")
        Next

        sw.WriteLine("<TD width=100% class='header'>")
        sw.Write("<STRONG>&nbsp;<U>" & FormatColumnNames(DataReader.GetName((DataReader.FieldCount - 1))).Replace(" ", "&nbsp;") & "</U>&nbsp;</STRONG>")
        sw.Write("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</TD>")
        sw.WriteLine("</TR>")
        Dim cutWgtString As String = ""
        While DataReader.Read()
            sw.WriteLine("<TR>")
            For Ctr As Integer = 0 To DataReader.FieldCount - 2

                ' Kept/Rel reads in opposite directions by report. On Water rows show Kept when
                ' the text is False, and Dock Side rows show Kept when the value converts to True.
                ' In other reports the column uses the generic formatting below.
                If DataReader.GetName(Ctr) = "Kept/Rel" And Globals.CurrentReportName = "On Water Trip Report" Then 'will only have one weight type from the first row and will always format the same
                    If DataReader(Ctr).ToString = "False" Then
                        sw.Write("<TD>&nbsp;Kept")
                    Else
                        sw.Write("<TD>&nbsp;Released")
                    End If
                    sw.Write("&nbsp;&nbsp;&nbsp;</TD>" & vbCrLf)
                ElseIf DataReader.GetName(Ctr) = "Kept/Rel" And Globals.CurrentReportName = "Dock Side Trip Report" Then 'will only have one weight type from the first row and will always format the same
                    If Not CBool(DataReader(Ctr)) Then
                        sw.Write("<TD>&nbsp;Released")
                    Else
                        sw.Write("<TD>&nbsp;Kept")
                    End If
                    sw.Write("&nbsp;&nbsp;&nbsp;</TD>" & vbCrLf)
                ElseIf DataReader.GetName(Ctr) = "weight" And (Globals.CurrentReportName = "Dock Side Trip Report" Or Globals.CurrentReportName = "Guest Report") Then
                    ''handle weight types output
                    If DataReader("weigh_type").ToString.ToUpper = "POUNDS" Then
                        ' The row must also have a weigh_type column. Pounds and pieces match in
                        ' any case, but Inches and Centimeters only in that exact case. Any other
                        ' type, or a null weight for the last three, gives a blank cell.
                        cutWgtString = DataReader(Ctr).ToString
                        ' The fraction, dot included, is right-padded to three characters but
                        ' never cut. So 2.5 gives 2.50 lbs, 2.125 stays 2.125 lbs, and 3 gives
                        ' 3.00 lbs. A null weight has empty text and prints as .00 lbs. Inches use
                        ' the same padding with an in suffix.
                        If cutWgtString.Contains(".") Then
                            sw.Write("<TD>&nbsp;" & cutWgtString.Substring(0, cutWgtString.IndexOf(".")) + cutWgtString.Substring(cutWgtString.IndexOf(".")).PadRight(3, "0"c) & "&nbsp;lbs")
                        Else
                            sw.Write("<TD>&nbsp;" & DataReader(Ctr).ToString.Replace("-", "&#8209;").Replace(" ", "&nbsp;") & ".00&nbsp;lbs")
                        End If

                    ElseIf DataReader("weigh_type").ToString.ToUpper = "PIECES" And DataReader("weight") IsNot DBNull.Value Then
                        ' CInt rounds ties to the even integer, so 2.5 prints as 2 pcs and 3.5 as
                        ' 4 pcs.
                        sw.Write("<TD>&nbsp;" & CInt(DataReader("weight").ToString) & "&nbsp;pcs")

                    ElseIf DataReader("weigh_type").ToString = "Inches" And DataReader("weight") IsNot DBNull.Value Then
                        cutWgtString = DataReader(Ctr).ToString
                        If cutWgtString.Contains(".") Then
                            sw.Write("<TD>&nbsp;" & cutWgtString.Substring(0, cutWgtString.IndexOf(".")) + cutWgtString.Substring(cutWgtString.IndexOf(".")).PadRight(3, "0"c) & "&nbsp;in")
                        Else
                            sw.Write("<TD>&nbsp;" & DataReader(Ctr).ToString.Replace("-", "&#8209;").Replace(" ", "&nbsp;") & ".00&nbsp;in")

                        End If
                    ElseIf DataReader("weigh_type").ToString = "Centimeters" And DataReader("weight") IsNot DBNull.Value Then
                        cutWgtString = DataReader(Ctr).ToString
                        ' Centimeter values print as stored, with no padding.
                        sw.Write("<TD>&nbsp;" & DataReader(Ctr).ToString & "&nbsp;cm")

                    Else
                        sw.Write("<TD>&nbsp;&nbsp;&nbsp;")
                    End If
                    sw.Write("&nbsp;&nbsp;&nbsp;</TD>" & vbCrLf)

                Else
                    ' Other date columns show only the time of day, such as 14:05:00, unlike the
                    ' full date and time in the trip table.
                    If TypeOf DataReader(Ctr) Is DateTime Then
                        sw.Write("<TD>&nbsp;" & CDate(DataReader(Ctr)).TimeOfDay.ToString.Replace(" ", "&nbsp;"))
                    ElseIf DataReader(Ctr) Is DBNull.Value Or DataReader(Ctr).ToString = "" Then
                        sw.Write("<TD>&nbsp;&nbsp;&nbsp;")
                    Else
                        sw.Write("<TD>&nbsp;" & _
                                 DataReader(Ctr).ToString.Replace("-", "&#8209;").Replace(" ", "&nbsp;"))
                    End If
                    sw.Write("&nbsp;&nbsp;&nbsp;</TD>" & vbCrLf)
                End If
            Next
            ' The last column is formatted the same way but also closes the row.
            If TypeOf DataReader((DataReader.FieldCount - 1)) Is DateTime Then
                sw.Write("<TD>&nbsp;" & CDate(DataReader((DataReader.FieldCount - 1))).TimeOfDay.ToString.Replace(" ", "&nbsp;"))
            ElseIf DataReader(DataReader.FieldCount - 1) Is DBNull.Value Or _
            DataReader(DataReader.FieldCount - 1).ToString = "" Then
                sw.Write("<TD>&nbsp;")
            Else
                sw.Write("<TD>&nbsp;" & DataReader((DataReader.FieldCount - 1)).ToString.Replace("-", "&#8209;").Replace(" ", "&nbsp;"))
            End If
            sw.Write("&nbsp;&nbsp;&nbsp;</TD></TR>" & vbCrLf)
        End While
        ' Closes the catch table, then the cell and row opened in WriteTripData, and adds an empty
        ' spacer row before the next trip.
        sw.WriteLine("</TABLE>")
        sw.WriteLine("</TD>")
        sw.WriteLine("</TR>")
        sw.WriteLine("<TR>")
        sw.WriteLine("<TD class='verticalspacer'>&nbsp;</TD>")
        sw.WriteLine("</TR>")
    End Sub

End Class
