' Writes a printable halibut biosample form as HTML text, or as a flatter table layout when
' ForExcel is set, to a caller-supplied TextWriter. writeBiosampleReport picks a data source by
' report name, reads one page at a time and lays out each page as TableCount side-by-side tables
' of LastRowIndex + 1 rows. The parent form's progress bar holds the record count, and Peek
' compares it with the reader's StepCount to decide when to stop. Pages other than the requested
' one are read but not written, so the per-day fish numbering stays correct on later pages.
Imports Microsoft.Office.Interop.Excel
Imports System.Data.SQLite
Imports System.IO
Imports System.Math

Partial Public Class ReportManager


    ''' <summary>
    ''' PageNumber 0 writes every page with page breaks, -1 writes every page without breaks, and
    ''' any other value writes only that page. The writer is flushed and closed here on success, and
    ''' closed on failure.
    ''' </summary>
    Public Sub writeBiosampleReport(ByVal ReportName As String, ByVal Filter As String, ByRef PageNumber As Integer, ByVal SW As TextWriter, ByVal ForExcel As Boolean)
        Dim DataReader As SQLiteDataReader = Nothing

        'Get Lodge
        Dim LodgeBroker As New LodgeBroker
        ' Only the first lodge returned is used, and only for its name in the page title.
        Dim LodgesList As List(Of Lodge) = LodgeBroker.GetRecords

        ' TableCount is the number of side-by-side column tables and LastRowIndex is the last row index in
        ' each, so one page holds TableCount * (LastRowIndex + 1) fish: 3 * 29 = 87 here, or 3 * 31 = 93 for
        ' the On Water report.
        Dim TableCount As Integer = 3
        Dim LastRowIndex As Integer = 28

        ' Any exception is logged, and the reader and writer are closed. Finally then re-enables
        ' the form whether or not the report was written.
        Try

            ' Excel output gets no document wrapper, so the writer receives only the tables.
            If Not ForExcel Then
                SW.WriteLine("<HTML>")
                SW.WriteLine("<HEAD>")
                SW.WriteLine("<TITLE>BRAVETRA Rec ELog Report</TITLE>")
                SW.WriteLine("<LINK REL=""Stylesheet"" type=""text/css"" HREF=""Styles.css"">")
                SW.WriteLine("</HEAD>")
                SW.WriteLine("<BODY>")
            End If

            ' With "NOFILTER" no data is read and only the wrapper, if any, is written.
            If Filter <> "NOFILTER" Then

                Dim TabletReportBroker As New TabletReportBroker
                Dim ReportBroker As New ReportBroker

                Dim SaveReportName As String = Globals.CurrentSubReportName
                ' The progress bar's Maximum doubles as the expected record count. Peek stops the
                ' page loop once the reader has stepped through that many rows.
                Me.m_ParentForm.ProgressBar.Visible = True
                Me.m_ParentForm.ProgressBar.BringToFront()
                Me.m_ParentForm.ProgressBar.Minimum = 0
                Me.m_ParentForm.ProgressBar.Value = 0

                ' Label for the third column header. Each weight cell adds a unit suffix only when
                ' its own unit differs from this label.
                Dim WeighType As String = "Size"

                If Globals.CurrentReportName = "On Water Trip Report" Then

                    If Filter.Trim = "" Then
                        ' An empty filter on the On Water report falls back to trips started in
                        ' the current calendar year.
                        Filter = "WHERE STRFTIME('%Y', trip.trip_start_time) = '" & Now.Year & "' "
                    End If

                    DataReader = ReportBroker.GetHandheldHalibutByYear(Filter)
                    Me.m_ParentForm.ProgressBar.Maximum = ReportBroker.GetHandheldHalibutByYearCount(Filter)

                    TableCount = 3
                    ' On Water pages hold 31 rows per column instead of 29.
                    LastRowIndex = 30

                    WeighType = "Pounds"

                Else
                    'Halibut Data 
                    DataReader = TabletReportBroker.GetTabletHalibutByYear(Filter)
                    Dim recordcount As Integer = TabletReportBroker.GetTabletHalibutByYearCount(Filter)
                    Me.m_ParentForm.ProgressBar.Maximum = recordcount
                    ' The tablet report takes its header unit from the filtered data, while each
                    ' row still carries its own weigh_type.
                    WeighType = TabletReportBroker.GetTabletHalibutWeighType(Filter)

                End If


                ' Flag makes the first Peek return True without touching the reader, so even an
                ' empty result draws one page of blank rows. Date1 and Count persist across pages.
                Dim Flag As Boolean = True
                Dim Date1 As String = ""
                Dim Count As Integer = 1
                Dim PageCount As Integer = 1

                ' The form stays disabled while rows are read, until Finally re-enables it.
                Me.m_ParentForm.Enabled = False

                Dim speciesWeighType As String = ""

                ' Each pass covers exactly one page worth of reads, TableCount * (LastRowIndex +
                ' 1) rows, whether the page is written or skipped.
                Do While Me.Peek(DataReader, Flag)

                    ' When a single page is requested, earlier and later pages go through the skip
                    ' branch below.
                    If PageCount = PageNumber Or PageNumber = 0 Or PageNumber = -1 Then
                        ' A page break is written only when all pages are drawn and more than
                        ' (LastRowIndex + 1) * TableCount records are still unread by the progress count.
                        If (Me.m_ParentForm.ProgressBar.Maximum - Me.m_ParentForm.ProgressBar.Value) > ((LastRowIndex + 1) * TableCount) And PageNumber = 0 Then
                            If Not ForExcel Then SW.WriteLine("<P STYLE='page-break-after: ""always""'>")
                        ElseIf Not ForExcel Then
                            SW.WriteLine("<P>")
                        End If

                        SW.WriteLine("<TABLE BORDER=0 CELLPADDING=0 CELLSPACING=0>")
                        SW.WriteLine("<TR>")

                        ' Each column table is followed by a spacer cell, so a row holds TableCount * 2
                        ' cells, which is 6 for three columns.
                        SW.WriteLine("<TD class='title_background border center halibut_bio_title' COLSPAN=" & CStr(TableCount * 2 - 1) & ">&nbsp;Catch&nbsp;Biosample&nbsp;Form&nbsp;")

                        If LodgesList.Count > 0 Then
                            SW.Write("&nbsp;(" & LodgesList(0).LodgeName.Replace(" ", "&nbsp;") & ")&nbsp;")

                            If Globals.CurrentReportName <> "On Water Trip Report" Then
                                ' Index 0 of the trip combo adds no trip name to the title.
                                If Me.m_ParentForm.TripNameComboBox.SelectedIndex > 0 Then
                                    ' Spaces become &nbsp; so the title text stays on one line.
                                    SW.Write("-&nbsp;" & Me.m_ParentForm.TripNameComboBox.Text.Replace(" ", "&nbsp;").Replace(Chr(150), "&#8209;") & "&nbsp;")
                                End If
                            End If
                        End If

                        SW.WriteLine("</TD>")
                        SW.WriteLine("</TR>")
                        SW.WriteLine("<TR>")
                        SW.WriteLine("<TD COLSPAN=" & CStr(TableCount * 2) & ">&nbsp;&nbsp;&nbsp;</TD>")
                        SW.WriteLine("</TR>")
                        '********************* COLUMN Header *************************
                        If Not ForExcel Then SW.WriteLine("<TR>")
                        '********************* Data Fields **************************
                        'New Tables for each column
                        For I As Integer = 0 To TableCount - 1
                            ' For Excel no nested table is opened per column, so each column's
                            ' rows go straight into the outer table and the columns end up stacked
                            ' one below another.
                            If Not ForExcel Then SW.WriteLine("<TD>")

                            If Not ForExcel Then
                                SW.WriteLine("<TABLE BORDER=0 CELLPADDING=0 CELLSPACING=0 WIDTH=100>")
                            End If

                            SW.WriteLine("<TR>")
                            SW.WriteLine("<TD HEIGHT=50px class='data_background bordertop borderbottom left borderleft borderright halibut_bio_header'>&nbsp;Date&nbsp; &nbsp;(DD/MM/YYYY)&nbsp;</TD>")
                            SW.WriteLine("<TD class='data_background bordertop borderbottom left borderright halibut_bio_header'>&nbsp;Fish&nbsp;No.&nbsp;</TD>")
                            SW.WriteLine("<TD class='data_background bordertop borderbottom left borderright halibut_bio_header'>&nbsp;Halibut&nbsp; &nbsp;" & WeighType & "&nbsp;</TD>")
                            SW.WriteLine("</TR>")


                            For K As Integer = 0 To LastRowIndex
                                ' Once the reader is exhausted, the remaining slots are padded
                                ' with blank rows, so every column keeps the same height.
                                If DataReader.Read Then
                                    Me.m_ParentForm.ProgressBar.Value = Me.m_ParentForm.ProgressBar.Value + 1

                                    ' The fish number restarts at 1 whenever the day/month/year
                                    ' text changes, so numbers stay consecutive per day only if rows
                                    ' of the same date arrive together.
                                    If Date1 <> CDate(DataReader.Item("trip_date")).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) Then
                                        Count = 1
                                        Date1 = CType(DataReader.Item("trip_date"), Date).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                                    Else
                                        Count = Count + 1
                                    End If

                                    If Globals.CurrentReportName = "On Water Trip Report" Then
                                        ' On Water rows are always pounds, which matches
                                        ' WeighType, so their weights always use the plain branch
                                        ' with no suffix.
                                        speciesWeighType = "Pounds"
                                    Else
                                        speciesWeighType = DataReader.Item("weigh_type").ToString
                                    End If


                                    SW.WriteLine("<TR>")
                                    SW.WriteLine("<TD HEIGHT=35px class='borderright borderleft borderbottom halibut_bio_data' valign=top>" & Date1 & "</TD>")
                                    SW.WriteLine("<TD class='borderright borderbottom halibut_bio_data' valign=top>" & CStr(Count) & "</TD>")

                                    ' A null weight leaves the cell blank instead of failing in
                                    ' CDec.
                                    If DataReader.Item("weight") Is DBNull.Value Then
                                        SW.WriteLine("<TD class='borderright borderbottom halibut_bio_data' valign=top>&nbsp;&nbsp;&nbsp;</TD>")
                                    ElseIf speciesWeighType = "Inches" And Not WeighType = "Inches" Then
                                        ' Rounds to one decimal with midpoint away from zero, so
                                        ' 12.25 shows as 12.3 in.
                                        SW.WriteLine("<TD class='borderright borderbottom halibut_bio_data' valign=top>" & CStr(Math.Round(CDec(DataReader.Item("weight")), 1, MidpointRounding.AwayFromZero)) & "&nbsp;in</TD>")
                                    ElseIf speciesWeighType = "Pounds" And Not WeighType = "Pounds" Then
                                        SW.WriteLine("<TD class='borderright borderbottom halibut_bio_data' valign=top>" & CStr(Math.Round(CDec(DataReader.Item("weight")), 1, MidpointRounding.AwayFromZero)) & "&nbsp;lbs</TD>")
                                    ElseIf speciesWeighType = "Centimeters" And Not WeighType = "Centimeters" Then
                                        ' Centimeter values are written as stored, without
                                        ' rounding.
                                        SW.WriteLine("<TD class='borderright borderbottom halibut_bio_data' valign=top>" & CDec(DataReader.Item("weight")) & "&nbsp;cm</TD>")
                                    Else
                                        SW.WriteLine("<TD class='borderright borderbottom halibut_bio_data' valign=top>" & CStr(Math.Round(CDec(DataReader.Item("weight")), 1, MidpointRounding.AwayFromZero)) & "&nbsp;</TD>")
                                    End If


                                    SW.WriteLine("</TR>")

                                Else
                                    SW.WriteLine("<TR>")
                                    SW.WriteLine("<TD HEIGHT=35px class='borderright borderleft borderbottom halibut_bio_data' valign=top>&nbsp;</TD>")
                                    SW.WriteLine("<TD class='borderright borderbottom halibut_bio_data' valign=top>&nbsp;</TD>")
                                    SW.WriteLine("<TD class='borderright borderbottom halibut_bio_data' valign=top>&nbsp;</TD>")
                                    SW.WriteLine("</TR>")

                                End If
                            Next

                            If Not ForExcel Then SW.WriteLine("</TABLE>")
                            If Not ForExcel Then SW.WriteLine("</TD>")
                            ' In Excel mode the spacer cell becomes its own row between stacked
                            ' columns.
                            If ForExcel Then SW.WriteLine("<TR>")
                            SW.WriteLine("<TD>&nbsp;&nbsp;&nbsp;&nbsp;</TD>")
                            If ForExcel Then SW.WriteLine("</TR>")
                        Next


                        If Not ForExcel Then SW.WriteLine("</TR>")

                        SW.WriteLine("</TABLE>")
                        If Not ForExcel Then SW.WriteLine("</P>")

                    Else

                        'skip past the TableCount tables of LastRowIndex + 1 rows for this page

                        For I As Integer = 0 To TableCount - 1
                            ' Mirrors the drawing loop's read pattern without output, so Date1 and
                            ' Count match what a full run would have reached when the requested
                            ' page starts.
                            For K As Integer = 0 To LastRowIndex
                                If DataReader.Read Then
                                    If Date1 <> CDate(DataReader.Item("trip_date")).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) Then
                                        Count = 1
                                        Date1 = CType(DataReader.Item("trip_date"), Date).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                                        ' Continue For skips the increment below, so the first
                                        ' fish of a new date keeps Count = 1, as in the drawing
                                        ' branch.
                                        Continue For
                                    End If
                                End If
                                ' Reached for rows with the same date as the previous one, and
                                ' also when Read returns False.
                                Count = Count + 1
                            Next
                        Next


                    End If

                    'get next page

                    If PageNumber <> -1 Then PageCount = PageCount + 1

                Loop

                ' PageCount now equals pages read + 1. For example, 200 records at 87 per page
                ' take 3 passes, leaving PageCount = 4.
                DataReader.Close()


                ' In that example, requesting page 3 disables Next because it is the last page.
                If PageNumber = PageCount - 1 Then
                    Me.m_ParentForm.NextPageButton.Enabled = False
                Else
                    Me.m_ParentForm.NextPageButton.Enabled = True
                End If

                ' Page 0 is the all-pages view, so Previous is disabled there.
                If PageNumber = 0 Then
                    Me.m_ParentForm.PreviousPageButton.Enabled = False
                Else
                    Me.m_ParentForm.PreviousPageButton.Enabled = True
                End If

            End If

            If Not ForExcel Then
                SW.WriteLine("<BR />")
                SW.WriteLine("</BODY>")
                SW.WriteLine("</HTML>")
            End If

            ' The writer is closed here, so the caller must not write to it after this call.
            SW.Flush()
            SW.Close()

        Catch ex As Exception
            LogManager.LogException(ex.Message)
            If DataReader IsNot Nothing Then
                If Not DataReader.IsClosed Then DataReader.Close()
            End If

            SW.Close()

            LogManager.LogException(ex.Message)

        Finally

            ' Restores the form state changed above. Maximum goes back to 100 for other users of
            ' the progress bar.
            Me.m_ParentForm.Enabled = True
            Me.m_ParentForm.ProgressBar.Visible = False
            Me.m_ParentForm.ProgressBar.Maximum = 100

        End Try

    End Sub

    ''' <summary>
    ''' Returns True to keep paging. The first call only clears FirstTime. Later calls stop once the
    ''' reader's StepCount reaches the progress bar's Maximum, the record count set by the caller.
    ''' </summary>
    Private Function Peek(ByVal DataReader As SQLiteDataReader, ByRef FirstTime As Boolean)

        'The Datareader has data on the first iteration but the Peek() function
        If FirstTime Then
            FirstTime = False
            Return True
        End If

        Try
            ' Reading column 0 checks that the reader can still be accessed. If that throws, the
            ' exception is logged and False ends the page loop.
            Dim value As Object = DataReader(0)
            If DataReader.StepCount >= Me.m_ParentForm.ProgressBar.Maximum Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Return False
        End Try

    End Function

    Private Function FormatColumnNames(Column As String) As String
        FormatColumnNames = Column.Replace("_", " ")
        ' StrConv proper case capitalizes each word and lowers the rest, so acronyms must be
        ' restored afterwards on the &nbsp;-joined text.
        FormatColumnNames = StrConv(FormatColumnNames, vbProperCase)
        FormatColumnNames = FormatColumnNames.Replace(" ", "&nbsp;")
        ' For example, dna_sample_id becomes Dna Sample Id, then DNA&nbsp;Sample&nbsp;ID.
        FormatColumnNames = FormatColumnNames.Replace("Dna&nbsp;Sample", "DNA&nbsp;Sample")
        ' Applies to any word after a space that begins with Id.
        FormatColumnNames = FormatColumnNames.Replace("&nbsp;Id", "&nbsp;ID")
    End Function

    Private Function openFile(ByVal ReportFileName As String) As FileStream
        ' FileMode.Create truncates an existing file or creates a new one. FileShare.Read lets
        ' other readers open it while it is being written.
        Return New FileStream(ReportFileName, FileMode.Create, FileAccess.ReadWrite, FileShare.Read)
    End Function

    ''' <summary>
    ''' Shared, so it needs no ReportManager instance. An explicit unit decides the result on its
    ''' own. Only a blank unit falls back to the species name.
    ''' </summary>
    Public Shared Function IsInLBS(ByVal WeighType As String, ByVal Species As String) As Boolean
        Try
            If WeighType = "" Then
                ' The nine species listed here count as weighed in pounds. Any other name,
                ' including a differently cased one, does not.
                Select Case Species
                    Case "Chinook"
                        Return True
                    Case "Coho"
                        Return True
                    Case "Halibut"
                        Return True
                    Case "Lingcod"
                        Return True
                    Case "Chum"
                        Return True
                    Case "Pink"
                        Return True
                    Case "Steelhead"
                        Return True
                    Case "Sockeye"
                        Return True
                    Case "Yelloweye"
                        Return True
                    Case Else
                        Return False
                End Select

            ElseIf WeighType = "Pounds" Then
                ' Pounds is the only explicit unit that returns True. Inches, centimeters and
                ' unknown units all return False.
                Return True
            ElseIf WeighType = "Inches" Then
                Return False
            ElseIf WeighType = "Centimeters" Then
                Return False
            Else
                Return False
            End If

        Catch ex As Exception
            ' After a logged exception the function falls through and returns the Boolean default,
            ' False.
            LogManager.LogException(ex.Message)
        End Try

    End Function

End Class
