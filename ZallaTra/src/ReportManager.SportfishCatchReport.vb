' Writes a sportfish catch report into the given TextWriter and then closes that writer. The
' report covers one year or one trip, as a full HTML page or, when ForExcel is set, as a table
' fragment for a spreadsheet. The method first settles a date range through the trip and client
' brokers, falling back to the calendar year. It then writes a title, a two-row column header with
' fixed salmon and groundfish columns plus one column per extra species from SpeciesBroker, and
' catch rows read from a ReportBroker data reader. Reader rows are grouped by trip date, guide
' name and sub area; each group becomes one table row, and running grand totals feed a closing
' Totals row. The class state it reads is m_ParentForm, whose progress bar advances once per trip
' date, together with CurrentReportName, CurrentSubReportName and CatchBy, which choose the data
' sources.
Imports System.IO


Imports CREST.BusinessLayer
Imports System.Data.SQLite
Imports System.Math


Partial Public Class ReportManager

    ''' <summary>
    ''' ReportName is not read in the body. Filter carries the year and, optionally, the trip name,
    ''' and its text is parsed below. TripName can be replaced by the name found in Filter. SW is
    ''' closed by this method on both the success and the failure path, so the caller must not write
    ''' to it afterwards.
    ''' </summary>
    Public Sub writeSportfishCatchReport(ByVal ReportName As String, ByVal Filter As String, ByVal TripName As String, ByVal SW As TextWriter, ByVal ForExcel As Boolean)

        ' The client broker supplies the client-based start and end dates used by the year, trip
        ' and staff branches below.
        Dim myClientBroker As New ClientBroker
        Dim myLodgeBroker As LodgeBroker
        Dim Lodges As List(Of Lodge)
        ' Starts as Nothing so that the cleanup code can test it even when a failure happens
        ' before the reader is opened.
        Dim myDR As SQLiteDataReader = Nothing
        Dim myTripBroker As TripBroker
        Dim myTabletTripBroker As TabletTripBroker

        ' The year defaults to the current year and is replaced by the parent form's combo box
        ' text when that text is not empty. The string is converted to Integer implicitly, before
        ' the Try block, so a conversion failure reaches the caller instead of the Catch below.
        Dim myYear As Integer = Now.Year
        If Not m_ParentForm Is Nothing Then
            If m_ParentForm.YearComboBox.Text <> "" Then myYear = m_ParentForm.YearComboBox.Text
        End If

        ' Nothing for a Date is its default value, and the code below uses it as the marker for
        ' "no date found yet".
        Dim myStartDate As Date = Nothing
        Dim myEndDate As Date = Nothing

        ' The branches are tested in order, so an On Water Trip Report always takes the trip
        ' broker's overall minimum and maximum dates, whatever the sub report name is.
        If CurrentReportName = "On Water Trip Report" Then
            myTripBroker = New TripBroker
            myStartDate = myTripBroker.GetMinTripDate()
            myEndDate = myTripBroker.GetMaxTripDate()
        ElseIf (TripName = "" Or TripName = "-- All --") And CurrentSubReportName = "Sportfish Catch Report" Then
            'then fill in the report based on all the trips in this time period

            If CatchBy = "By Lodge" Or CatchBy = "By Guide" Then
                ' When the catch is grouped by lodge or guide, the range comes from the tablet
                ' trip table for the year; in every other case it comes from the client broker.
                myTabletTripBroker = New TabletTripBroker
                myStartDate = myTabletTripBroker.GetMinTripDate(myYear)
                myEndDate = myTabletTripBroker.GetMaxTripDate(myYear)
            Else
                myStartDate = myClientBroker.GetMinStartTrip(myYear)
                myEndDate = myClientBroker.GetMaxEndTrip(myYear)
            End If
        ElseIf CurrentSubReportName = "Sportfish Catch Report" Then
            'then fill in the report based on the specific time period of the trip
            myStartDate = myClientBroker.GetMinStartTrip(myYear, TripName)
            ' A named trip narrows the range to that trip's start and end dates within the
            ' selected year.
            myEndDate = myClientBroker.GetMaxEndTrip(myYear, TripName)
        ElseIf CurrentReportName = "On Water Trip Report" And CurrentSubReportName = "Staff Sportfish Catch Report" Then
            myTripBroker = New TripBroker
            myStartDate = myTripBroker.GetMinTripDate()
            myEndDate = myTripBroker.GetMaxTripDate()
        ElseIf CurrentSubReportName = "Staff Sportfish Catch Report" Then
            'then fill in report based on entire year
            myStartDate = myClientBroker.GetMinStartTripStaff(myYear)
            myEndDate = myClientBroker.GetMaxEndTrip(myYear)
            If myStartDate = Nothing AndAlso myEndDate <> Nothing Then
                ' With no staff start date, the start becomes the day after the end date. The
                ' progress maximum computed below is then -1 + 1 = 0. Without an end date both
                ' fall back to the year below, so the days are not counted from year 1.
                myStartDate = DateAdd(DateInterval.Day, 1, myEndDate)
            End If
        End If

        ' Only the first lodge returned is used, and only for its name in the report title.
        myLodgeBroker = New LodgeBroker
        Lodges = myLodgeBroker.GetRecords

        Try
            ' Fallback range: a missing start becomes January 1 of the year. A missing end becomes
            ' today when the year is the current year, and December 31 otherwise.
            If myStartDate = Nothing Then
                myStartDate = New Date(myYear, 1, 1)
            End If
            If myEndDate = Nothing Then
                If Now.Year = myYear Then
                    myEndDate = Date.Now.Date
                End If
            End If
            If myEndDate = Nothing Then
                myEndDate = New Date(myYear, 12, 31)
            End If

            ' The form is disabled while the report is written, and the Finally block re-enables
            ' it. The progress bar starts at zero; its maximum is set once the date range is
            ' final.
            If Not m_ParentForm Is Nothing Then
                m_ParentForm.Enabled = False
                m_ParentForm.ProgressBar.Visible = True
                m_ParentForm.ProgressBar.BringToFront()
                m_ParentForm.ProgressBar.Minimum = 0
                m_ParentForm.ProgressBar.Value = 0
            End If

            ' The year is read back from Filter. The code takes the four characters that follow
            ' the exact prefix text, so the filter must start with that prefix followed by a
            ' four-digit year. Any other filter shape falls through to the current year. This year
            ' drives the title and the species list, while the date range above was built from the
            ' combo box year.
            If Filter.Contains("tablet_trip") Then
                myYear = Filter.Substring(" WHERE LTRIM(STRFTIME('%Y', tablet_trip.trip_date)) = '".Length, 4)
            ElseIf Filter.Contains("trip.trip_start_time") Then
                myYear = Filter.Substring(" WHERE LTRIM(STRFTIME('%Y', trip.trip_start_time)) = '".Length, 4)
            Else
                myYear = Now.Year
            End If

            Dim LodgeName As String = ""
            ' With no lodge records, a non-breaking space keeps the title's parentheses from being
            ' empty.
            If Lodges.Count > 0 Then
                LodgeName = Lodges(0).LodgeName
            Else
                LodgeName = "&nbsp;"
            End If

            ' The HTML page envelope is written only for browser output. The spreadsheet variant
            ' gets just the table markup.
            If Not ForExcel Then
                SW.WriteLine("<HTML>")
                SW.WriteLine("<HEAD>")
                SW.WriteLine("<TITLE>BRAVETRA Rec ELog Report</TITLE>")
                SW.WriteLine("<LINK REL=""Stylesheet"" type=""text/css"" HREF=""Styles.css"">")
                SW.WriteLine("</HEAD>")
                SW.WriteLine("<BODY>")
            End If

            SW.WriteLine(IIf(ForExcel, "<ss:Table>", "<TABLE BORDER=0 CELLPADDING=0 CELLSPACING=0 width=100%>"))
            SW.WriteLine("<TR>")
            SW.WriteLine("<TD class='bordertop borderleft borderbottom borderright title_background title_font' width=100%>")

            ' The title cell is left open here, so the optional trip name below lands inside the
            ' same cell before it is closed.
            SW.WriteLine("Sportfish Catch Program " & myYear & " (" & LodgeName & ")")

            ' The trip name is everything after the opening quote except the last two characters
            ' of the filter. For example, a filter ending in trip_name = 'North' followed by one
            ' more trailing character yields exactly North.
            If Filter.Contains("trip_name = '") Then
                Dim myStartPos As Integer = Filter.IndexOf("trip_name = '") + "trip_name = '".Length
                TripName = Filter.Substring(myStartPos, Filter.Length - myStartPos - 2)
            End If
            If TripName.Trim <> "" Then
                ' Spaces become non-breaking spaces and character code 150 becomes a non-breaking
                ' hyphen entity, so the trip name does not wrap inside the title cell.
                SW.WriteLine("&nbsp;-&nbsp;" & TripName.Replace(" ", "&nbsp;").Replace(Chr(150), "&#8209;") & "&nbsp;</TD>")
            Else
                SW.WriteLine("</TD>")
            End If
            SW.WriteLine("</TR>")

            ' A blank spacer row separates the title from the data table.
            SW.WriteLine("<TR>")
            SW.WriteLine("<TD>")
            SW.WriteLine("&nbsp;")
            SW.WriteLine("</TD>")
            SW.WriteLine("</TR>")
            SW.WriteLine(IIf(ForExcel, "", "</TABLE>"))
            ' With the NOFILTER value, no data is queried and no table is written. The output then
            ' holds only the title and the page envelope.
            If Filter <> "NOFILTER" Then

                'wait until here to call the GetTabletSportfishCatch sp because of limited page size

                Dim myReportBroker As New ReportBroker
                ' The data reader is chosen with the same report and sub report names that chose
                ' the date range, and it covers the final start and end dates.
                If CurrentReportName = "On Water Trip Report" Then
                    myDR = myReportBroker.GetHandheldSportfishCatch(myStartDate, myEndDate)
                ElseIf CurrentSubReportName = "Staff Sportfish Catch Report" Then
                    myDR = myReportBroker.GetTabletSportfishCatchStaff(myStartDate, myEndDate)
                Else
                    myDR = myReportBroker.GetTabletSportfishCatch(myStartDate, myEndDate)
                End If

                SW.WriteLine(IIf(ForExcel, "", "<TABLE BORDER=0  CELLPADDING=0 CELLSPACING=0 width=820>"))
                ' The first header row gives single-value columns ROWSPAN=2, and each
                ' Kept/Released pair a COLSPAN=2 parent cell. The sIndex numbers advance by two
                ' across a pair, so for example Coho Unmarked is 8 and its two sub-cells below are
                ' 8 and 9.
                SW.WriteLine(IIf(ForExcel, "<ss:Row>", "<TR>"))
                SW.WriteLine("<TD ROWSPAN=2 class='data_background borderleft borderright bordertop borderbottom center header' sIndex='1'>&nbsp;Date&nbsp;</TD>")
                SW.WriteLine("<TD ROWSPAN=2 class='data_background borderright bordertop borderbottom center header' sIndex='2'>&nbsp;Day&nbsp;of&nbsp;Week&nbsp;</TD>")
                SW.WriteLine("<TD ROWSPAN=2 class='data_background borderright bordertop borderbottom center header' sIndex='3'>&nbsp;Guide&nbsp;Name&nbsp;</TD>")
                SW.WriteLine("<TD ROWSPAN=2 class='data_background borderright bordertop borderbottom center header' sIndex='4'>&nbsp;No.&nbsp;of&nbsp;Anglers&nbsp;</TD>")
                SW.WriteLine("<TD ROWSPAN=2 class='data_background borderright bordertop borderbottom center header' sIndex='5'><NOBR>&nbsp;Stat&nbsp;Area(s)&nbsp;</NOBR></TD>")
                SW.WriteLine("<TD ROWSPAN=2 class='data_background borderright bordertop borderbottom center header' sIndex='6'><NOBR>&nbsp;Sub&nbsp;Area(s)&nbsp;</NOBR></TD>")
                SW.WriteLine("<TD ROWSPAN=2 class='data_background borderright bordertop borderbottom center header' sIndex='7'>&nbsp;Sockeye&nbsp;</TD>")
                SW.WriteLine("<TD COLSPAN=2 class='data_background borderright bordertop center header' sIndex='8'>&nbsp;Coho&nbsp;Unmarked&nbsp;</TD>")
                SW.WriteLine("<TD COLSPAN=2 class='data_background borderright bordertop center header' sIndex='10'>&nbsp;Coho&nbsp;AFC&nbsp;Mark&nbsp;</TD>")
                SW.WriteLine("<TD COLSPAN=2 class='data_background borderright bordertop center header' sIndex='12'>&nbsp;Coho&nbsp;Unknown&nbsp;</TD>")
                SW.WriteLine("<TD ROWSPAN=2 class='data_background borderright bordertop borderbottom center header' sIndex='14'>&nbsp;Pink&nbsp;</TD>")
                SW.WriteLine("<TD ROWSPAN=2 class='data_background borderright bordertop borderbottom center header' sIndex='15'>&nbsp;Chum&nbsp;</TD>")
                SW.WriteLine("<TD COLSPAN=2 class='data_background borderright bordertop center header' sIndex='16'>&nbsp;Chinook&nbsp;Unmarked&nbsp;</TD>")
                SW.WriteLine("<TD COLSPAN=2 class='data_background borderright bordertop center header' sIndex='18'>&nbsp;Chinook&nbsp;AFC&nbsp;Mark&nbsp;</TD>")
                SW.WriteLine("<TD COLSPAN=2 class='data_background borderright bordertop center header' sIndex='20'>&nbsp;Chinook&nbsp;Unknown&nbsp;</TD>")
                SW.WriteLine("<TD COLSPAN=2 class='data_background borderright bordertop center header' sIndex='22'>&nbsp;Halibut&nbsp;</TD>")
                SW.WriteLine("<TD COLSPAN=2 class='data_background borderright bordertop center header' sIndex='24'>&nbsp;Lingcod&nbsp;</TD>")
                SW.WriteLine("<TD ROWSPAN=2 class='data_background borderright bordertop borderbottom center header' sIndex='26'>&nbsp;Rockfish&nbsp;</TD>")

                'write species columns here
                Dim moSpeciesBroker As New SpeciesBroker
                ' The species list picks the extra columns after Rockfish. Its choice follows the
                ' same report, trip and staff cases as the date range, but uses the year parsed
                ' from Filter.
                Dim moSpeciesList As List(Of Species) = Nothing
                'report is for tablet species then use tablet species
                'report is staff sportfish catch then use all tablet species
                If CurrentReportName = "On Water Trip Report" Then
                    moSpeciesList = moSpeciesBroker.GetSportFishHandheldSpecies(myYear)
                ElseIf (TripName = "" Or TripName = "-- All --") And CurrentSubReportName = "Sportfish Catch Report" Then
                    moSpeciesList = moSpeciesBroker.GetSportFishTabletSpecies(myYear)
                ElseIf CurrentSubReportName = "Sportfish Catch Report" Then
                    moSpeciesList = moSpeciesBroker.GetSportFishTabletSpecies(TripName, myYear)
                Else
                    moSpeciesList = moSpeciesBroker.GetSportFishTabletSpeciesStaff(myYear)
                End If
                ' One header column is written per listed species, in list order. The per-row and
                ' total arrays below use the same index order.
                For Each myFoundSpecies As Species In moSpeciesList
                    SW.WriteLine("<TD ROWSPAN=2 CLASS='data_background borderright bordertop borderbottom center header'>&nbsp;" & myFoundSpecies.SpeciesName.Replace(" ", "&nbsp;") & "&nbsp;</TD>")
                Next
                ' Both arrays are index-aligned with moSpeciesList. myspecArray holds the current
                ' row's counts as strings, with an empty string meaning a blank cell, and
                ' myIntArray holds the grand totals. An empty list gives Count - 1 = -1, which
                ' makes zero-length arrays.
                Dim myspecArray(moSpeciesList.Count - 1) As String 'array of strings(not object type)
                Dim myIntArray(moSpeciesList.Count - 1) As Integer     'array of integers

                SW.WriteLine("</TR>")

                ' The second header row fills only the paired columns, with eight Kept/Released
                ' pairs. The ROWSPAN=2 cells above already occupy the remaining positions.
                SW.WriteLine("<TR>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='8'>&nbsp;Kept&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='9'>&nbsp;Released&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='10'>&nbsp;Kept&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='11'>&nbsp;Released&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='12'>&nbsp;Kept&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='13'>&nbsp;Released&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='16'>&nbsp;Kept&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='17'>&nbsp;Released&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='18'>&nbsp;Kept&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='19'>&nbsp;Released&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='20'>&nbsp;Kept&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='21'>&nbsp;Released&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='22'>&nbsp;Kept&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='23'>&nbsp;Released&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='24'>&nbsp;Kept&nbsp;</TD>")
                SW.WriteLine("<TD class='data_background borderright bordertop borderbottom center header' sIndex='25'>&nbsp;Released&nbsp;</TD>")
                SW.WriteLine("</TR>")

                ' These string fields hold the pending row's catch cells. An empty string means
                ' the cell is written as a blank space instead of a number.
                Dim Lodge_ID As String = ""
                Dim myAnglers As Integer = 0
                Dim SockeyeKept As String = ""

                Dim PinkKept As String = ""

                Dim ChumKept As String = ""

                Dim CohoKeptUnmarked As String = ""
                Dim CohoReleasedUnmarked As String = ""
                Dim CohoKeptMarked As String = ""
                Dim CohoReleasedMarked As String = ""
                Dim CohoKeptUnknown As String = ""
                Dim CohoReleasedUnknown As String = ""
                Dim ChinookKeptUnmarked As String = ""
                Dim ChinookReleasedUnmarked As String = ""
                Dim ChinookKeptMarked As String = ""
                Dim ChinookReleasedMarked As String = ""
                Dim ChinookKeptUnknown As String = ""
                Dim ChinookReleasedUnknown As String = ""
                Dim HalibutKept As String = ""
                Dim HalibutReleased As String = ""
                Dim LingcodKept As String = ""
                Dim LingcodReleased As String = ""
                Dim Rockfish As String = ""

                ' The Grand counters accumulate across all rows, and feed the Totals row after the
                ' loop.
                Dim GrandAnglers As Integer = 0

                Dim GrandSockeyeKept As Integer = 0
                Dim GrandPinkKept As Integer = 0
                Dim GrandChumKept As Integer = 0
                Dim GrandCohoKeptUnmarked As Integer = 0
                Dim GrandCohoReleasedUnmarked As Integer = 0
                Dim GrandCohoKeptMarked As Integer = 0
                Dim GrandCohoReleasedMarked As Integer = 0
                Dim GrandCohoKeptUnknown As Integer = 0
                Dim GrandCohoReleasedUnknown As Integer = 0
                Dim GrandChinookKeptUnmarked As Integer = 0
                Dim GrandChinookReleasedUnmarked As Integer = 0
                Dim GrandChinookKeptMarked As Integer = 0
                Dim GrandChinookReleasedMarked As Integer = 0
                Dim GrandChinookKeptUnknown As Integer = 0
                Dim GrandChinookReleasedUnknown As Integer = 0
                Dim GrandHalibutKept As Integer = 0
                Dim GrandHalibutReleased As Integer = 0
                Dim GrandLingcodKept As Integer = 0
                Dim GrandLingcodReleased As Integer = 0
                Dim GrandRockFish As Integer = 0
                Dim TripCounter As Integer = 0
                If Not m_ParentForm Is Nothing Then
                    ' There is one progress step per calendar day in the range. For example, a
                    ' start on the 1st and an end on the 3rd of a month gives a DateDiff of 2,
                    ' plus 1, which is 3 steps.
                    m_ParentForm.ProgressBar.Maximum = DateDiff(DateInterval.Day, myStartDate, myEndDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                End If
                Dim mySpecies As Species = Nothing

                Dim PreviousTripDate As Date = Nothing
                ' A sentinel value that means "no previous row". The guide-change test is skipped
                ' until the first row replaces it with a real guide name.
                Dim PreviousGuideName As String = NullInt.ToString
                Dim PreviousSubAreaName As String = ""
                ' The loop ends when the reader runs out of rows, or at a row whose trip date
                ' equals the default Date value.
                While (myDR.Read AndAlso CDate(myDR.Item("trip_date")) <> Nothing)
                    ' A change in trip date, guide name or sub area ends the current group. The
                    ' pending row's catch cells must then be written before a new row is opened.
                    ' Groups are contiguous only if the reader returns rows ordered by these keys;
                    ' otherwise a repeated key starts a separate row.
                    If PreviousTripDate <> Nothing AndAlso PreviousTripDate <> CDate(myDR.Item("trip_date")) Then
                        GoTo WriteTotals
                    End If

                    If (PreviousGuideName <> NullInt.ToString) AndAlso PreviousGuideName <> myDR.Item("guide_name").ToString Then
                        GoTo WriteTotals
                    End If

                    If PreviousTripDate <> Nothing AndAlso PreviousSubAreaName <> myDR.Item("sub_area").ToString Then
                        GoTo WriteTotals
                    End If

                    ' For a row in the same group, the write step is skipped and the row only adds
                    ' to the pending counts.
                    GoTo FirstModification

' Writes the catch cells of the group that just ended, and closes its table row. The cell order
' here must match the header order: Sockeye, the three Coho pairs, Pink, Chum, the three Chinook
' pairs, Halibut, Lingcod, Rockfish, then the extra species.
WriteTotals:
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(SockeyeKept = "", ">&nbsp;", " sType='Number'>" & SockeyeKept) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(CohoKeptUnmarked = "", ">&nbsp;", " sType='Number'>" & CohoKeptUnmarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(CohoReleasedUnmarked = "", ">&nbsp;", " sType='Number'>" & CohoReleasedUnmarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(CohoKeptMarked = "", ">&nbsp;", " sType='Number'>" & CohoKeptMarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(CohoReleasedMarked = "", ">&nbsp;", " sType='Number'>" & CohoReleasedMarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(CohoKeptUnknown = "", ">&nbsp;", " sType='Number'>" & CohoKeptUnknown) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(CohoReleasedUnknown = "", ">&nbsp;", " sType='Number'>" & CohoReleasedUnknown) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(PinkKept = "", ">&nbsp;", " sType='Number'>" & PinkKept) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(ChumKept = "", ">&nbsp;", " sType='Number'>" & ChumKept) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(ChinookKeptUnmarked = "", ">&nbsp;", " sType='Number'>" & ChinookKeptUnmarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(ChinookReleasedUnmarked = "", ">&nbsp;", " sType='Number'>" & ChinookReleasedUnmarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(ChinookKeptMarked = "", ">&nbsp;", " sType='Number'>" & ChinookKeptMarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(ChinookReleasedMarked = "", ">&nbsp;", " sType='Number'>" & ChinookReleasedMarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(ChinookKeptUnknown = "", ">&nbsp;", " sType='Number'>" & ChinookKeptUnknown) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(ChinookReleasedUnknown = "", ">&nbsp;", " sType='Number'>" & ChinookReleasedUnknown) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(HalibutKept = "", ">&nbsp;", " sType='Number'>" & HalibutKept) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(HalibutReleased = "", ">&nbsp;", " sType='Number'>" & HalibutReleased) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(LingcodKept = "", ">&nbsp;", " sType='Number'>" & LingcodKept) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(LingcodReleased = "", ">&nbsp;", " sType='Number'>" & LingcodReleased) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(Rockfish = "", ">&nbsp;", " sType='Number'>" & Rockfish) & "</TD>")

                    ' One cell per extra species, in list order, shown blank when no catch was
                    ' recorded for this row.
                    For Each SpeciesCatchCount As String In myspecArray
                        SW.WriteLine("<TD CLASS='borderright borderbottom info' valign=top" & IIf(SpeciesCatchCount.ToString = "", ">&nbsp;", " sType='Number'>" & SpeciesCatchCount.ToString) & "</TD>")
                    Next
                    SW.WriteLine("</TR>")
                    TripCounter += 1

' Also reached directly on the first row, because PreviousTripDate is still the default value and
' the first test below is true.
FirstModification:
                    If PreviousTripDate = Nothing OrElse PreviousTripDate <> CDate(myDR.Item("trip_date")) OrElse PreviousGuideName <> myDR.Item("guide_name").ToString OrElse PreviousSubAreaName <> myDR.Item("sub_area").ToString Then
                        ' Progress advances only when the trip date changes. Several guides or sub
                        ' areas on one date count as one step, which matches the per-day maximum
                        ' set above.
                        If PreviousTripDate = Nothing OrElse PreviousTripDate <> CDate(myDR.Item("trip_date")) Then
                            If Not m_ParentForm Is Nothing Then
                                m_ParentForm.ProgressBar.Value = m_ParentForm.ProgressBar.Value + 1
                            End If
                        End If

                        SW.WriteLine("<TR>")
                        ' The date cell joins the day number, a non-breaking hyphen and the
                        ' abbreviated month name, for example 5&#8209;Mar under an English
                        ' culture.
                        SW.WriteLine("<TD class='borderleft borderright borderbottom right info' valign=top>&nbsp;" & CDate(myDR.Item("trip_date")).Day & "&#8209;" & MonthName(CDate(myDR.Item("trip_date")).Month, True) & "&nbsp;</TD>")
                        SW.WriteLine("<TD class='borderright borderbottom info' valign=top>&nbsp;" & CDate(myDR.Item("trip_date")).DayOfWeek.ToString & "</TD>")

                        SW.WriteLine("<TD class='borderright borderbottom info' valign=top><NOBR>&nbsp;" & myDR.Item("guide_name").ToString & "&nbsp;</NOBR></TD>")
                        ' A database null for anglers counts as zero, which is shown as a blank
                        ' cell and adds nothing to GrandAnglers.
                        If TypeOf myDR.Item("anglers") Is DBNull Then
                            myAnglers = 0
                        Else
                            myAnglers = CInt(myDR.Item("anglers"))
                        End If
                        If myAnglers = 0 Then
                            SW.WriteLine("<TD class='borderright borderbottom info' valign=top>&nbsp;</TD>")
                        Else
                            SW.WriteLine("<TD class='borderright borderbottom info' valign=top sType='Number'>" & myAnglers & "</TD>")
                        End If
                        If (myDR.Item("stat_area").ToString) = "" Then
                            SW.WriteLine("<TD class='borderright borderbottom info' valign=top>&nbsp;</TD>")
                        Else
                            SW.WriteLine("<TD class='borderright borderbottom info' valign=top sType='Number'>" & (myDR.Item("stat_area").ToString) & "</TD>")
                        End If

                        SW.WriteLine("<TD class='borderright borderbottom info' valign=top><NOBR>" & IIf((myDR.Item("sub_area").ToString) = "", "&nbsp;", myDR.Item("sub_area").ToString) & "</NOBR></TD>")

                        ' The angler count is added once per written row, not once per reader row.
                        ' Angler values on later reader rows of the same group are not read.
                        GrandAnglers += myAnglers

                        ' Clears the pending catch values so that the new row starts blank.
                        ' Without this, counts from the previous group would carry into this one.
                        SockeyeKept = ""
                        PinkKept = ""
                        ChumKept = ""

                        CohoKeptUnmarked = ""
                        CohoReleasedUnmarked = ""
                        CohoKeptMarked = ""
                        CohoReleasedMarked = ""
                        CohoKeptUnknown = ""
                        CohoReleasedUnknown = ""
                        ChinookKeptUnmarked = ""
                        ChinookReleasedUnmarked = ""
                        ChinookKeptMarked = ""
                        ChinookReleasedMarked = ""
                        ChinookKeptUnknown = ""
                        ChinookReleasedUnknown = ""
                        HalibutKept = ""
                        HalibutReleased = ""
                        LingcodKept = ""
                        LingcodReleased = ""
                        Rockfish = ""

                        ' Extra species cells are cleared by index, because the array is reused
                        ' for every row.
                        For myId As Integer = 0 To (myspecArray.Count - 1)
                            myspecArray(myId) = ""
                        Next
                    End If

                    ' Empty kept or released values become "0", so that the numeric comparisons
                    ' with 0 below convert a number and not an empty string.
                    Dim myKept As String = myDR.Item("Total Kept").ToString
                    Dim myReleased As String = myDR.Item("Total Released").ToString

                    Dim myMarked As String = myDR.Item("marked").ToString

                    If myKept = "" Then myKept = "0"
                    If myReleased = "" Then myReleased = "0"

                    ' Rows are routed to columns by species name. Coho and Chinook are split
                    ' further by the marked value: "Unmarked", "Marked", or any other text, which
                    ' goes to the Unknown columns. For Sockeye, Pink, Chum and Rockfish, only kept
                    ' counts are used.
                    Select Case myDR.Item("species_name").ToString
                        Case "Sockeye"
                            If myKept <> 0 Then
                                If SockeyeKept = "" Then
                                    ' The Integer is stored as its string form. Later rows of the
                                    ' same group add to the parsed value, so kept values of 2 and
                                    ' then 3 give "2" and then "5".
                                    SockeyeKept = CInt(myKept)
                                Else
                                    Dim myInt As Integer = CInt(SockeyeKept)
                                    myInt = myInt + CInt(myKept)
                                    SockeyeKept = myInt
                                End If
                                GrandSockeyeKept += CInt(myKept)
                            End If
                        Case "Coho"
                            If myMarked = "Unmarked" Then
                                If myKept <> 0 Then
                                    CohoKeptUnmarked = myKept
                                    ' The grand counter adds the string count, which is converted
                                    ' to a number implicitly.
                                    GrandCohoKeptUnmarked += myKept
                                End If
                                If myReleased <> 0 Then
                                    CohoReleasedUnmarked = myReleased
                                    GrandCohoReleasedUnmarked += myReleased
                                End If
                            ElseIf myMarked = "Marked" Then
                                If myKept <> 0 Then
                                    CohoKeptMarked = myKept
                                    GrandCohoKeptMarked += myKept
                                End If
                                If myReleased <> 0 Then
                                    ' Val of an empty string is 0, so the first released value in
                                    ' a group starts from zero; later values in the same group are
                                    ' added to it.
                                    CohoReleasedMarked = CStr(CInt(Val(CohoReleasedMarked)) + CInt(myReleased))
                                    GrandCohoReleasedMarked += myReleased
                                End If
                            Else
                                If myKept <> 0 Then
                                    CohoKeptUnknown = myKept
                                    GrandCohoKeptUnknown += myKept
                                End If
                                If myReleased <> 0 Then
                                    CohoReleasedUnknown = myReleased
                                    GrandCohoReleasedUnknown += myReleased
                                End If
                            End If
                        Case "Pink"
                            If myKept <> 0 Then
                                If PinkKept = "" Then
                                    PinkKept = CInt(myKept)
                                Else
                                    Dim myInt As Integer = CInt(PinkKept)
                                    myInt = myInt + CInt(myKept)
                                    PinkKept = myInt
                                End If
                                GrandPinkKept += CInt(myKept)
                            End If
                        Case "Chum"
                            If myKept <> 0 Then
                                If ChumKept = "" Then
                                    ChumKept = CInt(myKept)
                                Else
                                    Dim myInt As Integer = CInt(ChumKept)
                                    myInt = myInt + CInt(myKept)
                                    ChumKept = myInt
                                End If
                                GrandChumKept += CInt(myKept)
                            End If
                        Case "Chinook"
                            If myMarked = "Unmarked" Then
                                If myKept <> 0 Then
                                    ChinookKeptUnmarked = myKept
                                    GrandChinookKeptUnmarked += myKept
                                End If
                                If myReleased <> 0 Then
                                    ChinookReleasedUnmarked = myReleased
                                    GrandChinookReleasedUnmarked += myReleased
                                End If
                            ElseIf myMarked = "Marked" Then
                                If myKept <> 0 Then
                                    ChinookKeptMarked = myKept
                                    GrandChinookKeptMarked += myKept
                                End If
                                If myReleased <> 0 Then
                                    ChinookReleasedMarked = myReleased
                                    GrandChinookReleasedMarked += myReleased
                                End If
                            Else
                                If myKept <> 0 Then
                                    ChinookKeptUnknown = myKept
                                    GrandChinookKeptUnknown += myKept
                                End If
                                If myReleased <> 0 Then
                                    ChinookReleasedUnknown = myReleased
                                    GrandChinookReleasedUnknown += myReleased
                                End If
                            End If
                        Case "Halibut"
                            If myKept <> 0 Then
                                HalibutKept = CStr(CInt(myKept))
                                GrandHalibutKept += CInt(myKept)
                            End If
                            If myReleased <> 0 Then
                                HalibutReleased = CStr(CInt(myReleased))
                                GrandHalibutReleased += CInt(myReleased)
                            End If
                        Case "Lingcod"
                            If myKept <> 0 Then
                                LingcodKept = CStr(CInt(myKept))
                                GrandLingcodKept += CInt(myKept)
                            End If
                            If myReleased <> 0 Then
                                LingcodReleased = CInt(myReleased)
                                GrandLingcodReleased += CInt(myReleased)
                            End If
                        Case "Rockfish"
                            If myKept <> 0 Then
                                Rockfish = CStr(CInt(myKept))
                                GrandRockFish += CInt(myKept)
                            End If
                        Case Else
                            ' A Species object with only its name set is built to find the extra
                            ' column. IndexOf depends on how Species compares for equality. A name
                            ' with no matching entry gives -1, and its count is not shown.
                            mySpecies = New Species
                            mySpecies.SpeciesName = myDR.Item("species_name").ToString
                            If myKept <> 0 And (moSpeciesList.IndexOf(mySpecies) > -1) Then
                                If myspecArray(moSpeciesList.IndexOf(mySpecies)) = "" Then
                                    myspecArray(moSpeciesList.IndexOf(mySpecies)) = CInt(myKept)
                                Else
                                    myspecArray(moSpeciesList.IndexOf(mySpecies)) = CInt(myspecArray(moSpeciesList.IndexOf(mySpecies))) + CInt(myKept)
                                End If
                                ' The grand total for an extra species is kept as an Integer at
                                ' the same index as its column.
                                myIntArray(moSpeciesList.IndexOf(mySpecies)) += CInt(myKept)
                            End If
                    End Select

                    If myKept = 0 Then myKept = ""
                    If myReleased = 0 Then myReleased = ""

                    ' The keys of this reader row become the comparison basis for the next row's
                    ' group-change tests.
                    PreviousTripDate = CDate(myDR.Item("trip_date"))
                    PreviousGuideName = myDR.Item("guide_name").ToString
                    PreviousSubAreaName = myDR.Item("sub_area").ToString
                End While

                ' After the loop, the last group's catch cells are still pending. They are written
                ' here only if at least one row was read; with no rows, only the Totals row
                ' follows the header.
                If PreviousTripDate <> Nothing Then

                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(SockeyeKept = "", ">&nbsp;", " sType='Number'>" & SockeyeKept) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(CohoKeptUnmarked = "", ">&nbsp;", " sType='Number'>" & CohoKeptUnmarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(CohoReleasedUnmarked = "", ">&nbsp;", " sType='Number'>" & CohoReleasedUnmarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(CohoKeptMarked = "", ">&nbsp;", " sType='Number'>" & CohoKeptMarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(CohoReleasedMarked = "", ">&nbsp;", " sType='Number'>" & CohoReleasedMarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(CohoKeptUnknown = "", ">&nbsp;", " sType='Number'>" & CohoKeptUnknown) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(CohoReleasedUnknown = "", ">&nbsp;", " sType='Number'>" & CohoReleasedUnknown) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(PinkKept = "", ">&nbsp;", " sType='Number'>" & PinkKept) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(ChumKept = "", ">&nbsp;", " sType='Number'>" & ChumKept) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(ChinookKeptUnmarked = "", ">&nbsp;", " sType='Number'>" & ChinookKeptUnmarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(ChinookReleasedUnmarked = "", ">&nbsp;", " sType='Number'>" & ChinookReleasedUnmarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(ChinookKeptMarked = "", ">&nbsp;", " sType='Number'>" & ChinookKeptMarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(ChinookReleasedMarked = "", ">&nbsp;", " sType='Number'>" & ChinookReleasedMarked) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(ChinookKeptUnknown = "", ">&nbsp;", " sType='Number'>" & ChinookKeptUnknown) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(ChinookReleasedUnknown = "", ">&nbsp;", " sType='Number'>" & ChinookReleasedUnknown) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(HalibutKept = "", ">&nbsp;", " sType='Number'>" & HalibutKept) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(HalibutReleased = "", ">&nbsp;", " sType='Number'>" & HalibutReleased) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(LingcodKept = "", ">&nbsp;", " sType='Number'>" & LingcodKept) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(LingcodReleased = "", ">&nbsp;", " sType='Number'>" & LingcodReleased) & "</TD>")
                    SW.WriteLine("<TD class='borderright borderbottom info' valign=top" & IIf(Rockfish = "", ">&nbsp;", " sType='Number'>" & Rockfish) & "</TD>")

                    For Each SpeciesCatchCount As String In myspecArray
                        SW.WriteLine("<TD CLASS='borderright borderbottom info' valign=top" & IIf(SpeciesCatchCount.ToString = "", ">&nbsp;", " sType='Number'>" & SpeciesCatchCount.ToString) & "</TD>")
                    Next
                    SW.WriteLine("</TR>")
                    TripCounter += 1
                End If


                SW.WriteLine("<TR>")
                ' The Totals label spans the date and day columns. The guide, stat area and sub
                ' area columns are left blank.
                SW.WriteLine("<TD class='borderleft borderright borderbottom totals' COLSPAN=2>&nbsp;Totals&nbsp;</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'>&nbsp;</TD>")
                ' A grand total below 1 is shown as a blank cell instead of zero.
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandAnglers < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandAnglers)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'>&nbsp;</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'>&nbsp;</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandSockeyeKept < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandSockeyeKept)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandCohoKeptUnmarked < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandCohoKeptUnmarked)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandCohoReleasedUnmarked < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandCohoReleasedUnmarked)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandCohoKeptMarked < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandCohoKeptMarked)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandCohoReleasedMarked < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandCohoReleasedMarked)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandCohoKeptUnknown < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandCohoKeptUnknown)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandCohoReleasedUnknown < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandCohoReleasedUnknown)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandPinkKept < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandPinkKept)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandChumKept < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandChumKept)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandChinookKeptUnmarked < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandChinookKeptUnmarked)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandChinookReleasedUnmarked < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandChinookReleasedUnmarked)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandChinookKeptMarked < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandChinookKeptMarked)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandChinookReleasedMarked < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandChinookReleasedMarked)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandChinookKeptUnknown < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandChinookKeptUnknown)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandChinookReleasedUnknown < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandChinookReleasedUnknown)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandHalibutKept < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandHalibutKept)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandHalibutReleased < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandHalibutReleased)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandLingcodKept < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandLingcodKept)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandLingcodReleased < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandLingcodReleased)) & "</TD>")
                SW.WriteLine("<TD class='borderright borderbottom totals'" & IIf(GrandRockFish < 1, ">&nbsp;", " sType='Number'>" & CStr(GrandRockFish)) & "</TD>")

                ' An Integer's ToString is never empty, so these extra species total cells always
                ' carry a number, zero included.
                For Each intCatch As Integer In myIntArray
                    SW.WriteLine("<TD CLASS='borderright borderbottom totals'" & IIf(intCatch.ToString = "", ">&nbsp;", " sType='Number'>" & intCatch.ToString) & "</TD>")
                Next

                SW.WriteLine("</TR>")
                SW.WriteLine(IIf(ForExcel, "</ss:Table>", "</TABLE>"))
                SW.Flush()
            End If

            If Not ForExcel Then
                SW.WriteLine("<BR />")
                SW.WriteLine("</BODY>")
                SW.WriteLine("</HTML>")
            End If

            ' On success, the reader is closed and the writer is flushed and closed. The caller's
            ' writer is therefore no longer usable after this method returns.
            If Not myDR Is Nothing AndAlso Not myDR.IsClosed Then myDR.Close()
            SW.Flush()
            SW.Close()

        Catch oEx As Exception
            ' Only the exception message is logged. The reader and writer are closed, and the
            ' exception is not rethrown, so the caller gets no error signal.
            LogManager.LogException(oEx.Message)
            If Not myDR Is Nothing AndAlso Not myDR.IsClosed Then myDR.Close()
            If Not SW Is Nothing Then SW.Close()
        Finally
            ' Runs on both paths. It re-enables the form, hides the progress bar, and resets its
            ' maximum to 100 for other users of the bar.
            If Not m_ParentForm Is Nothing Then
                m_ParentForm.Enabled = True
                m_ParentForm.ProgressBar.Visible = False
                m_ParentForm.ProgressBar.Maximum = 100
            End If
        End Try

    End Sub

End Class
