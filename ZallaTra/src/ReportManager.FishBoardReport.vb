' Builds the fish board report as an HTML page, with one block per client or per room depending on
' CatchBy. Client lists, fishing days and catch rows come from TabletReportBroker, and the markup
' is written straight to a StreamWriter. Each block has a header row, identity cells spanning two
' table rows, five day columns that each hold a nested two-column table of catch cells, and
' closing Lg, Sm and Ss cells. Consecutive catch rows are grouped: piece counts of one species are
' summed, while measured fish in pounds, inches or centimeters each get their own cell. The parent
' form is disabled and its progress bar shown while clients are processed, and a running row count
' forces a page break before any block that would push a page past 55 rows.
Imports ZallaTra.Globals
Imports System.IO
Imports System.Data.SQLite

Partial Public Class ReportManager

    ''' <summary>
    ''' When Filter is "NOFILTER", only the title table is written. Otherwise Filter is passed to
    ''' the broker queries and also spliced into the client ID list, where any "WHERE" is replaced.
    ''' When SW is Nothing, HTMLFileName is opened; in every path the writer is closed before
    ''' returning, including a writer supplied by the caller.
    ''' </summary>
    Public Sub writeFishBoardReport(ByVal ReportName As String, ByVal Filter As String, ByVal SW As StreamWriter)
        'Write the HTML Code for the FishBoardTable
        Dim FS As FileStream = Nothing
        Dim RDR As SQLiteDataReader = Nothing
        ' Number of day columns per block. It starts at 5 and is only ever assigned 5, so every
        ' block shows exactly five day columns however many days the broker returns.
        Dim IntDayNum As Integer = 5
        Try
            ' A caller that already owns a writer can pass it in; otherwise the report goes to the
            ' file named by HTMLFileName.
            If SW Is Nothing Then
                FS = openFile(HTMLFileName)
                SW = New StreamWriter(FS)
            End If

            SW.WriteLine("<HTML>")
            SW.WriteLine("<HEAD>")
            SW.WriteLine("<TITLE>BRAVETRA Rec ELog Report</TITLE>")
            'Set the CSS File
            SW.WriteLine("<LINK REL=""Stylesheet"" type=""text/css"" HREF=""Styles.css"">")
            SW.WriteLine("</HEAD>")
            SW.WriteLine("<BODY WIDHT=200%>")

            SW.WriteLine("<TABLE BORDER=0 CELLPADDING=0 CELLSPACING=0 WIDTH=100%>")
            SW.WriteLine("<TR>")
            SW.WriteLine("<TD class='border title_background title_font' width=100%>")
            SW.Write(ReportName)
            ' The trip name is appended only when the combo box has an item past index 0 selected
            ' and its text is not empty. Character 150 is replaced with the non-breaking hyphen
            ' entity so the title cannot wrap at that point.
            If Not m_ParentForm.BoardTripNameComboBox.SelectedIndex <= 0 And m_ParentForm.BoardTripNameComboBox.Text <> "" Then
                SW.Write("&nbsp;-&nbsp;" & m_ParentForm.BoardTripNameComboBox.Text.Replace(Chr(150), "&#8209;"))
            End If

            SW.WriteLine("</TD>")
            SW.WriteLine("</TR>")
            SW.WriteLine("</TABLE>")

            ' With "NOFILTER" the method skips straight to closing the body, giving a page that
            ' holds only the title.
            If Filter <> "NOFILTER" Then
                'Initialize Result Set/Reader
                RDR = Nothing
                'Create Broker
                Dim TRBroker As New TabletReportBroker
                'Get Client List
                Dim Clients As List(Of Client) = Nothing
                ' CatchBy chooses between room mode and per-client mode. The same test recurs
                ' below for the day list, the header labels, the name cell and the catch query, so
                ' all of those places must agree.
                If CatchBy = "By Room" Then
                    Clients = TRBroker.GetFishBoardRoomClients(Filter)
                Else
                    Clients = TRBroker.GetFishBoardClients(Filter)
                End If

                Dim ClientFilter As String = ""
                Dim Counter As Integer = 0
                ' With no clients, nothing past the title is written and the progress bar is never
                ' shown. This guard also keeps the Substring calls below safe, because they strip
                ' a trailing comma that exists only when at least one ID was appended.
                If Clients.Count > 0 Then
                    m_ParentForm.ProgressBar.Minimum = 0
                    m_ParentForm.ProgressBar.Value = 0
                    m_ParentForm.ProgressBar.Maximum = Clients.Count
                    ' The form stays disabled until the Finally block re-enables it, even when an
                    ' exception is raised partway through.
                    m_ParentForm.Enabled = False
                    m_ParentForm.ProgressBar.Visible = True
                    'Open Table
                    SW.WriteLine("<p>")
                    SW.WriteLine("<TABLE WIDTH=100% BORDER=0 CELLSPACING=0 CELLPADDING=0 ALIGN=LEFT id=""reporttable"">")

                    ' Builds a comma-separated list of every client ID, including staff who are
                    ' skipped in the output later.
                    For cCount As Integer = 0 To Clients.Count - 1

                        ClientFilter &= Clients(cCount).ClientID & ","
                    Next


                    ' The trailing comma is dropped and a closing parenthesis is added. For IDs 12
                    ' and 15 with an empty Filter, this gives "12,15) ". With Filter " WHERE x=1"
                    ' it gives "12,15 ) AND  x=1", so the extra conditions follow the closed list.
                    If Filter.Trim = "" Then
                        ClientFilter = ClientFilter.Substring(0, ClientFilter.Length - 1) & ") "
                    Else
                        ClientFilter = ClientFilter.Substring(0, ClientFilter.Length - 1) & Filter.Replace("WHERE", ") AND ")
                    End If
                    ' True while no catch row has yet been read for the current day column. It is
                    ' set back to True after each day's reader is closed.
                    Dim FirstCalcRow As Boolean = True

                    Dim VList As List(Of String) = Nothing
                    If CatchBy = "By Room" Then
                        VList = TRBroker.GetFishBoardDaysRoom(ClientFilter)
                    Else
                        VList = TRBroker.GetFishBoardDays(ClientFilter)
                    End If
                    ' VList supplies the day values passed to the catch queries. Entry 0 feeds Day
                    ' 1, and so on up to Day 5. Entries past the fifth are never shown, and a day
                    ' with no entry becomes a blank cell.
                    If VList.Count < 5 Then
                        IntDayNum = 5
                    End If

                    ' For each written cell, the broker is asked for an acronym to replace the
                    ' species name. When GetRecord returns Nothing, the full species name is
                    ' printed instead.
                    Dim SABroker As New SpeciesAcronymBroker
                    Dim SpecAcro As SpeciesAcronym = Nothing
                    Dim FirstRow As Boolean = True
                    Dim LastSpecies As String = ""
                    Dim LastWeighType As String = ""
                    Dim LastValue As Decimal = 0
                    Dim TDBorderString As String = ""
                    ' Rows used so far on the current printed page. Each shown client adds
                    ' RecCount + 1, and the count resets to 0 at each page break.
                    Dim RowCount As Integer = 0

                    For cCount As Integer = 0 To Clients.Count - 1
                        ' Prevent the Staff from showing on the FishBoard page.
                        'Write the Table for the FishBoard Report
                        If Clients(cCount).GroupName Is Nothing OrElse Not (Clients(cCount).GroupName.ToUpper = "STAFF") Then
                            ' The header gets a top border only when it starts a page (RowCount is
                            ' 0) or belongs to the first client, because otherwise the block above
                            ' already draws that line.
                            If RowCount = 0 Or cCount = 0 Then
                                TDBorderString = " bordertop "
                            Else
                                TDBorderString = " "
                            End If
                            ' The header row is repeated for every client, so each block can stand
                            ' on its own after a page break.
                            SW.WriteLine("<TR>")
                            If CatchBy = "By Room" Then
                                SW.Write("<TD WIDTH=5% class='data_background center  borderleft borderright borderbottom" & TDBorderString & "header'>&nbsp;<strong>Room&nbsp;#</strong>&nbsp;</TD>")

                                SW.Write("<TD WIDTH=15% class='data_background center  borderright borderbottom" & TDBorderString & "header'>&nbsp;<strong>Occupants</strong>&nbsp;</TD>")
                            Else
                                SW.Write("<TD WIDTH=5% class='data_background center  borderleft borderright borderbottom" & TDBorderString & "header'>&nbsp;<strong>Tag&nbsp;#</strong>&nbsp;</TD>")
                                SW.Write("<TD WIDTH=15% class='data_background center  borderright borderbottom" & TDBorderString & "header'>&nbsp;<strong>Name</strong>&nbsp;</TD>")
                            End If
                            SW.Write("<TD WIDTH=8% class='data_background center  borderright borderbottom" & TDBorderString & "header'>&nbsp;<strong>License&nbsp;#</strong>&nbsp;</TD>")
                            For Days As Integer = 0 To IntDayNum - 1
                                SW.Write("<TD WIDTH=12% class='data_background center  borderbottom borderright" & TDBorderString & "header'>&nbsp;<strong>Day&nbsp;" & Days + 1 & "</strong>&nbsp;</TD>")
                            Next
                            SW.WriteLine("<TD class='data_background center  borderright borderbottom" & TDBorderString & "header'>&nbsp;<strong>Total&nbsp;Boxes</strong>&nbsp;</TD>")
                            SW.WriteLine("<TD class='data_background center borderright borderbottom" & TDBorderString & "header'>&nbsp;&nbsp;&nbsp;<strong>St&nbsp;Jeans</strong>&nbsp;&nbsp;&nbsp;</TD>")
                            SW.WriteLine("</TR>")

                            ' The progress bar advances only for shown clients. Because Value is
                            ' cCount + 1, it never exceeds the Maximum of Clients.Count.
                            m_ParentForm.ProgressBar.Value = cCount + 1
                            Dim CurrentClient As Client = Clients(cCount)
                            SW.WriteLine("<TR>")
                            ' ROWSPAN=2 lets the identity cells cover both the Lg row and the
                            ' Sm/Ss row written after the day columns.
                            SW.Write("<TD class='borderbottom borderleft borderright' valign=top ROWSPAN=2>&nbsp;" & CurrentClient.TagNumber.ToString.Replace(" ", "&nbsp;") & "&nbsp;</TD>")
                            If CatchBy = "By Room" Then
                                ' In room mode the FirstName field holds the occupants text, so no
                                ' last name is added.
                                SW.Write("<TD class='borderbottom borderright' valign=top ROWSPAN=2>&nbsp;" & CurrentClient.FirstName.Replace(" ", "&nbsp;") & "&nbsp;</TD>")
                            Else
                                SW.Write("<TD class='borderbottom borderright' valign=top ROWSPAN=2>&nbsp;" & CurrentClient.FirstName.Replace(" ", "&nbsp;") & "&nbsp;" & CurrentClient.LastName.Replace(" ", "&nbsp;") & "&nbsp;</TD>")
                            End If

                            SW.Write("<TD class='borderbottom borderright' valign=top ROWSPAN=2>&nbsp;" & CurrentClient.LicenseNumber.Replace(" ", "&nbsp;") & "&nbsp;</TD>")

                            'Get Record Count To Sum Fishes
                            Dim RecCount As Integer = TRBroker.GetFishBoardRows(CurrentClient.ClientID, Filter)
                            ' RecCount serves two purposes: it feeds the page-break accounting,
                            ' and it sets how many inner rows each day column is padded to further
                            ' down.
                            RowCount += RecCount + 1
                            For vCount As Integer = 0 To IntDayNum - 1
                                If vCount < VList.Count Then
                                    If CatchBy = "By Room" Then
                                        ' Room mode looks up catch by tag number within the
                                        ' client's start and end dates, while per-client mode
                                        ' looks it up by ClientID alone.
                                        RDR = TRBroker.GetFishBoardRoomData(CurrentClient.TagNumber, VList(vCount), CurrentClient.StartDate, CurrentClient.EndDate)
                                    Else
                                        RDR = TRBroker.GetFishBoardData(CurrentClient.ClientID, VList(vCount))
                                    End If
                                    ' Per-day state. Counter is the column of the next inner cell
                                    ' (0 is left, 1 is right). FirstRow stays True until the first
                                    ' inner row is complete, and after that cells get a top
                                    ' border. InnerTagCount counts cells written inside the read
                                    ' loop.
                                    Dim OpenTripStarted As Boolean = False
                                    Dim TDString As String = ""
                                    FirstRow = True
                                    LastSpecies = ""
                                    LastWeighType = ""
                                    Counter = 0
                                    Dim InnerTagCount As Integer = 0
                                    ' Column 1 holds the species, column 2 the value, and
                                    ' weigh_type the unit. Each row is first held as the pending
                                    ' group (LastSpecies, LastWeighType, LastValue) and is written
                                    ' only when a later row or the end of the reader closes it.
                                    Do While RDR.Read()
                                        TDString = ""
                                        OpenTripStarted = True
                                        'Check if this is the first record to be written for the current client
                                        If FirstCalcRow Then
                                            SW.WriteLine("<TD class='borderbottom borderright' valign=top ROWSPAN=2>")
                                            SW.WriteLine("<TABLE CELLSPACING=0 CELLPADDING=2 ALIGN=left BORDER=0 WIDTH=100%>")
                                            LastSpecies = RDR(1).ToString
                                            If RDR("weigh_type") Is DBNull.Value Then
                                                LastWeighType = ""
                                            Else
                                                LastWeighType = RDR("weigh_type").ToString
                                            End If
                                            ' The unit is reduced to one of four labels. IsInLBS
                                            ' gives "Pounds", "Inches" and "Centimeters" are kept,
                                            ' and anything else, including a null weigh_type that
                                            ' IsInLBS rejects, becomes "Pieces".
                                            If IsInLBS(LastWeighType, LastSpecies) Then
                                                LastWeighType = "Pounds"
                                            ElseIf LastWeighType = "Inches" Then

                                            ElseIf LastWeighType = "Centimeters" Then

                                                LastWeighType = "Centimeters"
                                            Else
                                                LastWeighType = "Pieces"
                                            End If

                                            ' CType on a DBNull value throws, which sends control
                                            ' to the Catch block and cuts the report short.
                                            LastValue = CType(RDR(2), Decimal)
                                            FirstCalcRow = False
                                        Else
                                            ' A change of species, or a non-null weigh_type
                                            ' different from the pending label, closes the pending
                                            ' group. The raw column value is compared against the
                                            ' normalized label, not against the raw value of the
                                            ' previous row.
                                            If (LastSpecies <> RDR(1).ToString Or (RDR("weigh_type") IsNot DBNull.Value AndAlso RDR("weigh_type") <> LastWeighType)) And Not FirstCalcRow Then
                                                ' The left cell opens a new inner row, and the right
                                                ' cell of the first inner row sets FirstRow to
                                                ' False. Later rows add a top border to separate
                                                ' them from the one above.
                                                If FirstRow Then
                                                    If Counter = 0 Then
                                                        SW.WriteLine("<TR>")
                                                        SW.WriteLine("<TD class='borderright' valign=top WIDTH=50%>")
                                                    Else
                                                        SW.WriteLine("<TD valign=top WIDTH=50%>")
                                                        FirstRow = False
                                                    End If
                                                ElseIf Counter = 0 Then
                                                    SW.WriteLine("<TR>")
                                                    SW.WriteLine("<TD class='bordertop borderright' valign=top WIDTH=50%>")
                                                Else
                                                    SW.WriteLine("<TD class='bordertop' valign=top WIDTH=50%>")
                                                End If
                                                SpecAcro = SABroker.GetRecord(LastSpecies)
                                                ' Pounds and inches are rounded to one decimal, away
                                                ' from zero, so 12.25 prints as "12.3 lbs".
                                                ' Centimeters print unrounded. Pieces go through
                                                ' Convert.ToInt32, which rounds halves to even, so
                                                ' 2.5 prints as 2.
                                                If IsInLBS(LastWeighType, LastSpecies) Then
                                                    If SpecAcro Is Nothing Then
                                                        TDString = "&nbsp;" & Math.Round(LastValue, 1, MidpointRounding.AwayFromZero) & "&nbsp;lbs&nbsp;" & LastSpecies.Replace(" ", "&nbsp;")
                                                    Else
                                                        TDString = "&nbsp;" & Math.Round(LastValue, 1, MidpointRounding.AwayFromZero) & "&nbsp;lbs&nbsp;" & SpecAcro.Acronym.Replace(" ", "&nbsp;")
                                                    End If
                                                ElseIf LastWeighType = "Inches" Then
                                                    If SpecAcro Is Nothing Then
                                                        TDString = "&nbsp;" & Math.Round(LastValue, 1, MidpointRounding.AwayFromZero) & "&nbsp;in&nbsp;&nbsp;" & LastSpecies.Replace(" ", "&nbsp;")
                                                    Else
                                                        TDString = "&nbsp;" & Math.Round(LastValue, 1, MidpointRounding.AwayFromZero) & "&nbsp;in&nbsp;&nbsp;" & SpecAcro.Acronym.Replace(" ", "&nbsp;")
                                                    End If
                                                ElseIf LastWeighType = "Centimeters" Then
                                                    If SpecAcro Is Nothing Then
                                                        TDString = "&nbsp;" & LastValue & "&nbsp;cm&nbsp;" & LastSpecies.Replace(" ", "&nbsp;")
                                                    Else
                                                        TDString = "&nbsp;" & LastValue & "&nbsp;cm&nbsp;" & SpecAcro.Acronym.Replace(" ", "&nbsp;")
                                                    End If
                                                Else
                                                    If SpecAcro Is Nothing Then
                                                        TDString = "&nbsp;" & Convert.ToInt32(LastValue) & "x" & LastSpecies.Replace(" ", "&nbsp;")
                                                    Else
                                                        TDString = "&nbsp;" & Convert.ToInt32(LastValue) & "x" & SpecAcro.Acronym.Replace(" ", "&nbsp;")
                                                    End If
                                                End If
                                                ' The row that closed the group becomes the new
                                                ' pending group, starting from its own value.
                                                LastValue = CType(RDR(2), Decimal)
                                                SW.WriteLine(TDString)
                                                SW.WriteLine("</TD>")
                                                ' Writing the right cell ends the inner row, and
                                                ' Counter then alternates between 0 and 1.
                                                If Counter = 1 Then
                                                    SW.WriteLine("</TR>")
                                                End If
                                                Counter = (Counter + 1) Mod 2
                                                InnerTagCount += 1
                                            ElseIf ((IsInLBS(LastWeighType, LastSpecies) Or LastWeighType = "Inches" Or LastWeighType = "Centimeters") Or (RDR("weigh_type") IsNot DBNull.Value AndAlso RDR("weigh_type") <> LastWeighType)) And Not FirstCalcRow Then
                                                ' This branch counts the cell before writing it,
                                                ' whereas the branch above counts it after. Either
                                                ' way InnerTagCount goes up by one per cell.
                                                InnerTagCount += 1

                                                If FirstRow Then
                                                    If Counter = 0 Then
                                                        SW.WriteLine("<TR>")
                                                        SW.WriteLine("<TD class='borderright' valign=top WIDTH=50%>")
                                                    Else
                                                        SW.WriteLine("<TD valign=top WIDTH=50%>")
                                                        FirstRow = False
                                                    End If
                                                ElseIf Counter = 0 Then
                                                    SW.WriteLine("<TR>")
                                                    SW.WriteLine("<TD class='bordertop borderright' valign=top WIDTH=50%>")
                                                Else
                                                    SW.WriteLine("<TD class='bordertop' valign=top WIDTH=50%>")
                                                End If
                                                SpecAcro = SABroker.GetRecord(LastSpecies)
                                                If SpecAcro Is Nothing And IsInLBS(LastWeighType, LastSpecies) Then
                                                    TDString = "&nbsp;" & Math.Round(LastValue, 1, MidpointRounding.AwayFromZero) & "&nbsp;lbs&nbsp;" & LastSpecies.Replace(" ", "&nbsp;")
                                                ElseIf IsInLBS(LastWeighType, LastSpecies) Then
                                                    TDString = "&nbsp;" & Math.Round(LastValue, 1, MidpointRounding.AwayFromZero) & "&nbsp;lbs&nbsp;" & SpecAcro.Acronym.Replace(" ", "&nbsp;")
                                                ElseIf SpecAcro Is Nothing And LastWeighType = "Inches" Then
                                                    TDString = "&nbsp;" & Math.Round(LastValue, 1, MidpointRounding.AwayFromZero) & "&nbsp;in&nbsp;&nbsp;" & LastSpecies.Replace(" ", "&nbsp;")
                                                ElseIf LastWeighType = "Inches" Then
                                                    TDString = "&nbsp;" & Math.Round(LastValue, 1, MidpointRounding.AwayFromZero) & "&nbsp;in&nbsp;&nbsp;" & SpecAcro.Acronym.Replace(" ", "&nbsp;")
                                                ElseIf LastWeighType = "Centimeters" Then
                                                    If SpecAcro Is Nothing Then
                                                        TDString = "&nbsp;" & LastValue & "&nbsp;cm&nbsp;" & LastSpecies.Replace(" ", "&nbsp;")
                                                    Else
                                                        TDString = "&nbsp;" & LastValue & "&nbsp;cm&nbsp;" & SpecAcro.Acronym.Replace(" ", "&nbsp;")
                                                    End If
                                                ElseIf SpecAcro Is Nothing And Not IsInLBS(LastWeighType, LastSpecies) Then
                                                    TDString = "&nbsp;" & Convert.ToInt32(LastValue) & "x" & LastSpecies.Replace(" ", "&nbsp;")
                                                Else
                                                    TDString = "&nbsp;" & Convert.ToInt32(LastValue) & "x" & SpecAcro.Acronym.Replace(" ", "&nbsp;")
                                                End If
                                                LastValue = CType(RDR(2).ToString, Decimal)
                                                LastValue = CType(RDR(2), Decimal)
                                                SW.WriteLine(TDString)
                                                SW.WriteLine("</TD>")
                                                If Counter = 1 Then
                                                    SW.WriteLine("</TR>")
                                                End If
                                                Counter = (Counter + 1) Mod 2
                                            ElseIf Not FirstCalcRow Then
                                                ' For the same species counted in pieces, the values
                                                ' are summed. Three rows of 1 for one species print
                                                ' as a single "3x" cell.
                                                LastValue += CType(RDR(2), Decimal)
                                            End If
                                        End If
                                        ' The pending key is refreshed after every row, including
                                        ' the first, using the same unit normalization as above.
                                        LastSpecies = CType(RDR(1), String)
                                        If RDR("weigh_type") Is DBNull.Value Then
                                            LastWeighType = ""
                                        Else
                                            LastWeighType = RDR("weigh_type").ToString
                                        End If
                                        If IsInLBS(LastWeighType, LastSpecies) Then
                                            LastWeighType = "Pounds"
                                        ElseIf LastWeighType = "Inches" Then
                                        ElseIf LastWeighType = "Centimeters" Then
                                            LastWeighType = "Centimeters"
                                        Else
                                            LastWeighType = "Pieces"
                                        End If

                                    Loop
                                    ' Writes the group still pending when the reader runs out.
                                    ' Because LastSpecies is reset to "" for each day, this does
                                    ' nothing for a day with no rows. Cells in inner rows after
                                    ' the first get the lastrow class.
                                    If LastSpecies <> "" Then
                                        If FirstRow Then
                                            If Counter = 0 Then
                                                SW.WriteLine("<TR>")
                                                SW.WriteLine("<TD valign=top class='borderright' WIDTH=50%>")
                                            Else
                                                SW.WriteLine("<TD valign=top WIDTH=50%>")
                                            End If
                                        ElseIf Counter = 0 Then
                                            SW.WriteLine("<TR>")
                                            SW.WriteLine("<TD class='bordertop borderright lastrow' valign=top WIDTH=50%>")
                                        Else
                                            SW.WriteLine("<TD class='bordertop lastrow' valign=top WIDTH=50%>")
                                        End If
                                        SpecAcro = SABroker.GetRecord(LastSpecies)
                                        If IsInLBS(LastWeighType, LastSpecies) Then
                                            If SpecAcro Is Nothing Then
                                                TDString = "&nbsp;" & Math.Round(LastValue, 1, MidpointRounding.AwayFromZero) & "&nbsp;lbs&nbsp;" & LastSpecies.Replace(" ", "&nbsp;")
                                            Else
                                                TDString = "&nbsp;" & Math.Round(LastValue, 1, MidpointRounding.AwayFromZero) & "&nbsp;lbs&nbsp;" & SpecAcro.Acronym.Replace(" ", "&nbsp;")
                                            End If
                                        ElseIf LastWeighType = "Inches" Then
                                            If SpecAcro Is Nothing Then
                                                TDString = "&nbsp;" & Math.Round(LastValue, 1, MidpointRounding.AwayFromZero) & "&nbsp;in&nbsp;&nbsp;" & LastSpecies.Replace(" ", "&nbsp;")
                                            Else
                                                TDString = "&nbsp;" & Math.Round(LastValue, 1, MidpointRounding.AwayFromZero) & "&nbsp;in&nbsp;&nbsp;" & SpecAcro.Acronym.Replace(" ", "&nbsp;")
                                            End If
                                        ElseIf LastWeighType = "Centimeters" Then
                                            If SpecAcro Is Nothing Then
                                                TDString = "&nbsp;" & LastValue & "&nbsp;cm&nbsp;" & LastSpecies.Replace(" ", "&nbsp;")
                                            Else
                                                TDString = "&nbsp;" & LastValue & "&nbsp;cm&nbsp;" & SpecAcro.Acronym.Replace(" ", "&nbsp;")
                                            End If
                                        Else
                                            If SpecAcro Is Nothing Then
                                                TDString = "&nbsp;" & Convert.ToInt32(LastValue) & "x" & LastSpecies.Replace(" ", "&nbsp;")
                                            Else
                                                TDString = "&nbsp;" & Convert.ToInt32(LastValue) & "x" & SpecAcro.Acronym.Replace(" ", "&nbsp;")
                                            End If
                                        End If
                                        SW.WriteLine(TDString)
                                        SW.WriteLine("</TD>")
                                        If Counter = 1 Then
                                            SW.WriteLine("</TR>")
                                        End If
                                        Counter = (Counter + 1) Mod 2
                                    End If
                                    ' A day with no catch still gets a nested table of RecCount
                                    ' blank two-cell rows, so it lines up with the other day
                                    ' columns. The row at index 7 gets the lastrow class.
                                    If Not OpenTripStarted Then
                                        SW.Write("<TD class='borderbottom borderright' ROWSPAN=2>")
                                        SW.WriteLine("<TABLE CELLSPACING=0 CELLPADDING=2 ALIGN=left BORDER=0 STYLE='height:100%' WIDTH=100%>")
                                        For IC As Integer = 0 To RecCount - 1
                                            If IC = 0 Then
                                                SW.WriteLine("<TR><TD WIDTH=50% valign=top>&nbsp;&nbsp;&nbsp;</TD>")
                                                SW.WriteLine("<TD WIDTH=50% valign=top>&nbsp;&nbsp;&nbsp;</TD></TR>")
                                            ElseIf IC = 7 Then
                                                SW.WriteLine("<TR><TD WIDTH=50% class='lastrow' valign=top>&nbsp;&nbsp;&nbsp;</TD>")
                                                SW.WriteLine("<TD WIDTH=50% class='lastrow' valign=top>&nbsp;&nbsp;&nbsp;</TD></TR>")
                                            Else
                                                SW.WriteLine("<TR><TD WIDTH=50% valign=top>&nbsp;&nbsp;&nbsp;</TD>")
                                                SW.WriteLine("<TD WIDTH=50% valign=top>&nbsp;&nbsp;&nbsp;</TD></TR>")
                                            End If
                                        Next
                                        SW.WriteLine("</TABLE>")
                                        SW.WriteLine("</TD>")
                                    Else
                                        ' An odd number of cells leaves the last inner row half
                                        ' open. A blank right cell closes it, and that padding
                                        ' cell is counted.
                                        If Counter = 1 Then
                                            If FirstRow = False Then
                                                SW.WriteLine("<TD class='bordertop' valign=top WIDTH=50%>&nbsp;</TD></TR>")
                                            Else
                                                SW.WriteLine("<TD valign=top WIDTH=50%>&nbsp;</TD></TR>")
                                            End If
                                            InnerTagCount += 1
                                        End If
                                        ' Pads each column to about RecCount inner rows. With
                                        ' RecCount 4 and three groups A, B and C, the loop counts
                                        ' A and B (2), C is written at the end, and the padding
                                        ' brings the count to 3. IC then runs 3 and 5, adding two
                                        ' filler rows to the two data rows for a total of 4.
                                        For IC As Integer = InnerTagCount To (RecCount - 1) * 2 Step 2
                                            SW.WriteLine("<TR><TD WIDTH=50% class='bordertop borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                                            SW.WriteLine("<TD WIDTH=50% class='bordertop'>&nbsp;&nbsp;&nbsp;</TD></TR>")
                                        Next
                                        SW.WriteLine("</TABLE></TD>")
                                    End If
                                    ' Each day opens its own reader, so closing it here keeps only
                                    ' one open at a time. Resetting FirstCalcRow makes the next
                                    ' day open its own outer cell and nested table.
                                    RDR.Close()
                                    FirstCalcRow = True
                                    OpenTripStarted = False
                                Else
                                    ' A day position with no VList entry becomes a single empty
                                    ' cell spanning both rows.
                                    SW.WriteLine("<TD class='borderbottom borderright' ROWSPAN=2>&nbsp;</TD>")
                                End If

                            Next
                            ' Ends the first table row with the Lg cell. Because every earlier
                            ' cell spans two rows, the second row holds only the Sm and Ss cells.
                            SW.WriteLine("<TD class='borderright borderbottom'>&nbsp;Lg&nbsp;</TD>")
                            SW.WriteLine("<TD class='borderright borderbottom'>&nbsp;</TD>")
                            SW.WriteLine("</TR>")
                            SW.WriteLine("<TR><TD class='borderbottom borderright'>&nbsp;Sm&nbsp;</TD>")
                            SW.WriteLine("<TD class='borderbottom borderright'>&nbsp;Ss&nbsp;</TD></TR>")
                        End If
                        ' Beginning of the IF statement to appropriately page break the boards on the report.
                        If ((cCount + 1) < Clients.Count) Then
                            ' The next client's row count is looked up ahead of time. For example,
                            ' with RowCount at 50 and a next client of 5 rows, 50 + 5 + 1 = 56,
                            ' which is over 55, so a new page is started before that client's
                            ' block.
                            If ((RowCount + TRBroker.GetFishBoardRows(Clients(cCount + 1).ClientID, Filter) + 1) > 55) Then
                                SW.WriteLine("<TR><TD COLSPAN=9>&nbsp;</TD></TR>")
                                SW.WriteLine("</TABLE><BR CLEAR=ALL>")
                                SW.WriteLine("</p>")
                                RowCount = 0
                                ' The current table and paragraph are closed, and a new paragraph
                                ' with page-break-before opens a fresh table. RowCount returning
                                ' to 0 gives the next header its top border.
                                SW.WriteLine("<p style='page-break-before: ""always""'>")
                                SW.WriteLine("<TABLE CELLSPACING=0 CELLPADDING=0 ALIGN=LEFT id=""reporttable"" WIDTH=100%>")
                            End If
                        End If

                    Next
                    ' Repaints the home page form after the long loop, during which the form was
                    ' disabled.
                    My.Forms.HomePageForm.Refresh()
                    SW.WriteLine("</TABLE>")
                End If
            End If
            SW.WriteLine("<BR />")
            SW.WriteLine("</BODY>")
            SW.WriteLine("</HTML>")
            SW.Flush()
            ' The writer is closed here even when the caller supplied it, so the caller cannot
            ' write to it afterwards.
            SW.Close()
        Catch ex As Exception
            ' Only the message is logged. The reader and writer are closed, and the HTML written
            ' so far stays as it is, without its closing tags.
            LogManager.LogException(ex.Message)
            If RDR IsNot Nothing AndAlso Not RDR.IsClosed Then RDR.Close()
            If SW IsNot Nothing Then SW.Close()
        Finally
            ' Runs on success and on failure, re-enabling the form, hiding the progress bar and
            ' setting its Maximum to 100.
            m_ParentForm.Enabled = True
            m_ParentForm.ProgressBar.Visible = False
            m_ParentForm.ProgressBar.Maximum = 100
        End Try
    End Sub

End Class
