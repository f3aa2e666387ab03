' Writes lodge guest fish sheets and builds generic HTML report tables from SQLite readers.
' WriteMurphysGuestReport reads one row per guest from TabletReportBroker and opens a second
' reader for that guest's catch rows. It streams one table per guest to the given TextWriter,
' either as HTML pages split by page breaks or, when ForExcel is set, as ss:Worksheet blocks.
' GetDayStr supplies the day labels. GenerateReport turns a ReportBroker query into one HTML table
' string and appends the rows from GenerateTotals when TotalColumns is given. Both paths drive the
' parent form's progress bar, and GenerateReport sizes its cell buffer from the Maximum that
' SetupProgressBar sets first.
Imports Microsoft.VisualBasic.ControlChars
Imports System.Data.SqlServerCe
Imports System.Data.SQLite
Imports System.IO
Imports Microsoft.Office.Interop
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Drawing.Text

Partial Public Class ReportManager


    ''' <summary>
    ''' Writes one fish sheet per guest row: header fields, one row per trip day, blank rows to pad
    ''' the sheet, and a row of per-species totals. It returns True on success and False after
    ''' logging any exception. SW is closed on both paths, so the caller cannot write to it
    ''' afterwards.
    ''' </summary>
    Public Function WriteMurphysGuestReport(ByVal ReportName As String, ByVal Filter As String, ByVal SW As TextWriter, ByVal ForExcel As Boolean) As Boolean

        ' Both readers are declared outside the Try so the Catch block can close whichever one is
        ' still open.
        Dim SQLDR As SQLiteDataReader = Nothing
        Dim SQLDRCatch As SQLiteDataReader = Nothing

        ' With 5 here, NumOfDays is 4 and the padding loop fills rows up to "Day Four".
        Const NumberOfDays As Integer = 5

        Try
            ' Only the HTML form gets a document head and body. In Excel mode the output is a
            ' series of worksheet blocks with no wrapper.
            If ForExcel = False Then
                SW.WriteLine("<HTML>")
                SW.WriteLine("<HEAD>")
                SW.WriteLine("<TITLE>BRAVETRA Rec ELog Report</TITLE>")
                SW.WriteLine("<LINK REL=""Stylesheet"" type=""text/css"" HREF=""Styles.css"">")
                SW.WriteLine("</HEAD>")
                SW.WriteLine("<BODY WIDTH=200%>")
            End If

            Dim TRB As TabletReportBroker = New TabletReportBroker
            SQLDR = TRB.GetPrivelixGuestReport(Filter)
            ' The bar only ends at Maximum if this count uses the same Filter and matches the rows
            ' GetPrivelixGuestReport returns.
            NumberOfRows = TRB.GetPrivelixGuestReportCount(Filter)

            ' The form stays disabled while the report runs. The Finally block re-enables it on
            ' both success and failure.
            m_ParentForm.Enabled = False
            m_ParentForm.ProgressBar.Visible = True
            m_ParentForm.ProgressBar.BringToFront()
            m_ParentForm.ProgressBar.Minimum = 0
            m_ParentForm.ProgressBar.Value = 0
            m_ParentForm.ProgressBar.Step = 1
            m_ParentForm.ProgressBar.Maximum = NumberOfRows

            Dim DayCount As Integer = 0
            Dim NumOfDays As Integer = NumberOfDays - 1
            Dim DayString As String = ""
            Dim TotalChinook As Integer = 0
            Dim TotalCoho As Integer = 0
            Dim TotalChum As Integer = 0
            Dim TotalSockeye As Integer = 0
            Dim TotalPink As Integer = 0
            Dim TotalHalibut As Integer = 0
            Dim TotalLingcod As Integer = 0
            Dim TotalRockfish As Integer = 0

            Dim ChinookKept As String = ""
            Dim CohoKept As String = ""
            Dim ChumKept As String = ""
            Dim SockeyeKept As String = ""
            Dim PinkKept As String = ""
            Dim HalibutKept As String = ""
            Dim LingcodKept As String = ""
            Dim RockfishKept As String = ""
            Dim GuideName As String = ""

            DayCount = 0
            Dim CatchDate As Date = Nothing
            Dim CurrentDate As Date = Nothing

            ' Each outer row is one guest (or one room when CatchBy is "By Room"). The progress
            ' bar moves by one per guest.
            While SQLDR.Read

                m_ParentForm.ProgressBar.Increment(1)
                ' The day counter, dates, kept strings and totals are all reset for each guest, so
                ' nothing carries over from one sheet to the next.
                DayCount = 0
                CatchDate = Nothing
                CurrentDate = Nothing
                ' Presets the label to "One" so a guest with no catch rows still gets a "Day One"
                ' row after the catch loop.
                DayString = GetDayStr(DayCount + 1)

                ChinookKept = ""
                CohoKept = ""
                ChumKept = ""
                SockeyeKept = ""
                PinkKept = ""
                HalibutKept = ""
                LingcodKept = ""
                RockfishKept = ""
                TotalChinook = 0
                TotalCoho = 0
                TotalChum = 0
                TotalSockeye = 0
                TotalPink = 0
                TotalHalibut = 0
                TotalLingcod = 0
                TotalRockfish = 0

                If ForExcel = True Then
                    Dim tmpWorksheetName As String = ""
                    ' "By Room" switches the worksheet name, the header labels and the catch query
                    ' to the room. Any other value uses the guest name and client_id.
                    If Globals.CatchBy = "By Room" Then
                        tmpWorksheetName = SQLDR("Room Number").ToString & " " & SQLDR("tag_number").ToString
                    Else
                        tmpWorksheetName = SQLDR("name").ToString & " " & SQLDR("tag_number").ToString
                    End If
                    SW.WriteLine("<ss:Worksheet ss:Name=""" & tmpWorksheetName & """>")
                End If

                SW.WriteLine("<TABLE BORDER=0 CELLPADDING=0 CELLSPACING=0 WIDTH=100%>")
                SW.WriteLine("<TR>")
                ' In Excel mode the title cell spans 11 columns: two for the day label, eight
                ' species, and the guide name. In HTML mode it spans the full width, and its table
                ' is closed before the details table opens.
                SW.WriteLine(IIf(ForExcel = True, "<TD class='border title_background title_font' COLSPAN=11>", "<TD class='border title_background title_font' width=100%>"))
                SW.Write("Lodge Guest Fish Sheets")
                ''' Need to put trip name if selected
                If m_ParentForm.BoardTripNameComboBox.SelectedIndex > 0 And m_ParentForm.BoardTripNameComboBox.Text <> "" Then
                    ' Chr(150) is written as the non-breaking hyphen entity &#8209;.
                    SW.Write("&nbsp;-&nbsp;" & m_ParentForm.BoardTripNameComboBox.Text.Replace(Chr(150), "&#8209;"))
                End If
                SW.WriteLine("</TD>")
                SW.WriteLine("</TR>")
                If ForExcel = False Then
                    SW.WriteLine("</TABLE>")
                    SW.WriteLine("<BR /><TABLE CELLPADDING=0 CELLSPACING=0 WIDTH=100% BORDER=0>")
                End If
                SW.WriteLine("<TR>")
                SW.WriteLine("<TD COLSPAN=4>&nbsp;&nbsp;&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_trip_date header'>&nbsp;Start&nbsp;Date&nbsp;</TD>")
                ' Padding with ";" and then turning every ";" into &nbsp; stretches the underlined
                ' field to a fixed width. A ";" inside the value itself also becomes a space.
                SW.WriteLine("<TD CLASS='zaldaren_trip_underline textunderline' VALIGN=BOTTOM COLSPAN=5>&nbsp;" & CType(SQLDR("start_date"), Date).ToLongDateString.PadRight(30, ";").Replace(";", "&nbsp;") & "&nbsp;</TD>")
                SW.WriteLine("</TR>")
                ' CurrentDate starts at the trip start date. The catch loop measures gaps from it
                ' to decide how many blank day rows to insert.
                CurrentDate = CType(SQLDR("start_date"), Date)

                SW.WriteLine("<TR>")
                If Globals.CatchBy = "By Room" Then
                    SW.WriteLine("<TD CLASS='zaldaren_trip_date header'>&nbsp;Room&nbsp;Number&nbsp;</TD>")
                    SW.WriteLine("<TD CLASS='zaldaren_trip_underline textunderline' COLSPAN=9>&nbsp;" & SQLDR("Room Number").ToString.PadRight(50, ";").Replace(";", "&nbsp;") & "&nbsp;</TD>")
                Else
                    SW.WriteLine("<TD CLASS='zaldaren_trip_date header'>&nbsp;Name&nbsp;</TD>")
                    SW.WriteLine("<TD CLASS='zaldaren_trip_underline textunderline' COLSPAN=9>&nbsp;" & SQLDR("name").ToString.PadRight(50, ";").Replace(";", "&nbsp;") & "&nbsp;</TD>")
                End If
                SW.WriteLine("</TR>")
                SW.WriteLine("<TR>")
                SW.WriteLine("<TD CLASS='zaldaren_trip_date header'>&nbsp;Licence&nbsp;#&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_trip_underline textunderline' COLSPAN=9>&nbsp;" & SQLDR("license_number").ToString.PadRight(35, ";").Replace(";", "&nbsp;") & "&nbsp;</TD>")
                SW.WriteLine("</TR>")
                SW.WriteLine("<TR>")
                If Globals.CatchBy = "By Room" Then
                    SW.WriteLine("<TD CLASS='zaldaren_trip_date header'>&nbsp;Occupants&nbsp;</TD>")
                Else
                    SW.WriteLine("<TD CLASS='zaldaren_trip_date header'>&nbsp;ID&nbsp;Tag&nbsp;#&nbsp;</TD>")
                End If
                SW.WriteLine("<TD CLASS='zaldaren_trip_underline textunderline' COLSPAN=9>&nbsp;" & SQLDR("tag_number").ToString.PadRight(20, ";").Replace(";", "&nbsp;") & "&nbsp;</TD>")
                SW.WriteLine("</TR>")
                SW.WriteLine("<TR>")
                ' Spacer row between the guest details and the catch grid.
                SW.WriteLine("<TD WIDTH=1px>&nbsp;&nbsp;&nbsp;</TD>")
                SW.WriteLine("<TD>&nbsp;&nbsp;&nbsp;</TD>")
                SW.WriteLine("<TD>&nbsp;&nbsp;&nbsp;</TD>")
                SW.WriteLine("<TD COLSPAN=7>&nbsp;&nbsp;&nbsp;</TD>")
                SW.WriteLine("</TR>")


                SW.WriteLine("<TR>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background bordertop borderright borderleft borderbottom' COLSPAN=2>" & IIf(ForExcel = True, "", "&nbsp;&nbsp;&nbsp;") & "</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background bordertop borderright borderbottom header textunderline'>&nbsp;Chinook&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background bordertop borderright borderbottom header textunderline'>&nbsp;Coho&nbsp;(H)&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background bordertop borderright borderbottom header textunderline'>&nbsp;Chum&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background bordertop borderright borderbottom header textunderline'>&nbsp;Sockeye&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background bordertop borderright borderbottom header textunderline'>&nbsp;Pink&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background bordertop borderright borderbottom header textunderline'>&nbsp;Halibut&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background bordertop borderright borderbottom header textunderline'>&nbsp;Lingcod&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background bordertop borderright borderbottom header textunderline'>&nbsp;Rockfish&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background bordertop borderright borderbottom header textunderline'>&nbsp;Guide&nbsp;Name&nbsp;</TD>")
                SW.WriteLine("</TR>")


                ' Catch rows are grouped into days only by comparing each row's trip_date with the
                ' previous one. The day rows therefore come out right only when this reader
                ' returns rows sorted by trip_date ascending.
                If Globals.CatchBy = "By Room" Then
                    SQLDRCatch = TRB.GetPrivelixGuestRoomReportCatch(SQLDR("Room Number").ToString, SQLDR("trip_name").ToString, CType(SQLDR("start_date"), Date))
                Else
                    SQLDRCatch = TRB.GetPrivelixGuestReportCatch(CInt(SQLDR("client_id")), SQLDR("trip_name").ToString, CType(SQLDR("start_date"), Date))
                End If

                ' The guide name is read once per guest and repeated on every filled day row.
                ' Blank gap and padding rows leave it empty.
                GuideName = SQLDR("guide_name").ToString

                While SQLDRCatch.Read

                    ' A change of trip_date means the previous day is complete, so its row is
                    ' written and CatchDate advances. On the first catch row CatchDate is still
                    ' Nothing (Date.MinValue), so nothing is written yet. Both sides of And are
                    ' evaluated, and this compares whole Date values, time included.
                    If CatchDate <> CType(SQLDRCatch("trip_date"), Date) And CatchDate <> Nothing Then
                        SW.WriteLine("<TR>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright borderleft' COLSPAN=2>&nbsp;Day&nbsp;" & DayString & "&nbsp;&nbsp;&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & ChinookKept & "&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & CohoKept & "&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & ChumKept & "&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & SockeyeKept & "&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & PinkKept & "&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & HalibutKept & "&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & LingcodKept & "&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & RockfishKept & "&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & GuideName & "&nbsp;</TD>")
                        SW.WriteLine("</TR>")
                        DayCount = DayCount + 1
                        ' CurrentDate is moved one day past the day just written, so the gap loop
                        ' below counts only the days with no catch.
                        CurrentDate = DateAdd(DateInterval.Day, 1, CurrentDate.Date)
                    End If

                    ' Writes an empty row for each calendar day between the last written day and
                    ' this catch date. Example: start Monday, catches on Monday and Wednesday.
                    ' When the Wednesday row arrives, the Monday row is written and CurrentDate
                    ' becomes Tuesday. This loop then writes a blank "Day Two" row and stops at
                    ' Wednesday.
                    While CurrentDate.Date < CType(SQLDRCatch("trip_date"), Date).Date
                        DayString = GetDayStr(DayCount + 1)
                        SW.WriteLine("<TR>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright borderleft' COLSPAN=2>&nbsp;Day&nbsp;" & DayString & "&nbsp;&nbsp;&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                        SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                        SW.WriteLine("</TR>")
                        DayCount = DayCount + 1
                        CurrentDate = DateAdd(DateInterval.Day, 1, CurrentDate.Date)
                    End While

                    ' A new date clears the shown counts before this day's species are filled in.
                    ' This includes the first catch row, because Nothing differs from any real
                    ' date.
                    If CatchDate <> CType(SQLDRCatch("trip_date"), Date) Then
                        ChinookKept = ""
                        CohoKept = ""
                        ChumKept = ""
                        SockeyeKept = ""
                        PinkKept = ""
                        HalibutKept = ""
                        LingcodKept = ""
                        RockfishKept = ""
                    End If


                    ' Only these eight species names are shown and totaled. Any other name matches
                    ' no case and is skipped. A second row for the same species on the same day
                    ' replaces the shown count but still adds to the total. A total_kept value
                    ' that CInt cannot convert raises an exception, and the whole report then
                    ' returns False.
                    Select Case SQLDRCatch("species_name").ToString
                        Case "Chinook"
                            ChinookKept = SQLDRCatch("total_kept").ToString & " pcs"
                            TotalChinook = TotalChinook + CInt(SQLDRCatch("total_kept"))
                        Case "Coho"
                            CohoKept = SQLDRCatch("total_kept").ToString & " pcs"
                            TotalCoho = TotalCoho + CInt(SQLDRCatch("total_kept"))
                        Case "Chum"
                            ChumKept = SQLDRCatch("total_kept").ToString & " pcs"
                            TotalChum = TotalChum + CInt(SQLDRCatch("total_kept"))
                        Case "Sockeye"
                            SockeyeKept = SQLDRCatch("total_kept").ToString & " pcs"
                            TotalSockeye = TotalSockeye + CInt(SQLDRCatch("total_kept"))
                        Case "Pink"
                            PinkKept = SQLDRCatch("total_kept").ToString & " pcs"
                            TotalPink = TotalPink + CInt(SQLDRCatch("total_kept"))
                        Case "Halibut"
                            HalibutKept = SQLDRCatch("total_kept").ToString & " pcs"
                            TotalHalibut = TotalHalibut + CInt(SQLDRCatch("total_kept"))
                        Case "Lingcod"
                            LingcodKept = SQLDRCatch("total_kept").ToString & " pcs"
                            TotalLingcod = TotalLingcod + CInt(SQLDRCatch("total_kept"))
                        Case "Rockfish"
                            RockfishKept = SQLDRCatch("total_kept").ToString & " pcs"
                            TotalRockfish = TotalRockfish + CInt(SQLDRCatch("total_kept"))
                    End Select

                    ' Keeps the label in step with the day currently being filled. In the Monday
                    ' and Wednesday example, DayCount is 2 after the gap row, so Wednesday is
                    ' labelled "Three".
                    DayString = GetDayStr(DayCount + 1)

                    CatchDate = CType(SQLDRCatch("trip_date"), Date)
                End While

                ' Writes the last open day after the catch rows run out. This row is always
                ' written, so a guest with no catch still gets an empty "Day One" row.
                SW.WriteLine("<TR>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright borderleft' COLSPAN=2>&nbsp;Day&nbsp;" & DayString & "&nbsp;&nbsp;&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & ChinookKept & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & CohoKept & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & ChumKept & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & SockeyeKept & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & PinkKept & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & HalibutKept & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & LingcodKept & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & RockfishKept & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & GuideName & "&nbsp;</TD>")
                SW.WriteLine("</TR>")
                DayCount = DayCount + 1

                ' Pads the sheet with blank day rows. In the example, DayCount is 3 after the
                ' final row, so the loop runs only for I = 3 and adds "Day Four". When DayCount is
                ' already 4 or more, the loop does not run.
                For I = DayCount To NumOfDays - 1
                    DayString = GetDayStr(I + 1)
                    SW.WriteLine("<TR>")
                    SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright borderleft' COLSPAN=2>&nbsp;Day&nbsp;" & DayString & "&nbsp;&nbsp;&nbsp;</TD>")
                    SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                    SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                    SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                    SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                    SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                    SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                    SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                    SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                    SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                    SW.WriteLine("</TR>")
                Next

                ' The totals row sums every kept count read for this guest. It is marked with
                ' sType='Number' so the values can be read as numbers. The guide column stays
                ' blank.
                SW.WriteLine("<TR>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background borderbottom borderright borderleft' COLSPAN=2>&nbsp;Total&nbsp;&nbsp;&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background borderbottom borderright' sType='Number'>" & TotalChinook & "</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background borderbottom borderright' sType='Number'>" & TotalCoho & "</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background borderbottom borderright' sType='Number'>" & TotalChum & "</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background borderbottom borderright' sType='Number'>" & TotalSockeye & "</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background borderbottom borderright' sType='Number'>" & TotalPink & "</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background borderbottom borderright' sType='Number'>" & TotalHalibut & "</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background borderbottom borderright' sType='Number'>" & TotalLingcod & "</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background borderbottom borderright' sType='Number'>" & TotalRockfish & "</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_header label_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                SW.WriteLine("</TR>")
                SW.WriteLine("</TABLE>")
                ' HTML output forces each guest onto a new printed page. Excel output closes the
                ' worksheet opened for this guest.
                If ForExcel = False Then
                    SW.WriteLine("<BR />")
                    SW.WriteLine("<p style='page-break-before: ""always""'>")
                Else
                    SW.WriteLine("</ss:Worksheet>")
                End If
                ' The catch reader is closed before the next guest's query replaces it in
                ' SQLDRCatch.
                SQLDRCatch.Close()
            End While
            SQLDR.Close()
            If ForExcel = False Then
                SW.WriteLine("</BODY>")
                SW.WriteLine("</HTML>")
            End If
            ' Flushes before closing so all buffered output reaches the underlying stream.
            SW.Flush()
            SW.Close()
        Catch ex As System.Exception
            LogManager.LogException(ex.Message)
            If (SQLDR IsNot Nothing AndAlso SQLDR.IsClosed = False) Then
                SQLDR.Close()
            End If
            If (SQLDRCatch IsNot Nothing AndAlso SQLDRCatch.IsClosed = False) Then
                SQLDRCatch.Close()
            End If
            SW.Close()
            Return False
        Finally
            ' Resets the progress bar's Maximum to 100 so the value set from NumberOfRows does not
            ' carry into the next use of the bar.
            m_ParentForm.Enabled = True
            m_ParentForm.ProgressBar.Visible = False
            m_ParentForm.ProgressBar.Maximum = 100
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Returns "One" to "Ten" for 1 to 10. Any other value is returned as its digits through
    ''' implicit conversion, so 11 gives "11" and 0 gives "0".
    ''' </summary>
    Public Shared Function GetDayStr(ByVal Day As Integer) As String

        Select Case Day
            Case 1
                Return "One"
            Case 2
                Return "Two"
            Case 3
                Return "Three"
            Case 4
                Return "Four"
            Case 5
                Return "Five"
            Case 6
                Return "Six"
            Case 7
                Return "Seven"
            Case 8
                Return "Eight"
            Case 9
                Return "Nine"
            Case 10
                Return "Ten"
            Case Else
                Return Day

        End Select

    End Function

    ''' <summary>
    ''' Builds the whole report as one HTML table string: a title row spanning all columns, a blank
    ''' row, the headers, one row per record, and an optional totals block. On any exception it logs
    ''' the error, closes the reader, finalizes the progress bar and returns only the HTML built so
    ''' far.
    ''' </summary>
    Public Overridable Function GenerateReport(ByVal ReportSettings As ReportSettings, ByVal OrderBy As String, ByVal Filter As String, ByVal TotalColumns As String, ByVal MainForm As HomePageForm) As String

        ' Keeps the settings in the m_ReportSettings field for the rest of the class.
        m_ReportSettings = ReportSettings

        Dim HtmlString As String = ""
        Dim SQLDR As SQLiteDataReader = Nothing

        Try

            ' This must run before the buffer is sized, because the ReDim below uses the
            ' ProgressBar.Maximum it leaves behind.
            SetupProgressBar(ReportSettings.SelectCommand, MainForm, Filter)

            ' The command text is saved here and put back at the end of the success path, so
            ' ReportSettings.SelectCommand keeps its text after this call.
            Dim SaveCommandText As String = ReportSettings.SelectCommand.CommandText

            Try
                Dim RB As ReportBroker = New ReportBroker
                SQLDR = RB.GetReport(ReportSettings.SelectCommand, OrderBy, Filter)
            Catch ex As SQLiteException
                LogManager.LogException(ex.Message)
                Throw ex
            End Try

            HtmlString = "<TABLE CELLSPACING=0 CELLPADDING=0>"
            HtmlString = HtmlString & "<TR>"
            ' The title and spacer cells span FieldCount columns so they cover every data column.
            HtmlString = HtmlString & "<TD COLSPAN=" & SQLDR.FieldCount & " CLASS='title_font title_background borderright borderleft bordertop borderbottom'>"
            HtmlString = HtmlString & ReportSettings.ReportTitle
            HtmlString = HtmlString & "</TD>"
            HtmlString = HtmlString & "</TR>"
            HtmlString = HtmlString & "<TR>"
            HtmlString = HtmlString & "<TD COLSPAN=" & SQLDR.FieldCount & ">" & "&nbsp;&nbsp;&nbsp;" & "</TD>"
            HtmlString = HtmlString & "</TR>"
            HtmlString = HtmlString & GetHeaders(SQLDR, ReportSettings.FormattedColumnNames, ReportSettings.HeaderNoBreak)

            ' Each record takes FieldCount cells plus its TR and /TR tags. These go into an array
            ' that is joined once at the end instead of being added to one long string. Example:
            ' Maximum 10 and 3 fields gives ReDim Array(50), which is 51 slots because the VB
            ' bound is inclusive.
            Dim Array() As String

            ' One extra slot holds the totals HTML as a single element. If the reader returns more
            ' rows than Maximum, the array index runs out of range and the method falls into the
            ' Catch block.
            If TotalColumns <> "" Then
                ReDim Array(MainForm.ProgressBar.Maximum * (2 + SQLDR.FieldCount) + 1)
            Else
                ReDim Array(MainForm.ProgressBar.Maximum * (2 + SQLDR.FieldCount))
            End If

            Dim Count As Integer = 0

            While SQLDR.Read

                ' ProgressBar.Value cannot go above Maximum, so this also depends on the row count
                ' not exceeding what SetupProgressBar set.
                MainForm.ProgressBar.Value = MainForm.ProgressBar.Value + 1

                Array(Count) = "<TR>"
                Count = Count + 1

                ' Every cell but the last gets left and bottom borders. The last one also gets a
                ' right border, which closes the row's outline.
                For I = 0 To SQLDR.FieldCount - 2
                    Array(Count) = "<TD CLASS='data borderleft borderbottom'>" & GetData(SQLDR(I).ToString) & "</TD>"
                    Count = Count + 1
                Next

                Array(Count) = "<TD CLASS='data borderleft borderbottom borderright'>" & GetData(SQLDR(SQLDR.FieldCount - 1)) & "</TD>"
                Count = Count + 1
                Array(Count) = "</TR>"
                Count = Count + 1
            End While

            SQLDR.Close()

            ' Totals are fetched only after the main reader is closed, and they go into the next
            ' free slot.
            If TotalColumns <> "" Then
                Array(Count) = GenerateTotals(ReportSettings, OrderBy, Filter, TotalColumns)
                Count = Count + 1
            End If
            ' Slots left unused are Nothing, which Join treats as empty strings. They add only
            ' extra spaces to the output.
            HtmlString = HtmlString & Microsoft.VisualBasic.Join(Array, " ") & "</TABLE>"
            ReportSettings.SelectCommand.CommandText = SaveCommandText

        Catch ex As Exception
            ' FinalizeProgressBar is called here only on failure. The success path leaves the bar
            ' for the caller to reset.
            LogManager.LogException(ex.Message)
            If SQLDR IsNot Nothing AndAlso SQLDR.IsClosed = False Then
                SQLDR.Close()
            End If
            FinalizeProgressBar(MainForm)
        Finally

        End Try

        Return HtmlString

    End Function

    ''' <summary>
    ''' Builds the totals rows from a separate ReportBroker query over the same command, order and
    ''' filter. The rows use the "total" class with the same border pattern as the data rows. Any
    ''' error is logged and yields the rows built so far, possibly an empty string.
    ''' </summary>
    Protected Overridable Function GenerateTotals(ByVal ReportSettings As ReportSettings, ByVal OrderBy As String, ByVal Filter As String, ByVal TotalColumns As String) As String

        Dim HtmlString As String = ""
        ' Saved before the broker call so the Finally block can put the command text back whether
        ' or not the query succeeds.
        Dim SaveCommand As String = ReportSettings.SelectCommand.CommandText
        Dim SQLDR As SQLiteDataReader = Nothing

        Try

            Try
                Dim RB As ReportBroker = New ReportBroker
                SQLDR = RB.GetTotals(ReportSettings.SelectCommand, OrderBy, Filter, TotalColumns)
            Catch ex As SQLiteException
                LogManager.LogException(ex.Message)
                Throw ex

            End Try

            ' Normally there is a single totals row, but every row the query returns is rendered.
            While SQLDR.Read

                HtmlString = HtmlString & "<TR>"

                For I = 0 To SQLDR.FieldCount - 2
                    HtmlString = HtmlString & "<TD CLASS='total borderleft borderbottom'>" & GetData(SQLDR(I).ToString) & "</TD>"
                Next

                HtmlString = HtmlString & "<TD CLASS='total borderleft borderright borderbottom'>" & GetData(SQLDR(SQLDR.FieldCount - 1)) & "</TD>"
                HtmlString = HtmlString & "</TR>"
            End While

            SQLDR.Close()

        Catch ex As Exception
            LogManager.LogException(ex.Message)

        Finally
            ' Restores the command text on every path, so GenerateReport's later restore and any
            ' later report start from the same text.
            ReportSettings.SelectCommand.CommandText = SaveCommand
        End Try

        Return HtmlString

    End Function


End Class
