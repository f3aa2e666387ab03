' Writes Excel 2003 XML Spreadsheet (SpreadsheetML) workbooks from catch and effort data.
' GetExcelHeader opens every workbook with the XML declaration, an open ss:Workbook start tag and
' the ss:Styles block from GetStyles, and each Generate method must then add its worksheets and
' the closing ss:Workbook tag itself. Three Generate methods pass a ReportWriter to a
' ReportManager method. ReportWriter rewrites each HTML table fragment written to it into
' SpreadsheetML rows and cells, inside a StringBuilder that is saved to disk at the end.
' GenerateBiosampleReport and GenerateShellfishEffort instead stream SpreadsheetML built by hand
' straight to a StreamWriter from broker query results.
Imports System
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Text
Imports System.Text.RegularExpressions

Imports System.Data.SQLite

''' <summary>
''' Each Generate method creates its own builders, writers and brokers locally, so one instance can
''' produce several reports in turn.
''' </summary>
Public Class ExcelXMLManager

    Dim m_Type As String = ""

    'Html Starts With:
    '<TR>
    '<TD class='bordertop borderleft borderbottom borderright title_background title_font' width=100%>
    ''2013 GUEST CATCH REPORT</TD>
    '</TR>

    Friend Class ReportWriter
        Inherits System.IO.StringWriter

        ''' <summary>
        ''' The writer appends into the caller's StringBuilder, so its converted output and anything
        ''' the caller appends directly to that builder land in one buffer in call order. The
        ''' Generate methods rely on this to wrap writer output in raw ss:Worksheet and ss:Workbook
        ''' tags that never pass through FormatString.
        ''' </summary>
        Sub New(ByVal StringBuilder As System.Text.StringBuilder)
            MyBase.New(StringBuilder)
        End Sub

        Private m_ForExcel As Boolean

        Property ForExcel() As Boolean
            Get
                Return m_ForExcel
            End Get
            Set(ByVal Value As Boolean)
                m_ForExcel = Value
            End Set
        End Property

        ''' <summary>
        ''' Reports UTF-8 in place of StringWriter's default UTF-16 for any consumer that asks the
        ''' writer for its encoding. The bytes on disk are set by the StreamWriter that later saves
        ''' the builder's text.
        ''' </summary>
        Public Overrides ReadOnly Property Encoding() As System.Text.Encoding
            Get
                Return System.Text.Encoding.UTF8
            End Get
        End Property

        ''' <summary>
        ''' Converts one written fragment on its own, so a tag split across two writes is not
        ''' recognised. Lone tags such as &lt;TR&gt;, &lt;/TR&gt;, &lt;/TD&gt; and the report title
        ''' cell are mapped by exact text. Otherwise, regexes read class, COLSPAN, ROWSPAN, sIndex
        ''' and sType from the fragment and fold them into the ss:Cell or ss:Row tag that replaces a
        ''' &lt;TD, &lt;TR or &lt;TABLE tag at its very start. Closing tags are rewritten anywhere
        ''' in the fragment.
        ''' </summary>
        Private Function FormatString(ByVal value As String) As String

            ' &nbsp; becomes a space before the trim, so a fragment made only of &nbsp; and spaces
            ' ends up empty. Trimming lets the exact matches below accept indented tags.
            value = value.Replace("&nbsp;", " ").Trim()

            ' These exact checks ignore case, unlike the regexes below, which only recognise
            ' upper-case <TD, <TR and <TABLE. A lower-case <tr> or </td> on its own is still
            ' converted, while lower-case tags that carry attributes are returned unchanged.
            If (value.ToUpper = "<TR>") Then
                Return "<ss:Row>"
            End If
            If (value.ToUpper = "</TR>") Then
                Return "</ss:Row>"
            End If

            ' The title cell is matched by its full text, attributes included. The generic path
            ' would give it the title_background style but no merge, whereas here it is merged
            ' across 21 columns (itself plus MergeAcross 20). Its ss:Data is left open because, as
            ' in the sample at the top of the class, the title text and its </TD> arrive in later
            ' writes.
            If value = "<TD class='bordertop borderleft borderbottom borderright title_background title_font' width=100%>" Then
                Return value.Replace("<TD class='bordertop borderleft borderbottom borderright title_background title_font' width=100%>", "<ss:Cell ss:StyleID=""title_background"" ss:MergeAcross=""20""><ss:Data ss:Type=""String"">")
            End If

            If value.ToUpper = "</TD>" Then
                Return "</ss:Data></ss:Cell>"
            End If

            Dim r As Regex = Nothing
            ' Closing cell tags are converted before the attribute regexes run, so a fragment
            ' holding a whole cell such as <TD>5</TD> comes out as a complete ss:Cell from one
            ' call.
            value = value.Replace("</TD>", "</ss:Data></ss:Cell>")

            'Get Styles
            Dim StyleID As String = ""
            For i As Integer = 0 To StylesArray.Length - 1
                ' Each style name is matched as a substring of the class attribute, so "header"
                ' would also match class 'zaldaren_header'. The loop stops at the first hit, which
                ' is why the zaldaren_ names must stay ahead of the short names in StylesArray.
                r = New Regex("^<TD.*(class|CLASS)='.*" & StylesArray(i) & ".*'.*$")
                If r.IsMatch(value) Then
                    StyleID = " ss:StyleID=""" & StylesArray(i) & """ "
                    Exit For
                End If
            Next 'Stlye Loop

            'Find Column Spans
            r = New Regex("^<TD.*COLSPAN=(\d+).*>.*$")
            ' COLSPAN must be upper case and followed directly by unquoted digits. The anchored
            ' pattern covers the whole fragment, so Replace with $1 leaves just the digits.
            ' Example: <TD COLSPAN=3>Catch gives 3 - 1, so ss:MergeAcross="2", and COLSPAN=1 gives
            ' MergeAcross 0.
            Dim MergeAcross As String = ""
            If r.IsMatch(value) Then
                'We subract 1 because the TD tag is already 1 column
                MergeAcross = CInt(r.Replace(value, "$1")) - 1
                MergeAcross = " ss:MergeAcross=""" & MergeAcross & """ "
            End If

            'Find Row Spans
            r = New Regex("^<TD.*ROWSPAN=(\d+).*>.*$")
            ' ROWSPAN follows the same rules as COLSPAN. ROWSPAN=4 gives ss:MergeDown="3",
            ' covering the cell's own row and the three below it.
            Dim MergeDown As String = ""
            If r.IsMatch(value) Then
                'We subract 1 because the TD tag is already 1 row
                MergeDown = CInt(r.Replace(value, "$1")) - 1
                MergeDown = " ss:MergeDown=""" & MergeDown & """ "
            End If

            'Find sIndex
            r = New Regex("^<TD.*sIndex='(\d+)'.*>.*$")
            ' sIndex is a single-quoted custom attribute holding a 1-based SpreadsheetML position:
            ' a column on TD, a row on TR. Example: <TD sIndex='5'> gives ss:Index="5", which
            ' places the cell in column 5 and leaves any skipped columns empty.
            Dim sIndex As String = ""
            If r.IsMatch(value) Then
                sIndex = r.Replace(value, " ss:Index=""$1"" ")
            End If
            ' The same variable carries a TR's sIndex into the ss:Row tag built further down. A
            ' fragment starts with either <TD or <TR, so at most one of the two patterns can
            ' match.
            r = New Regex("^<TR.*sIndex='(\d+)'.*>.*$")
            If r.IsMatch(value) Then
                sIndex = r.Replace(value, " ss:Index=""$1"" ")
            End If

            'Find sTYPE
            r = New Regex("^<TD.*sType='([^']+)'.*>.*$")
            ' Cells default to String. Any single-quoted sType value is copied into ss:Type as
            ' written, so it has to be a SpreadsheetML type name such as Number or DateTime, and
            ' the cell text has to parse as that type.
            Dim sType As String = " ss:Type=""String"" "
            If r.IsMatch(value) Then
                sType = r.Replace(value, " ss:Type=""$1"" ")
            End If

            'Note the space around Style.  We will add default spaces for either styleID or sIndex
            r = New Regex("^<TD[^>]*>(.*)$")
            ' Example: <TD class='header' COLSPAN=2>Total</TD> reaches here as <TD class='header'
            ' COLSPAN=2>Total</ss:Data></ss:Cell>, with StyleID header and MergeAcross 1. It
            ' leaves as <ss:Cell  ss:StyleID="header"  ss:MergeAcross="1" ><ss:Data
            ' ss:Type="String" >Total</ss:Data></ss:Cell>. Every other TD attribute is dropped.
            ' Once replaced, the fragment starts with <ss:Cell, so the loop ends after its first
            ' pass.
            While r.IsMatch(value)
                value = r.Replace(value, "<ss:Cell " & StyleID & MergeAcross & MergeDown & sIndex & "><ss:Data " & sType & ">$1")
            End While
            '<TABLE won't always be one the first handful of characters like the TD tag
            r = New Regex("^<TABLE[^>]*>(.*)$")
            ' A leading <TABLE ...> becomes a bare <ss:Table>, so attributes such as widths or
            ' borders on the HTML table are not carried over.
            While r.IsMatch(value)
                value = r.Replace(value, "<ss:Table>$1")
            End While
            ' The greedy first group makes each pass replace the last </TABLE> in the fragment,
            ' and the loop repeats until none is left, so several closing tags in one write are
            ' all converted.
            r = New Regex("(.*)</TABLE>(.*)")
            While r.IsMatch(value)
                value = r.Replace(value, "$1</ss:Table>$2")
            End While

            ' A leading <TR> with attributes becomes an ss:Row that keeps only the sIndex found
            ' above. For example, <TR sIndex='7' class='x'> gives <ss:Row  ss:Index="7" >. A bare
            ' <TR> never gets this far because the exact match at the top has already returned.
            r = New Regex("^<TR[^>]*>(.*)$")
            While r.IsMatch(value)
                value = r.Replace(value, "<ss:Row " & sIndex & ">$1")
            End While
            ' Like the </TABLE> loop, each pass converts the last remaining </TR>, until there are
            ' none.
            r = New Regex("(.*)</TR>(.*)")
            While r.IsMatch(value)
                value = r.Replace(value, "$1</ss:Row>$2")
            End While
            r = New Regex("(.*)</TD>(.*)")
            While r.IsMatch(value)
                value = r.Replace(value, "$1</ss:Data></ss:Cell>$2")
            End While

            ' A fragment that matches none of the patterns, such as a cell's plain text written
            ' between separate <TD> and </TD> writes, is returned only trimmed and with &nbsp;
            ' replaced.
            Return value

        End Function

        ''' <summary>
        ''' Only the String overloads are intercepted here. Text written through StringWriter's
        ''' Write(Char) or its character-array overloads reaches the buffer unconverted.
        ''' </summary>
        Public Overrides Sub Write(ByVal value As String)
            MyBase.Write(FormatString(value))
        End Sub

        ''' <summary>
        ''' The fragment is converted before the base call adds the line terminator, so the newline
        ''' never reaches the trim or the regexes.
        ''' </summary>
        Public Overrides Sub WriteLine(ByVal value As String)
            MyBase.WriteLine(FormatString(value))
        End Sub

    End Class

    ''' <summary>
    ''' Class names FormatString looks for inside a TD class attribute, tried in array order. Each
    ''' entry is also the ss:StyleID it emits, so every name here has to be defined in GetStyles, as
    ''' all eight are.
    ''' </summary>
    Private Shared StylesArray() As String = New String() {"zaldaren_header", "zaldaren_data", "zaldaren_trip_date", "zaldaren_trip_underline", "header", "info", "totals", "title_background"}

    ''' <summary>
    ''' The ss:Workbook element is left open, so a caller appends its worksheets next and has to
    ''' finish with &lt;/ss:Workbook&gt;. With no As clause, the result is typed Object and holds a
    ''' String.
    ''' </summary>
    Public Shared Function GetExcelHeader()
        Dim _builder As New System.Text.StringBuilder("")
        With _builder
            .Append("<?xml version=""1.0""?>" & vbNewLine)
            ' The ss prefix is bound to the SpreadsheetML namespace here, and every element and
            ' attribute written by the Generate methods and ReportWriter uses that prefix.
            .Append("<ss:Workbook xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet"">")
            .AppendLine(GetStyles())
            Return .ToString
        End With

    End Function

    ''' <summary>
    ''' Builds the whole workbook in memory and writes it to Filename in one step, so a failure
    ''' while the report is being built leaves the file untouched. The worksheet tags are appended
    ''' to _builder directly, and writeSportfishCatchReport's output passes through _writer into the
    ''' same builder between them. The Boolean results are returned through a String return type, so
    ''' callers receive "True" or "False". Any exception is logged and gives False.
    ''' </summary>
    Public Function GenerateSportfishReport(ByVal ParentForm As HomePageForm, Filename As String, Filter As String, TripName As String) As String

        Try

            Dim _builder As New System.Text.StringBuilder("")

            _builder.Append(ExcelXMLManager.GetExcelHeader())

            Dim _report As New ReportManager()

            ' _writer has to be created on the same builder after the header is appended, so that
            ' its output follows the opening tags and precedes the closing ones.
            Dim _writer As New ExcelXMLManager.ReportWriter(_builder)
            _builder.Append("<ss:Worksheet ss:Name=""Sportfish Catch Report"">")
            _report.ParentForm = ParentForm
            _report.writeSportfishCatchReport("Sportfish Catch Report", Filter, TripName, _writer, True)
            _builder.Append("</ss:Worksheet>")
            _builder.Append("</ss:Workbook>" & vbNewLine)
            ' StreamWriter(Filename) creates or overwrites the file and writes the text as UTF-8.
            Dim _file As New System.IO.StreamWriter(Filename)
            _file.Write(_builder.ToString)
            _file.Flush()
            _file.Close()
            Return True
        Catch ex As Exception
            Call LogManager.LogException(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Streams a halibut biosample workbook straight to Filename, one worksheet per block of up to
    ''' DR_TotalCount reader rows. Each sheet has a title in row 1, headings in rows 3 and 4, and
    ''' data from row 5. The data source and the heading unit depend on Globals.CurrentReportName,
    ''' and the form's progress bar advances once per row. Returns True on success. A missing lodge
    ''' record or any exception returns False, and the file keeps whatever was written before that
    ''' point.
    ''' </summary>
    Public Function GenerateBiosampleReport(ByVal ParentForm As HomePageForm, Filename As String, Filter As String) As Boolean

        ' DR_Count is the number of side-by-side column blocks per sheet. Block i uses columns
        ' i*4+1 to i*4+3, leaving every fourth column as a gap. With the value 1, the For loop
        ' runs once and only columns 1 to 3 are used.
        Dim DR_Count As Integer = 1
        ' Maximum data rows per block. With the heading rows above them, data fills rows 5 to 33
        ' of each sheet.
        Dim DR_TotalCount As Integer = 29

        ' The file is opened and its header written before the Try, so a failure to create the
        ' file propagates to the caller instead of returning False.
        Dim _file As New System.IO.StreamWriter(Filename)
        _file.WriteLine(ExcelXMLManager.GetExcelHeader())

        Dim DR As SQLiteDataReader = Nothing

        Try
            Dim _tabletReportBroker As New TabletReportBroker
            Dim _reportBroker As New ReportBroker

            ' Unit shown under the Halibut heading. Each row's own unit is compared against it to
            ' decide whether the weight needs a suffix.
            Dim _weighType As String = "Size"

            ' Handheld on-water data is always shown in pounds, while tablet data takes its
            ' heading unit from a query on the same filter. The count query has to match the
            ' number of rows the reader yields, because ProgressBar.Value is raised once per row
            ' and may not exceed Maximum.
            If Globals.CurrentReportName = "On Water Trip Report" Then
                DR = _reportBroker.GetHandheldHalibutByYear(Filter)
                ParentForm.ProgressBar.Maximum = _reportBroker.GetHandheldHalibutByYearCount(Filter)
                _weighType = "Pounds"
            Else
                DR = _tabletReportBroker.GetTabletHalibutByYear(Filter)
                ParentForm.ProgressBar.Maximum = _tabletReportBroker.GetTabletHalibutByYearCount(Filter)
                _weighType = _tabletReportBroker.GetTabletHalibutWeighType(Filter)
            End If

            ParentForm.ProgressBar.Visible = True
            ParentForm.ProgressBar.BringToFront()
            ParentForm.ProgressBar.Value = 0
            ' Refresh repaints the form so the bar is visible before the long write loop starts.
            ParentForm.Refresh()

            ' LineCounter numbers fish within a run of rows that share one trip_date. It and
            ' LastTripDate persist across worksheets, so numbering carries on when one date's rows
            ' cross a sheet break.
            Dim LineCounter As Integer = 1
            Dim TotalDataPoints As Integer = 0
            Dim LastTripDate As DateTime
            Dim SheetRowCount As Integer = 0
            Dim FirstLine As Boolean = True
            Dim WorksheetCount As Integer = 1

            Dim _titleRangeName As String = ""
            ' Pulls a trip name out of the filter text for the title. Example: a Filter ending in
            ' trip_name = 'Week 3') leaves Week 3') after the first Remove, and dropping the last
            ' two characters gives Week 3. The code therefore expects exactly two characters after
            ' the name.
            If Filter.Contains("trip_name") Then
                _titleRangeName = Filter.Remove(0, Filter.IndexOf("trip_name = '") + "trip_name = '".Length)
                _titleRangeName = _titleRangeName.Remove(_titleRangeName.Length - 2)
            End If

            Dim _lodgeBroker As New LodgeBroker()
            Dim _lodgeList = _lodgeBroker.GetRecords()
            ' With no lodge record there is no name for the title, so the method returns False.
            ' The Finally block still closes the reader and the file, which then holds only the
            ' header.
            If _lodgeList.Count < 1 Then
                ParentForm.ProgressBar.Visible = False
                Return False
            End If

            Dim _weightTypeFormatted As String = ""
            ' Each pass writes one complete worksheet while ExcelManager.Peek, given the reader
            ' and FirstLine, returns True. WorksheetCount numbers the sheet names 1, 2, 3 and so
            ' on.
            While ExcelManager.Peek(DR, FirstLine)


                _file.WriteLine("<ss:Worksheet ss:Name=""Halibut Biosample Report " & WorksheetCount & """>")
                _file.WriteLine("<ss:Table>")
                _file.WriteLine("<ss:Row>")
                ' The title row has no ss:Index, so it is row 1, and its cell spans columns 1 to
                ' 11 (MergeAcross 10). Lodge and trip names go through SecurityElement.Escape so
                ' characters such as & and < remain valid XML.
                If _titleRangeName.Trim = "" Then
                    _file.WriteLine("<ss:Cell ss:StyleID=""BioSampleTitle"" ss:MergeAcross=""10""><ss:Data ss:Type=""String"">Catch Biosample Report (" & System.Security.SecurityElement.Escape(_lodgeList(0).LodgeName) & ")</ss:Data></ss:Cell>")
                Else
                    _file.WriteLine("<ss:Cell ss:StyleID=""BioSampleTitle"" ss:MergeAcross=""10""><ss:Data ss:Type=""String"">Catch Biosample Report (" & System.Security.SecurityElement.Escape(_lodgeList(0).LodgeName) & ") - " & System.Security.SecurityElement.Escape(_titleRangeName.Trim()) & "</ss:Data></ss:Cell>")
                End If
                _file.WriteLine("</ss:Row>")


                For i As Integer = 0 To DR_Count - 1

                    ' Resetting the row count for each block starts every block at row 5, keeping
                    ' blocks aligned side by side.
                    SheetRowCount = 0

                    ' Heading rows are fixed at 3 and 4, which leaves row 2 empty under the title.
                    _file.WriteLine("<ss:Row ss:Index=""" & 3 & """>")
                    _file.WriteLine("<ss:Cell ss:Index=""" & i * 4 + 1 & """ ss:StyleID=""BioSampleHeader""><ss:Data ss:Type=""String""> Date </ss:Data></ss:Cell>")
                    _file.WriteLine("<ss:Cell ss:Index=""" & i * 4 + 2 & """ ss:StyleID=""BioSampleHeader""><ss:Data ss:Type=""String""> Fish No. </ss:Data></ss:Cell>")
                    _file.WriteLine("<ss:Cell ss:Index=""" & i * 4 + 3 & """ ss:StyleID=""BioSampleHeader""><ss:Data ss:Type=""String""> Halibut </ss:Data></ss:Cell>")
                    _file.WriteLine("</ss:Row>")
                    _file.WriteLine("<ss:Row ss:Index=""" & 4 & """>")
                    _file.WriteLine("<ss:Cell ss:Index=""" & i * 4 + 1 & """ ss:StyleID=""BioSampleHeader""><ss:Data ss:Type=""String""> (DD/MM/YYYY) </ss:Data></ss:Cell>")
                    _file.WriteLine("<ss:Cell ss:Index=""" & i * 4 + 2 & """ ss:StyleID=""BioSampleHeader""><ss:Data ss:Type=""String""> </ss:Data></ss:Cell>")
                    _file.WriteLine("<ss:Cell ss:Index=""" & i * 4 + 3 & """ ss:StyleID=""BioSampleHeader""><ss:Data ss:Type=""String""> " & _weighType & " </ss:Data></ss:Cell>")
                    _file.WriteLine("</ss:Row>")
                    ' AndAlso tests the sheet limit first. Once a block is full, DR.Read is not
                    ' called, so no row is consumed without being written and the next row goes to
                    ' the next worksheet.
                    While SheetRowCount < DR_TotalCount AndAlso DR.Read
                        ParentForm.ProgressBar.Value += 1

                        ' Each row is formatted with the unit it was weighed in.
                        If Globals.CurrentReportName = "On Water Trip Report" Then
                            _weightTypeFormatted = "Pounds"
                        Else
                            _weightTypeFormatted = DR("weigh_type").ToString
                        End If

                        ' Example: trip dates D1, D1, D2 get fish numbers 1, 2, 1. The first row
                        ' is compared with the default LastTripDate, and LineCounter is already 1
                        ' at that point anyway.
                        If Not (CDate(DR("trip_date")) = LastTripDate) Then
                            LineCounter = 1
                        End If
                        ' Example: SheetRowCount 0 gives row 5, and SheetRowCount 28 gives row 33,
                        ' the last row of a 29-row sheet.
                        _file.WriteLine("<ss:Row ss:Index=""" & SheetRowCount + 5 & """>")
                        ' The date is written as text in dd/MM/yyyy with the invariant culture,
                        ' matching the (DD/MM/YYYY) heading whatever the machine's regional
                        ' settings. Because it is a String cell, Excel does not treat it as a
                        ' date.
                        _file.WriteLine("<ss:Cell ss:Index=""" & i * 4 + 1 & """ ss:StyleID=""BioSampleInfo""><ss:Data ss:Type=""String"">" & CDate(DR("trip_date")).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "</ss:Data></ss:Cell>")
                        _file.WriteLine("<ss:Cell ss:Index=""" & i * 4 + 2 & """ ss:StyleID=""BioSampleInfo""><ss:Data ss:Type=""Number"">" & LineCounter & "</ss:Data></ss:Cell>")
                        ' A null weight still gets an empty, bordered cell, so the row keeps its
                        ' grid.
                        If DR("weight") Is DBNull.Value Then
                            _file.WriteLine("<ss:Cell ss:Index=""" & i * 4 + 3 & """ ss:StyleID=""BioSampleInfo""><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                        Else
                            ' A suffix is added only when the row's unit differs from the heading
                            ' unit, and the cell then becomes text. Example: heading Pounds, row
                            ' weigh_type Inches, weight 31.25 rounds away from zero to 31.3 and is
                            ' written as the String 31.3 in. The same row under an Inches heading
                            ' is written as the Number 31.3. Any other unit also falls to the
                            ' Number branch, and for the on-water report both units are Pounds, so
                            ' every weight there is a Number.
                            If _weightTypeFormatted = "Inches" And _weighType <> "Inches" Then
                                _file.WriteLine("<ss:Cell ss:Index=""" & i * 4 + 3 & """ ss:StyleID=""BioSampleInfo""><ss:Data ss:Type=""String"">" & Math.Round(DR("weight"), 1, MidpointRounding.AwayFromZero) & " in</ss:Data></ss:Cell>")
                            ElseIf _weightTypeFormatted = "Pounds" And _weighType <> "Pounds" Then
                                _file.WriteLine("<ss:Cell ss:Index=""" & i * 4 + 3 & """ ss:StyleID=""BioSampleInfo""><ss:Data ss:Type=""String"">" & Math.Round(DR("weight"), 1, MidpointRounding.AwayFromZero) & " lbs</ss:Data></ss:Cell>")
                            Else
                                _file.WriteLine("<ss:Cell ss:Index=""" & i * 4 + 3 & """ ss:StyleID=""BioSampleInfo""><ss:Data ss:Type=""Number"">" & Math.Round(DR("weight"), 1, MidpointRounding.AwayFromZero) & "</ss:Data></ss:Cell>")
                            End If
                        End If
                        ' The counters and LastTripDate are updated only after the row is written,
                        ' so the next row's date test compares against this row's date.
                        LineCounter += 1
                        LastTripDate = CDate(DR("trip_date"))
                        TotalDataPoints += 1
                        SheetRowCount += 1
                        _file.WriteLine("</ss:Row>")
                    End While
                Next
                ' Each worksheet is closed before the outer loop asks whether another one is
                ' needed.
                _file.WriteLine("</ss:Table>")
                _file.WriteLine("</ss:Worksheet>")
                WorksheetCount += 1
            End While
            _file.WriteLine("</ss:Workbook>")
            DR.Close()
            _file.Flush()
            _file.Close()
        Catch ex As Exception
            ' Only the message is logged. The bar is hidden here because this Return skips the
            ' hide at the end of the method.
            Call LogManager.LogException(ex.Message)
            ParentForm.ProgressBar.Visible = False
            Return False
        Finally
            ' Runs on every exit, including the early Return when no lodge exists. The IsClosed
            ' test skips the reader already closed on the normal path, and closing an already
            ' closed StreamWriter has no effect.
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DR.Close()
            _file.Close()
        End Try

        ParentForm.ProgressBar.Visible = False

        Return True

    End Function

    ''' <summary>
    ''' Uses the same in-memory build as GenerateSportfishReport, writing the lodge guest report
    ''' into one worksheet whose name is Globals.CurrentReportName followed by (1). For example, a
    ''' report name of X gives the sheet X (1).
    ''' </summary>
    Public Function GenerateMurphysTripCatchReport(ByVal ParentForm As HomePageForm, Filename As String, Filter As String, TripStartDate As Date) As Boolean

        Try

            Dim _builder As New System.Text.StringBuilder("")

            _builder.Append(ExcelXMLManager.GetExcelHeader())

            Dim _report As New ReportManager()

            Dim _writer As New ExcelXMLManager.ReportWriter(_builder)
            _builder.Append("<ss:Worksheet ss:Name=""" & Globals.CurrentReportName & " (1)" & """>")
            _report.ParentForm = ParentForm
            _report.WriteLodgeGuestReport("Lodge Guest Fish Sheets", Filter, _writer, True)
            _builder.Append("</ss:Worksheet>")
            _builder.Append("</ss:Workbook>" & vbNewLine)
            Dim _file As New System.IO.StreamWriter(Filename)
            _file.Write(_builder.ToString)
            _file.Flush()
            _file.Close()

            Return True
        Catch ex As Exception
            Call LogManager.LogException(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other writer-based reports, this one appends no ss:Worksheet tags, so all
    ''' worksheet markup in the workbook comes from what WriteMurphysGuestReport writes through
    ''' _writer. The file is written only after the whole workbook is built, and failures are logged
    ''' and return False.
    ''' </summary>
    Public Function GenerateMurphysGuestCatchReport(ByVal ParentForm As HomePageForm, Filename As String, Filter As String) As Boolean

        Try

            Dim _builder As New System.Text.StringBuilder("")

            _builder.Append(ExcelXMLManager.GetExcelHeader())

            Dim _report As New ReportManager()

            Dim _writer As New ExcelXMLManager.ReportWriter(_builder)
            _report.ParentForm = ParentForm
            _report.WriteMurphysGuestReport(Globals.CurrentReportName, Filter, _writer, True)
            _builder.Append("</ss:Workbook>" & vbNewLine)
            Dim _file As New System.IO.StreamWriter(Filename)
            _file.Write(_builder.ToString)
            _file.Flush()
            _file.Close()

            Return True
        Catch ex As Exception
            Call LogManager.LogException(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Streams a single-sheet table of shellfish effort locations to Filename: a title in row 1,
    ''' column headings in row 2 and one row per location from row 3. Each location is joined to its
    ''' effort record by lodge name, device and start time, with one broker lookup per row. Border
    ''' styles are chosen by cell position so that the table is outlined as a box.
    ''' </summary>
    Public Function GenerateShellfishEffort(ByVal Filename As String) As Boolean

        Dim _file As System.IO.StreamWriter = Nothing
        Try

            _file = New System.IO.StreamWriter(Filename)

            _file.WriteLine(ExcelXMLManager.GetExcelHeader())

            _file.WriteLine("<ss:Worksheet ss:Name=""Shell Fish Effort"">")

            ' ExpandedColumnCount has to be at least the highest ss:Index used in any row, which
            ' is 10 here.
            _file.WriteLine("<ss:Table ss:ExpandedColumnCount=""10"">")

            Dim _effortLocationBroker As New ShellfishEffortLocationBroker()
            Dim _locationList As List(Of ShellfishEffortLocation) = _effortLocationBroker.GetRecords()

            Dim _locationRecord As ShellfishEffortLocation = Nothing

            Dim _effortBroker As New ShellfishEffortBroker
            Dim _effortRecord As ShellfishEffort = Nothing

            _file.WriteLine("<ss:Row ss:Index=""1"">")
            ' The title spans columns 1 to 10 (MergeAcross 9) and has no style, so it gets default
            ' formatting.
            _file.WriteLine("<ss:Cell ss:Index=""1"" ss:MergeAcross=""9""><ss:Data ss:Type=""String"">Shell Fish Effort</ss:Data></ss:Cell>")
            _file.WriteLine("</ss:Row>")

            _file.WriteLine("<ss:Row ss:Index=""2"">")
            ' The first and last headings use the Left and Right variants so the heading row gets
            ' outer side borders, while the middle headings have only top and bottom borders.
            _file.WriteLine("<ss:Cell ss:Index=""1"" ss:StyleID=""ShellfishEffortHeaderLeft""><ss:Data ss:Type=""String""> Lodge Name </ss:Data></ss:Cell>")
            _file.WriteLine("<ss:Cell ss:Index=""2"" ss:StyleID=""ShellfishEffortHeader""><ss:Data ss:Type=""String""> Device </ss:Data></ss:Cell>")
            _file.WriteLine("<ss:Cell ss:Index=""3"" ss:StyleID=""ShellfishEffortHeader""><ss:Data ss:Type=""String""> Start Time </ss:Data></ss:Cell>")
            _file.WriteLine("<ss:Cell ss:Index=""4"" ss:StyleID=""ShellfishEffortHeader""><ss:Data ss:Type=""String""> End Time </ss:Data></ss:Cell>")
            _file.WriteLine("<ss:Cell ss:Index=""5"" ss:StyleID=""ShellfishEffortHeader""><ss:Data ss:Type=""String""> Percent Complete </ss:Data></ss:Cell>")
            _file.WriteLine("<ss:Cell ss:Index=""6"" ss:StyleID=""ShellfishEffortHeader""><ss:Data ss:Type=""String""> Time </ss:Data></ss:Cell>")
            _file.WriteLine("<ss:Cell ss:Index=""7"" ss:StyleID=""ShellfishEffortHeader""><ss:Data ss:Type=""String""> Species Name </ss:Data></ss:Cell>")
            _file.WriteLine("<ss:Cell ss:Index=""8"" ss:StyleID=""ShellfishEffortHeader""><ss:Data ss:Type=""String""> Kind </ss:Data></ss:Cell>")
            _file.WriteLine("<ss:Cell ss:Index=""9"" ss:StyleID=""ShellfishEffortHeader""><ss:Data ss:Type=""String""> Latitude </ss:Data></ss:Cell>")
            _file.WriteLine("<ss:Cell ss:Index=""10"" ss:StyleID=""ShellfishEffortHeaderRight""><ss:Data ss:Type=""String""> Longitude </ss:Data></ss:Cell>")
            _file.WriteLine("</ss:Row>")

            Dim i As Integer = 0
            Dim _style As String = ""

            ' Example: with three locations, data fills rows 3 to 5, and only row 5 takes the
            ' Bottom variants that close the box. With no locations, only the title and heading
            ' rows are written.
            For i = 0 To _locationList.Count - 1
                _locationRecord = _locationList(i)
                _effortRecord = _effortBroker.GetRecord(_locationRecord.LodgeName, _locationRecord.Device, _locationRecord.StartTime)
                _file.WriteLine("<ss:Row ss:Index=""" & i + 3 & """>")

                ' _style is reassigned before column 1, before column 2 and before column 10. The
                ' middle columns reuse the interior or Bottom variant chosen for column 2.
                If i = (_locationList.Count - 1) Then
                    _style = "ss:StyleID=""ShellfishEffortInfoLeftBottom"""
                Else
                    _style = "ss:StyleID=""ShellfishEffortInfoLeft"""
                End If

                ' The lodge name and device come from the effort record, while the remaining
                ' columns after the times come from the location record.
                _file.WriteLine("<ss:Cell ss:Index=""1"" " & _style & "><ss:Data ss:Type=""String"">" & System.Security.SecurityElement.Escape(_effortRecord.LodgeName) & "</ss:Data></ss:Cell>")

                If i = (_locationList.Count - 1) Then
                    _style = "ss:StyleID=""ShellfishEffortInfoBottom"""
                Else
                    _style = "ss:StyleID=""ShellfishEffortInfo"""
                End If

                _file.WriteLine("<ss:Cell ss:Index=""2"" " & _style & "><ss:Data ss:Type=""String"">" & System.Security.SecurityElement.Escape(_effortRecord.Device) & "</ss:Data></ss:Cell>")
                ' Start and end times are written as text in the current culture's short date and
                ' long time formats, so their look depends on the machine's regional settings.
                _file.WriteLine("<ss:Cell ss:Index=""3"" " & _style & "><ss:Data ss:Type=""String"">" & _effortRecord.StartTime.ToShortDateString() & " " & _effortRecord.StartTime.ToLongTimeString() & "</ss:Data></ss:Cell>")


                ' Comparing a Date with Nothing compares it with DateTime.MinValue, so an end time
                ' left at the default is shown as an empty cell.
                If _effortRecord.EndTime <> Nothing Then
                    _file.WriteLine("<ss:Cell ss:Index=""4"" " & _style & "><ss:Data ss:Type=""String"">" & _effortRecord.EndTime.ToShortDateString() & " " & _effortRecord.EndTime.ToLongTimeString() & "</ss:Data></ss:Cell>")
                Else
                    _file.WriteLine("<ss:Cell ss:Index=""4"" " & _style & "><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                End If

                ' Percent complete is written only when it is greater than NullInt. Otherwise the
                ' cell stays empty but keeps its border style.
                If _effortRecord.PercentComplete > NullInt Then
                    _file.WriteLine("<ss:Cell ss:Index=""5"" " & _style & "><ss:Data ss:Type=""String"">" & _effortRecord.PercentComplete & "</ss:Data></ss:Cell>")
                Else
                    _file.WriteLine("<ss:Cell ss:Index=""5"" " & _style & "><ss:Data ss:Type=""String""></ss:Data></ss:Cell>")
                End If

                ' Only the time of day is shown for the location's Time value.
                _file.WriteLine("<ss:Cell ss:Index=""6"" " & _style & "><ss:Data ss:Type=""String"">" & _locationRecord.Time.ToLongTimeString() & "</ss:Data></ss:Cell>")

                _file.WriteLine("<ss:Cell ss:Index=""7"" " & _style & "><ss:Data ss:Type=""String"">" & System.Security.SecurityElement.Escape(_locationRecord.SpeciesName) & "</ss:Data></ss:Cell>")
                _file.WriteLine("<ss:Cell ss:Index=""8"" " & _style & "><ss:Data ss:Type=""String"">" & _locationRecord.Kind & "</ss:Data></ss:Cell>")
                ' Latitude and longitude are written as String cells, so Excel keeps their text as
                ' written and does not treat it as numbers.
                _file.WriteLine("<ss:Cell ss:Index=""9"" " & _style & "><ss:Data ss:Type=""String"">" & _locationRecord.Latitude & "</ss:Data></ss:Cell>")

                If i = (_locationList.Count - 1) Then
                    _style = "ss:StyleID=""ShellfishEffortInfoRightBottom"""
                Else
                    _style = "ss:StyleID=""ShellfishEffortInfoRight"""
                End If

                _file.WriteLine("<ss:Cell ss:Index=""10"" " & _style & "><ss:Data ss:Type=""String"">" & _locationRecord.Longitude & "</ss:Data></ss:Cell>")

                _file.WriteLine("</ss:Row>")
            Next

            _file.WriteLine("</ss:Table>")
            _file.WriteLine("</ss:Worksheet>")

            _file.WriteLine("</ss:Workbook>")

            _file.Flush()
            _file.Close()
            Return True
        Catch ex As Exception
            Call LogManager.LogException(ex.Message)
            ' With no Finally block, the file has to be closed here. Rows written before the
            ' exception remain in it, without the closing tags.
            If _file IsNot Nothing Then _file.Close()
        End Try
        ' Reached only after the Catch block has run.
        Return False
    End Function

    ''' <summary>
    ''' Builds the ss:Styles block that GetExcelHeader places first inside ss:Workbook. Each ss:ID
    ''' is the name that ss:StyleID attributes refer to, so renaming one here means renaming every
    ''' reference written through StylesArray, GenerateBiosampleReport and GenerateShellfishEffort.
    ''' Styles with no child elements, such as tripInfo and ShellfishEffortInfo, give cells default
    ''' formatting while still being a defined ID.
    ''' </summary>
    Private Shared Function GetStyles() As String
        Dim _builder As New System.Text.StringBuilder("")
        With _builder

            .AppendLine("<ss:Styles>")

            ' No style here uses ss:Parent, so each bordered style carries its own full copy of
            ' the four thin black borders.
            .AppendLine("   <ss:Style ss:ID=""header"">")
            .AppendLine("       <ss:Alignment  ss:Horizontal=""Center"" />")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Top"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Right"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Left"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("       <ss:Interior ss:Color=""#E6E6FA"" ss:Pattern=""Solid"" />")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""info"">")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Top"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Right"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Left"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""totals"">")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Top"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Right"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Left"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("       <ss:Interior ss:Color=""#EEEEEE"" ss:Pattern=""Solid"" />")
            .AppendLine("   </ss:Style>")

            ' Matches the title cell built in FormatString: white bold 18-point text on blue,
            ' centred across its merged columns.
            .AppendLine("   <ss:Style ss:ID=""title_background"">")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Top"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Right"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Left"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("       <ss:Interior ss:Color=""#4682B4"" ss:Pattern=""Solid"" />")
            .AppendLine("       <ss:Font ss:Color=""#FFFFFF"" ss:Size=""18"" ss:Bold=""1"" />")
            .AppendLine("       <ss:Alignment ss:Horizontal=""Center"" />")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""dateTimeFormat"">")
            ' The backslashes escape the hyphens in the Excel number format, so a cell using this
            ' style displays as yyyy-mm-dd.
            .AppendLine("       <ss:NumberFormat ss:Format=""yyyy\-mm\-dd"" />")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""tripHeader"">")
            .AppendLine("       <ss:Interior ss:Color=""#C1D2EE"" ss:Pattern=""Solid"" />")
            .AppendLine("       <ss:Font ss:Bold=""1"" />")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""tripInfo"">")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""catchHeader"">")
            .AppendLine("       <ss:Interior ss:Color=""#D3D3D3"" ss:Pattern=""Solid"" />")
            .AppendLine("       <ss:Font ss:Bold=""1"" />")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""catchInfo"">")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""SpreadsheetHeader"">")
            .AppendLine("       <ss:Font ss:Bold=""1"" ss:Size=""16"" />")
            .AppendLine("       <ss:Alignment ss:Horizontal=""Center"" />")
            .AppendLine("   </ss:Style>")

            ' The zaldaren_ styles are reached through StylesArray when their names appear in a TD
            ' class attribute.
            .AppendLine("   <ss:Style ss:ID=""zaldaren_header"">")
            .AppendLine("       <ss:Interior ss:Color=""#8181E8"" ss:Pattern=""Solid"" />")
            .AppendLine("       <ss:Font ss:Underline=""Single"" />")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Top"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Right"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Left"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""zaldaren_data"">")
            .AppendLine("       <ss:Interior ss:Color=""#E6E6FA"" ss:Pattern=""Solid"" />")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Top"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Right"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Left"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""zaldaren_trip_date"">")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""zaldaren_trip_underline"">")
            .AppendLine("       <ss:Font ss:Underline=""Single"" />")
            .AppendLine("   </ss:Style>")

            ' BioSampleTitle, BioSampleHeader and BioSampleInfo style the title, the two heading
            ' rows and the data cells of GenerateBiosampleReport.
            .AppendLine("   <ss:Style ss:ID=""BioSampleTitle"">")
            .AppendLine("       <ss:Interior ss:Color=""#4682B4"" ss:Pattern=""Solid"" />")
            .AppendLine("       <ss:Alignment ss:Horizontal=""Center"" />")
            .AppendLine("       <ss:Font ss:Color=""#FFFFFF"" ss:Bold=""1"" ss:Size=""16"" />")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""BioSampleHeader"">")
            .AppendLine("       <ss:Interior ss:Color=""#E6E6F4"" ss:Pattern=""Solid"" />")
            .AppendLine("       <ss:Font ss:Bold=""1"" ss:Size=""16"" />")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Top"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Right"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Left"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""BioSampleInfo"">")
            .AppendLine("       <ss:Alignment ss:Horizontal=""Center"" />")
            .AppendLine("       <ss:Font ss:Size=""14"" />")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Top"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Right"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Left"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""CatchBoardTitle"">")
            .AppendLine("       <ss:Interior ss:Color=""#4169E1"" ss:Pattern=""Solid"" />")
            .AppendLine("       <ss:Font ss:Bold=""1"" />")
            .AppendLine("       <ss:Alignment ss:Horizontal=""Center"" />")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Top"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Right"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Left"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""CatchBoardHeader"">")
            .AppendLine("       <ss:Interior ss:Color=""#E6E6FA"" ss:Pattern=""Solid"" />")
            .AppendLine("       <ss:Font ss:Bold=""1"" />")
            .AppendLine("       <ss:Alignment ss:Horizontal=""Center"" />")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Top"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Right"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Left"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""CatchBoardInfo"">")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Top"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Right"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Left"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            ' The shellfish header and info styles come in Left, Right, Bottom and corner
            ' variants. GenerateShellfishEffort picks one per cell, so only the table's outer
            ' edges and the heading row's top and bottom get borders.
            .AppendLine("   <ss:Style ss:ID=""ShellfishEffortHeaderRight"">")
            .AppendLine("       <ss:Font ss:Bold=""1"" />")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Top"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Right"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""ShellfishEffortHeaderLeft"">")
            .AppendLine("       <ss:Font ss:Bold=""1"" />")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Top"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Left"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""ShellfishEffortHeader"">")
            .AppendLine("       <ss:Font ss:Bold=""1"" />")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Top"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            ' Interior data cells get no borders at all. Only edge and bottom-row cells use the
            ' bordered variants that follow.
            .AppendLine("   <ss:Style ss:ID=""ShellfishEffortInfo"">")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""ShellfishEffortInfoBottom"">")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""ShellfishEffortInfoLeftBottom"">")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Left"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""ShellfishEffortInfoRightBottom"">")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Bottom"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("           <ss:Border ss:Position=""Right"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""ShellfishEffortInfoLeft"">")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Left"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            .AppendLine("   <ss:Style ss:ID=""ShellfishEffortInfoRight"">")
            .AppendLine("       <ss:Borders>")
            .AppendLine("           <ss:Border ss:Position=""Right"" ss:Color=""#000000"" ss:LineStyle=""Continuous"" ss:Weight=""1"" />")
            .AppendLine("       </ss:Borders>")
            .AppendLine("   </ss:Style>")

            .AppendLine("</ss:Styles>")
            Return .ToString
        End With
    End Function

End Class
