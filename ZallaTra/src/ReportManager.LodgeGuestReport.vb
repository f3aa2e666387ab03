' Builds the lodge guest creel report as HTML table markup written to a TextWriter, either as a
' full HTML page or, in Excel mode, as rows split across worksheet tags. WriteLodgeGuestReport
' picks one of three TabletReportBroker queries from the CatchBy setting, reads one fish per row,
' puts its measurement in that species' column, and keeps per-species totals for a closing row.
' While reading, it disables the parent form and advances its progress bar, and its Finally block
' restores both. The method closes the writer on success and on failure, so the caller cannot
' write to it afterwards.
Imports System.Data.SQLite
Imports ZallaTra.Helper
Imports System
Imports System.Data.SqlServerCe
Imports System.IO
Imports ZallaTra.Enums
Imports ZallaTra.DataBaseSchema
Imports ZallaTra.SqlServerCeConfig
Imports System.Data.OleDb
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports System.ServiceModel

Partial Public Class ReportManager
#Region "Lodge Guest Creel Report (Tablet)"

    ''' <summary>
    ''' Returns True only after the whole report has been written; any exception is logged and the
    ''' result stays at the Boolean default, False. A Filter of "NOFILTER" or "" leaves the trip
    ''' start date cell blank.
    ''' </summary>
    Public Function WriteLodgeGuestReport(ByVal ReportName As String, ByVal Filter As String, ByVal SW As TextWriter, ByVal ForExcel As Boolean) As Boolean
        ' Set to Nothing first so the Catch block can test it; if a broker call throws before
        ' assignment, the reader close is skipped.
        Dim FinalDataReader As System.Data.SQLite.SQLiteDataReader = Nothing
        ' Per-species totals start at 0 on each call because they are locals. A row with a length
        ' or weight unit counts as one fish, and any other weigh_type adds the weight value as a
        ' piece count.
        Dim ChinookTotal As Integer
        Dim CohoTotal As Integer
        Dim ChumTotal As Integer
        Dim HalibutTotal As Integer
        Dim LingTotal As Integer
        Dim RockTotal As Integer
        Dim OtherTotal As Integer
        Dim SockeyeTotal As Integer
        Dim PinkTotal As Integer
        ' Used only as the counter of the padding loop after the data rows.
        Dim k As Integer
        Try
            ' The page head and body tags are written only for HTML output; in Excel mode only
            ' rows and table tags go to SW.
            If Not ForExcel Then
                SW.WriteLine("<HTML>")
                SW.WriteLine("<HEAD>")
                SW.WriteLine("<TITLE>BRAVETRA Rec ELog Report</TITLE>")
                SW.WriteLine("<LINK REL=""Stylesheet"" type=""text/css"" HREF=""Styles.css"">")
                SW.WriteLine("</HEAD>")
                SW.WriteLine("<BODY WIDHT=200%>")
            End If

            SW.WriteLine("<TABLE BORDER=0 CELLPADDING=0 CELLSPACING=0 WIDTH=100%>")


            SW.WriteLine("<TR>")
            ' In Excel mode the title cell spans 11 columns, the same as each data row: id, the
            ' grouping column and nine species.
            SW.WriteLine("<TD class='border title_background title_font' width=100%" & IIf(ForExcel, " COLSPAN=11", "") & ">")
            SW.Write(ReportName)
            ' The trip name is appended only when a real entry is selected, not the first item
            ' (index 0). Each Chr(150) character in it is replaced by the non-breaking hyphen
            ' entity.
            If m_ParentForm.BoardTripNameComboBox.SelectedIndex > 0 And m_ParentForm.BoardTripNameComboBox.Text <> "" Then
                SW.Write("&nbsp;-&nbsp;" & m_ParentForm.BoardTripNameComboBox.Text.Replace(Chr(150), "&#8209;"))
            End If
            SW.WriteLine("</TD>")
            SW.WriteLine("</TR>")
            ' In HTML mode the title gets its own table and the data goes into a second table
            ' opened below; in Excel mode the title row and data share one table.
            If Not ForExcel Then
                SW.WriteLine("</TABLE>")
            End If

            Dim TRBroker As TabletReportBroker = New TabletReportBroker()
            ' CatchBy selects a data query and its matching count query; any value other than "By
            ' Client" or "By Room" falls through to the guide query. The same test later decides
            ' which column fills the second cell, so the two must stay in step.
            If CatchBy = "By Client" Then
                FinalDataReader = TRBroker.GetLodgeGuestFishReport(Filter)
                ' NumberOfRows only sets the progress bar's Maximum; the read loop stops when the
                ' reader is exhausted, not at this count.
                NumberOfRows = TRBroker.GetLodgeGuestFishReportCount(Filter)
            ElseIf CatchBy = "By Room" Then
                FinalDataReader = TRBroker.GetLodgeGuestFishReportByRoom(Filter)
                NumberOfRows = TRBroker.GetLodgeGuestFishReportByRoomCount(Filter)
            Else
                FinalDataReader = TRBroker.GetLodgeGuestFishReportByGuide(Filter)
                NumberOfRows = TRBroker.GetLodgeGuestFishReportByGuideCount(Filter)
            End If

            ' The form stays disabled while the report is written; the Finally block re-enables it
            ' even after an error.
            m_ParentForm.Enabled = False
            m_ParentForm.ProgressBar.Visible = True
            m_ParentForm.ProgressBar.BringToFront()
            m_ParentForm.ProgressBar.Minimum = 0
            m_ParentForm.ProgressBar.Value = 0
            m_ParentForm.ProgressBar.Step = 1
            m_ParentForm.ProgressBar.Maximum = NumberOfRows

            If Not ForExcel Then
                SW.WriteLine("<BR /><TABLE CELLPADDING=0 CELLSPACING=0 WIDTH=100%>")
            End If
            SW.WriteLine("<TR>")
            SW.WriteLine("<TD COLSPAN=5>&nbsp;&nbsp;&nbsp;</TD>")
            ' With no filter, the trip start date label is written without a date.
            If Filter = "NOFILTER" Or Filter = "" Then
                SW.WriteLine("<TD CLASS='zaldaren_trip_date header' COLSPAN=6>&nbsp;Trip&nbsp;Start&nbsp;Date:&nbsp;&nbsp;&nbsp;</TD>")
            Else
                ' AdultClientID starts as NullInt. A tag-number selection is checked second, so it
                ' overrides a client-name selection when both are set.
                Dim AdultClientID As Integer = NullInt
                If m_ParentForm.ZaldarenClientNameComboBox.SelectedIndex > 0 Then
                    AdultClientID = CType(m_ParentForm.ZaldarenClientNameComboBox.SelectedItem, Client).ClientID
                End If
                If m_ParentForm.ZaldarenTagNumberCombobox.SelectedIndex > 0 Then
                    AdultClientID = CType(m_ParentForm.ZaldarenTagNumberCombobox.SelectedItem, Client).ClientID
                End If
                Dim CliBroker As ClientBroker = New ClientBroker
                Dim TripStartDate As Date = CliBroker.GetTripStartDate(m_ParentForm.ZaldarenTripNameCombobox.Text, AdultClientID)

                ' Comparing a Date to Nothing tests for the default Date value; in that case the
                ' label is written without a date, as in the unfiltered branch.
                If TripStartDate = Nothing Then
                    SW.WriteLine("<TD CLASS='zaldaren_trip_date header' COLSPAN=6>&nbsp;Trip&nbsp;Start&nbsp;Date:&nbsp;&nbsp;&nbsp;</TD>")
                Else
                    SW.WriteLine("<TD CLASS='zaldaren_trip_date header' COLSPAN=6>&nbsp;Trip&nbsp;Start&nbsp;Date:&nbsp;" & TripStartDate.ToLongDateString() & "&nbsp;</TD>")
                End If
            End If

            SW.WriteLine("</TR>")

            ' Column headers are written here once, and again at the top of each new Excel sheet.
            GetLodgeGuestReportHeaders(SW)

            Dim RowCount As Integer = 0
            ' In Excel mode this is the number of rows per sheet. It is also the minimum body
            ' height: shorter reports are padded with blank rows up to this count.
            Dim NumberOfRowsPerPage As Integer = 15

            Dim weigh_type As String = ""

            While FinalDataReader.Read()
                m_ParentForm.ProgressBar.Increment(1)

                Dim Chinook As String = ""
                Dim Coho As String = ""
                Dim Chum As String = ""
                Dim Sockeye As String = ""
                Dim Pink As String = ""
                Dim Halibut As String = ""
                Dim LingCod As String = ""
                Dim Rock As String = ""
                Dim Other As String = ""

                ' weigh_type chooses both the unit suffix and how the row counts in the totals.
                ' For example, a Chinook row with "Pounds" and weight 12 shows "12&nbsp;lbs" and
                ' adds 1 to ChinookTotal. The same row with another weigh_type and weight 3 shows
                ' "3&nbsp;pcs" and adds 3.
                weigh_type = FinalDataReader("weigh_type").ToString()
                ' Only the matched species' string is filled; the other eight stay empty, so each
                ' row shows one value in one species column. Any species name outside the eight
                ' listed goes to Other.
                Select Case FinalDataReader("species_name").ToString()
                    Case "Chinook"
                        If weigh_type = "Inches" Then
                            Chinook = FinalDataReader("weight").ToString() & "&nbsp;in"
                            ChinookTotal += 1
                        ElseIf weigh_type = "Pounds" Then
                            Chinook = FinalDataReader("weight").ToString() & "&nbsp;lbs"
                            ChinookTotal += 1
                        Else
                            Chinook = FinalDataReader("weight").ToString() & "&nbsp;pcs"
                            ' A DBNull weight gives "" from ToString, so the cell shows only
                            ' "&nbsp;pcs" and the total is unchanged. CInt rounds a fractional
                            ' value to the nearest integer before adding.
                            If FinalDataReader("weight") IsNot DBNull.Value Then
                                ChinookTotal += CInt(FinalDataReader("weight"))
                            End If
                        End If
                    Case "Coho"
                        If weigh_type = "Inches" Then
                            Coho = FinalDataReader("weight").ToString() & "&nbsp;in"
                            CohoTotal += 1
                        ElseIf weigh_type = "Pounds" Then
                            Coho = FinalDataReader("weight").ToString() & "&nbsp;lbs"
                            CohoTotal += 1
                        Else
                            Coho = FinalDataReader("weight").ToString() & "&nbsp;pcs"
                            If FinalDataReader("weight") IsNot DBNull.Value Then
                                CohoTotal += CInt(FinalDataReader("weight"))
                            End If
                        End If
                    Case "Chum"
                        If weigh_type = "Inches" Then
                            Chum = FinalDataReader("weight").ToString() & "&nbsp;in"
                            ChumTotal += 1
                        ElseIf weigh_type = "Pounds" Then
                            Chum = FinalDataReader("weight").ToString() & "&nbsp;lbs"
                            ChumTotal += 1
                        Else
                            Chum = FinalDataReader("weight").ToString() & "&nbsp;pcs"
                            If FinalDataReader("weight") IsNot DBNull.Value Then
                                ChumTotal += CInt(FinalDataReader("weight"))
                            End If
                        End If
                    Case "Sockeye"
                        If weigh_type = "Inches" Then
                            Sockeye = FinalDataReader("weight").ToString() & "&nbsp;in"
                            SockeyeTotal += 1
                        ElseIf weigh_type = "Pounds" Then
                            Sockeye = FinalDataReader("weight").ToString() & "&nbsp;lbs"
                            SockeyeTotal += 1
                        Else
                            Sockeye = FinalDataReader("weight").ToString() & "&nbsp;pcs"
                            If FinalDataReader("weight") IsNot DBNull.Value Then
                                SockeyeTotal += CInt(FinalDataReader("weight"))
                            End If
                        End If
                    Case "Pink"
                        If weigh_type = "Inches" Then
                            Pink = FinalDataReader("weight").ToString() & "&nbsp;in"
                            PinkTotal += 1
                        ElseIf weigh_type = "Pounds" Then
                            Pink = FinalDataReader("weight").ToString() & "&nbsp;lbs"
                            PinkTotal += 1
                        Else
                            Pink = FinalDataReader("weight").ToString() & "&nbsp;pcs"
                            If FinalDataReader("weight") IsNot DBNull.Value Then
                                PinkTotal += CInt(FinalDataReader("weight"))
                            End If
                        End If
                    Case "Halibut"
                        If weigh_type = "Inches" Then
                            Halibut = FinalDataReader("weight").ToString() & "&nbsp;in"
                            HalibutTotal += 1
                        ElseIf weigh_type = "Pounds" Then
                            Halibut = FinalDataReader("weight").ToString() & "&nbsp;lbs"
                            HalibutTotal += 1
                        ElseIf weigh_type = "Centimeters" Then
                            Halibut = FinalDataReader("weight").ToString() & "&nbsp;cm"
                            HalibutTotal += 1
                        Else
                            Halibut = FinalDataReader("weight").ToString() & "&nbsp;pcs"
                            If FinalDataReader("weight") IsNot DBNull.Value Then
                                HalibutTotal += CInt(FinalDataReader("weight"))
                            End If
                        End If
                    Case "Lingcod"
                        If weigh_type = "Inches" Then
                            LingCod = FinalDataReader("weight").ToString() & "&nbsp;in"
                            LingTotal += 1
                        ElseIf weigh_type = "Pounds" Then
                            LingCod = FinalDataReader("weight").ToString() & "&nbsp;lbs"
                            LingTotal += 1
                        Else
                            LingCod = FinalDataReader("weight").ToString() & "&nbsp;pcs"
                            If FinalDataReader("weight") IsNot DBNull.Value Then
                                LingTotal += CInt(FinalDataReader("weight"))
                            End If
                        End If
                    Case "Rockfish"
                        If weigh_type = "Inches" Then
                            Rock = FinalDataReader("weight").ToString() & "&nbsp;in"
                            RockTotal += 1
                        ElseIf weigh_type = "Pounds" Then
                            Rock = FinalDataReader("weight").ToString() & "&nbsp;lbs"
                            RockTotal += 1
                        Else
                            Rock = FinalDataReader("weight").ToString() & "&nbsp;pcs"
                            If FinalDataReader("weight") IsNot DBNull.Value Then
                                RockTotal += CInt(FinalDataReader("weight"))
                            End If
                        End If
                    ' Unlisted species share one column, so the Other total mixes counts from
                    ' different species.
                    Case Else
                        If weigh_type = "Inches" Then
                            Other = FinalDataReader("weight").ToString() & "&nbsp;in"
                            OtherTotal += 1
                        ElseIf weigh_type = "Pounds" Then
                            Other = FinalDataReader("weight").ToString() & "&nbsp;lbs"
                            OtherTotal += 1
                        Else
                            Other = FinalDataReader("weight").ToString() & "&nbsp;pcs"
                            If FinalDataReader("weight") IsNot DBNull.Value Then
                                OtherTotal += CInt(FinalDataReader("weight"))
                            End If
                        End If

                End Select

                SW.WriteLine("<TR>")
                ' The first cell alone carries a left border because it starts the row.
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright borderleft' sType='Number'>" & FinalDataReader("fish_id").ToString() & "</TD>")
                ' The column read here must match the query chosen above: "name" for clients,
                ' "Room Number" for rooms, "Guide Name" otherwise.
                If CatchBy = "By Client" Then
                    SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & FinalDataReader("name").ToString() & "&nbsp;</TD>")
                ElseIf CatchBy = "By Room" Then
                    SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & FinalDataReader("Room Number").ToString() & "&nbsp;</TD>")
                Else
                    SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & FinalDataReader("Guide Name").ToString() & "&nbsp;</TD>")
                End If
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & Chinook & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & Coho & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & Chum & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & Sockeye & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & Pink & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & Halibut & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & LingCod & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & Rock & "&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;" & Other & "&nbsp;</TD>")
                SW.WriteLine("</TR>")
                SW.WriteLine()

                ' RowCount counts every data row across all sheets, not per sheet.
                RowCount += 1

                ' In Excel mode, after every 15 rows the current sheet is closed and a new
                ' numbered sheet with fresh headers is opened. After row 15, 15/15+1 gives sheet
                ' "(2)"; after row 30, sheet "(3)". When the total is an exact multiple of 15, the
                ' last sheet holds only headers and the total row.
                If ForExcel AndAlso RowCount Mod NumberOfRowsPerPage = 0 Then
                    'Start a new Sheet
                    SW.WriteLine("</ss:Table>")
                    SW.WriteLine("</ss:Worksheet>")
                    SW.WriteLine("<ss:Worksheet ss:Name=""" & CurrentReportName & " (" & CType((RowCount / NumberOfRowsPerPage) + 1, String) & ")"">")
                    SW.WriteLine("<ss:Table>")
                    GetLodgeGuestReportHeaders(SW)
                End If
            End While
            ' Padding runs only when fewer than 15 rows were read. For example, with 4 rows k goes
            ' from 4 to 14, adding 11 blank rows; with 15 or more rows the body never runs. Each
            ' blank row has 11 cells to keep the column count.
            For k = RowCount To NumberOfRowsPerPage - 1 'This loop adds whitespace to the end of reports
                SW.WriteLine("<TR>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright borderleft'>&nbsp;&nbsp;&nbsp;</TD>")
                SW.WriteLine("<TD CLASS='zaldaren_data data_background borderbottom borderright'>&nbsp;&nbsp;&nbsp;</TD>")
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
            ' The total row leaves the id column blank, puts the label under the grouping column,
            ' then gives the nine totals in the same species order as the data cells.
            SW.WriteLine("<TR>")
            SW.WriteLine("<TD CLASS='borderright'>&nbsp;&nbsp;&nbsp;</TD>")
            SW.WriteLine("<TD CLASS='zaldaren_header label_background borderright borderbottom'>Total</TD>")
            SW.WriteLine("<TD CLASS='zaldaren_header label_background borderright borderbottom' sType='Number'>" & CType(ChinookTotal, String) & "</TD>")
            SW.WriteLine("<TD CLASS='zaldaren_header label_background borderright borderbottom' sType='Number'>" & CType(CohoTotal, String) & "</TD>")
            SW.WriteLine("<TD CLASS='zaldaren_header label_background borderright borderbottom' sType='Number'>" & CType(ChumTotal, String) & "</TD>")
            SW.WriteLine("<TD CLASS='zaldaren_header label_background borderright borderbottom' sType='Number'>" & CType(SockeyeTotal, String) & "</TD>")
            SW.WriteLine("<TD CLASS='zaldaren_header label_background borderright borderbottom' sType='Number'>" & CType(PinkTotal, String) & "</TD>")
            SW.WriteLine("<TD CLASS='zaldaren_header label_background borderright borderbottom' sType='Number'>" & CType(HalibutTotal, String) & "</TD>")
            SW.WriteLine("<TD CLASS='zaldaren_header label_background borderright borderbottom' sType='Number'>" & CType(LingTotal, String) & "</TD>")
            SW.WriteLine("<TD CLASS='zaldaren_header label_background borderright borderbottom' sType='Number'>" & CType(RockTotal, String) & "</TD>")
            SW.WriteLine("<TD CLASS='zaldaren_header label_background borderright borderbottom' sType='Number'>" & CType(OtherTotal, String) & "</TD>")
            SW.WriteLine("</TR>")

            ' In HTML mode this closes the data table; the page body and HTML tags follow only for
            ' HTML output.
            SW.WriteLine("</TABLE>")
            If Not ForExcel Then
                SW.WriteLine("<BR />")
                SW.WriteLine("</BODY>")
                SW.WriteLine("</HTML>")
            End If
            ' The writer is flushed before Close so buffered output reaches the stream; after
            ' Close the caller cannot append to SW.
            SW.Flush()
            SW.Close()
            ' The reader is closed only if it exists and is still open, so this step does not fail
            ' when no rows were returned and the reader was already closed.
            If FinalDataReader IsNot Nothing AndAlso Not FinalDataReader.IsClosed Then
                FinalDataReader.Close()
            End If
            ' Set only as the last step, so an exception anywhere earlier leaves the result False.
            WriteLodgeGuestReport = True
        Catch ex As Exception
            ' Only the exception message is logged. The exception is not rethrown, so the caller
            ' sees only a False result.
            LogManager.LogException(ex.Message)
            ' The Catch path releases the same reader and writer as the success path, so no
            ' resource stays open after a failure.
            If FinalDataReader IsNot Nothing AndAlso Not FinalDataReader.IsClosed Then
                FinalDataReader.Close()
            End If
            SW.Close()
        Finally
            ' The Finally block always re-enables the form, hides the bar and resets Maximum to
            ' 100, whatever Maximum the row count had set.
            m_ParentForm.Enabled = True
            m_ParentForm.ProgressBar.Visible = False
            m_ParentForm.ProgressBar.Maximum = 100
        End Try

    End Function


#End Region

End Class
