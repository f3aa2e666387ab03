Imports CREST.API
Imports OpenNETCF.IO.Serial
Imports System.Data.SQLite
Imports MapSuiteCore
Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing.Printing


Partial Public Class HomePageForm
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Builds two SQL fragments from the filter rows and returns them as one string wrapped in
    ''' TRIPFILTER and CATCHFILTER tags. Each row supplies a connector in SubItems(0), a column name
    ''' in the Tag of SubItems(1), an operator in SubItems(2) and a value in SubItems(3). The loops
    ''' stop at Count - 2, so the last row is never read, and a list of one row or Nothing gives
    ''' empty fragments.
    ''' </summary>
    Private Function GetFilterBy(ByVal ListViewItems() As ListViewItem) As String
        Dim Filter As String = ""
        Dim Catch_Filter As String = ""
        If (Not ListViewItems Is Nothing) Then
            If (ListViewItems.Count > 1) Then


                ' Counts the clauses written so far; the first clause opens with WHERE and each
                ' later one is preceded by its own connector.
                Dim firstFilter As Integer = 0
                For i As Integer = 0 To ListViewItems.Count - 2
                    Dim Item As ListViewItem = ListViewItems(i)

                    ' This first pass takes only guide name and trip date or time rows; all other
                    ' rows are left for the catch pass below.
                    If (Item.SubItems(1).Tag.ToString.Contains("guide_name") Or Item.SubItems(1).Tag = "trip_start_time" Or Item.SubItems(1).Tag = "trip_date") Then

                        Dim dateText As String = ""

                        If (Item.SubItems(1).Tag = "trip_start_time" Or Item.SubItems(1).Tag = "trip_date") Then

                            ' A date value becomes a yyyymmdd string with month and day padded to
                            ' two digits, so month 3 and day 7 give "03" and "07".
                            Dim filterDate As Date = Item.SubItems(3).Text
                            dateText = filterDate.Year & CDate(Item.SubItems(3).Text).Month.ToString.PadLeft(2, "0") & CDate(Item.SubItems(3).Text).Day.ToString.PadLeft(2, "0")

                        End If


                        If (Not dateText = "") Then
                            If firstFilter = 0 Then
                                Filter = "WHERE "
                                ' The column is rebuilt as year, month and day through STRFTIME
                                ' and joined with ||, so the comparison is done as text against
                                ' the same yyyymmdd form.
                                Filter = Filter & "LTrim(STRFTIME('%Y', " & Item.SubItems(1).Tag & ")) || " & "LTRIM(STRFTIME('%m', " & Item.SubItems(1).Tag & ")) || " & "LTRIM(STRFTIME('%d', " & Item.SubItems(1).Tag & "))" & " " & Item.SubItems(2).Text & " '" & dateText & "'"
                                firstFilter = firstFilter + 1
                            Else
                                Filter = Filter & " " & Item.SubItems(0).Text & " " & "LTrim(STRFTIME('%Y', " & Item.SubItems(1).Tag & ")) || " & "LTRIM(STRFTIME('%m', " & Item.SubItems(1).Tag & ")) || " & "LTRIM(STRFTIME('%d', " & Item.SubItems(1).Tag & "))" & " " & Item.SubItems(2).Text & " '" & dateText & "'"

                            End If
                        Else

                            If firstFilter = 0 Then
                                Filter = "WHERE "
                                ' Non-date values are quoted, and any single quote inside them is
                                ' doubled so that it stays inside the literal.
                                Filter = Filter & Item.SubItems(1).Tag & " " & Item.SubItems(2).Text & " '" & Item.SubItems(3).Text.Replace("'", "''") & "'"
                                firstFilter = firstFilter + 1
                            Else
                                Filter = Filter & " " & Item.SubItems(0).Text & " " & Item.SubItems(1).Tag & " " & Item.SubItems(2).Text & " '" & Item.SubItems(3).Text.Replace("'", "''") & "'"

                            End If


                        End If
                    End If

                Next
            End If
        End If

        If (Not ListViewItems Is Nothing) Then
            If (ListViewItems.Count > 1) Then


                ' This separate counter lets the catch fragment open with "AND (" whether or not
                ' the trip fragment already holds clauses.
                Dim secondFilter As Integer = 0
                For j As Integer = 0 To ListViewItems.Count - 2
                    Dim Item As ListViewItem = ListViewItems(j)

                    ' Every row that is not a trip field goes into the catch fragment, apart from
                    ' fish.released, which is handled below.
                    If Item.SubItems(1).Tag <> "guide_name" And Item.SubItems(1).Tag <> "trip_start_time" And Item.SubItems(1).Tag <> "trip_date" And Item.SubItems(1).Tag <> "fish.released" Then


                        If secondFilter = 0 Then
                            Catch_Filter = "AND ("
                            Catch_Filter = Catch_Filter & Item.SubItems(1).Tag & " " & Item.SubItems(2).Text & " '" & Item.SubItems(3).Text.Replace("'", "''") & "'"
                            secondFilter = secondFilter + 1
                        Else
                            Catch_Filter = Catch_Filter & " " & Item.SubItems(0).Text & " " & Item.SubItems(1).Tag & " " & Item.SubItems(2).Text & " '" & Item.SubItems(3).Text.Replace("'", "''") & "'"

                        End If
                    ElseIf Item.SubItems(1).Tag = "fish.released" Then
                        ' The released flag is compared with a bare 1 when the row reads "True"
                        ' and with 0 for any other text, without quotes.
                        If secondFilter = 0 And Item.SubItems(3).Text = "True" Then
                            Catch_Filter = "AND ("
                            Catch_Filter = Catch_Filter & Item.SubItems(1).Tag & " " & Item.SubItems(2).Text & " 1 "
                            secondFilter = secondFilter + 1
                        ElseIf secondFilter = 0 Then
                            Catch_Filter = "AND ( "
                            Catch_Filter = Catch_Filter & Item.SubItems(1).Tag & " " & Item.SubItems(2).Text & " 0 "
                            secondFilter = secondFilter + 1
                        Else
                            If Item.SubItems(3).Text = "True" Then
                                Catch_Filter = Catch_Filter & " " & Item.SubItems(0).Text & " " & Item.SubItems(1).Tag & " " & Item.SubItems(2).Text & " 1 "
                            Else
                                Catch_Filter = Catch_Filter & " " & Item.SubItems(0).Text & " " & Item.SubItems(1).Tag & " " & Item.SubItems(2).Text & " 0 "
                            End If
                        End If


                    End If
                Next
            End If
        End If
        ' The opening "AND (" is closed here only when a catch clause was written, so an empty
        ' catch fragment gets no stray parenthesis.
        If (Not Catch_Filter = "") Then
            Return "<TRIPFILTER>" & Filter & "</TRIPFILTER><CATCHFILTER>" & Catch_Filter & ")</CATCHFILTER>"
        Else
            Return "<TRIPFILTER>" & Filter & "</TRIPFILTER><CATCHFILTER>" & Catch_Filter & "</CATCHFILTER>"
        End If
    End Function
    ''' <summary>
    ''' Returns three strings: a WHERE clause for the map, then "True" or "False" for hiding
    ''' mammals, then the same for hiding fish. As in GetFilterBy, the last row of the list is
    ''' skipped.
    ''' </summary>
    Private Function GetMapFilterBy(ByVal ListViewItems() As ListViewItem) As String()

        ' Both flags start as "False" and become "True" only when a matching row is found.
        Dim MapFilter(2) As String
        MapFilter(0) = ""
        MapFilter(1) = "False"
        MapFilter(2) = "False"
        If (Not ListViewItems Is Nothing) Then
            If (ListViewItems.Count > 1) Then


                Dim firstFilter As Integer = 0
                For i As Integer = 0 To ListViewItems.Count - 2
                    Dim Item As ListViewItem = ListViewItems(i)
                    ' Hide rows are picked out by their display text in SubItems(1), not by the
                    ' Tag the other rows use.
                    If Item.SubItems(1).Text <> "Hide Mammal" And Item.SubItems(1).Text <> "Hide Fish" Then
                        Dim dateText As String = ""
                        If Item.SubItems(1).Tag = "fish.time" Then
                            ' Only the fish.time column is treated as a date; its value becomes
                            ' the same padded yyyymmdd string used for trip dates.
                            dateText = CDate(Item.SubItems(3).Text).Year & CDate(Item.SubItems(3).Text).Month.ToString.PadLeft(2, "0") & CDate(Item.SubItems(3).Text).Day.ToString.PadLeft(2, "0")

                        End If
                        If (Not dateText = "") Then
                            If firstFilter = 0 Then
                                ' The clause opens with a parenthesis, which is closed once after
                                ' the loop.
                                MapFilter(0) = "WHERE ("
                                MapFilter(0) = MapFilter(0) & "LTrim(STRFTIME('%Y', " & Item.SubItems(1).Tag & ")) || " & "LTRIM(STRFTIME('%m', " & Item.SubItems(1).Tag & ")) || " & "LTRIM(STRFTIME('%d', " & Item.SubItems(1).Tag & "))" & " " & Item.SubItems(2).Text & " '" & dateText & "'"

                                firstFilter = firstFilter + 1
                            Else
                                MapFilter(0) = MapFilter(0) & " " & Item.SubItems(0).Text & " " & "LTrim(STRFTIME('%Y', " & Item.SubItems(1).Tag & ")) || " & "LTRIM(STRFTIME('%m', " & Item.SubItems(1).Tag & ")) || " & "LTRIM(STRFTIME('%d', " & Item.SubItems(1).Tag & "))" & " " & Item.SubItems(2).Text & " '" & dateText & "'"

                            End If
                        Else

                            If firstFilter = 0 Then
                                MapFilter(0) = "WHERE ("
                                MapFilter(0) = MapFilter(0) & Item.SubItems(1).Tag & " " & Item.SubItems(2).Text & " '" & Item.SubItems(3).Text.Replace("'", "''") & "'"
                                firstFilter = firstFilter + 1
                            Else
                                MapFilter(0) = MapFilter(0) & " " & Item.SubItems(0).Text & " " & Item.SubItems(1).Tag & " " & Item.SubItems(2).Text & " '" & Item.SubItems(3).Text.Replace("'", "''") & "'"

                            End If


                        End If
                    ElseIf Item.SubItems(1).Text = "Hide Mammal" Then
                        MapFilter(1) = "True"
                    ElseIf Item.SubItems(1).Text = "Hide Fish" Then
                        MapFilter(2) = "True"
                    End If
                Next
            End If
        End If
        ' With no rows other than hide rows, the clause stays empty and no closing parenthesis is
        ' added.
        If Not MapFilter(0) = "" Then
            MapFilter(0) = MapFilter(0) & ")"
        End If
        Return MapFilter
    End Function
    ''' <summary>
    ''' Writes the HTML report chosen by the current report globals to the ReportManager file, then
    ''' points the browser at that file.
    ''' </summary>
    Public Sub RefreshReport(ByVal Filter As String)
        Dim report As ReportManager = New ReportManager(Me)
        ' The writer opened on the HTML file is passed to whichever report method runs below.
        Dim StreamWriter As StreamWriter = openFile(ReportManager.HTMLFileName)

        ' Sub-report and report names are tested in one chain, so the first match in this order
        ' decides which writer runs.
        If Globals.CurrentSubReportName = "Sportfish Catch Report" Then
            report.writeSportfishCatchReport("Sportfish Catch Report", Filter, TripNameComboBox.Text, StreamWriter, False)
        ElseIf Globals.CurrentSubReportName = "Staff Sportfish Catch Report" Then
            report.writeSportfishCatchReport("Staff Sportfish Catch Report", Filter, TripNameComboBox.Text, StreamWriter, False)
        ElseIf Globals.CurrentSubReportName = "Halibut Biosample Report" Then
            ' The biosample report receives the page number plus one.
            report.writeBiosampleReport("Halibut Biosample Report", Filter, BioSamplePageNumber + 1, StreamWriter, False)
        ElseIf (Globals.CurrentReportName = "Guest Report") Then
            report.WriteGuestReport(Filter, StreamWriter)
        ElseIf (Globals.CurrentSubReportName = "Trip Weight Report") Then
            report.WriteTripWeightReport(Filter, StreamWriter)
        ElseIf (Globals.CurrentReportName = "Trip Catch Report") Then
            report.WriteLodgeGuestReport("Trip Catch Report", Filter, StreamWriter, False)
        ElseIf (Globals.CurrentReportName = "Guest Catch Report") Then
            report.WriteMurphysGuestReport("Guest Catch Report", Filter, StreamWriter, False)
        ElseIf (Globals.CurrentReportName = "On Water Trip Report") Then
            ' IsPiecesReport switches the report into its "PIECES" mode, which the trip reports
            ' and their filter share.
            If Not IsPiecesReport Then
                report.writeReport("On Water Trip Report", Filter, "", StreamWriter)
            Else
                report.writeReport("On Water Trip Report", Filter, "PIECES", StreamWriter)
            End If
        ElseIf (Globals.CurrentReportName = "Dock Side Trip Report") Then
            If Not IsPiecesReport Then
                report.writeReport("Dock Side Trip Report", Filter, "", StreamWriter)
            Else
                report.writeReport("Dock Side Trip Report", Filter, "PIECES", StreamWriter)
            End If
        ElseIf (Globals.CurrentReportName = "Dock Side Released Report") Then
            report.writeReport("Dock Side Released Report", Filter, "", StreamWriter)
        ElseIf (Globals.CurrentReportName = "Fish Board Report") Then
            report.writeFishBoardReport("Fish Board Report", Filter, StreamWriter)
        End If

        ' Keeps the filter that was just used in LastFilter.
        LastFilter = Filter

        ' The browser loads the generated file through a file URI rather than from a string held
        ' in memory.
        ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)
    End Sub

    ''' <summary>
    ''' Passes the clause and the two "True"/"False" strings, in the form GetMapFilterBy returns
    ''' them, on to MapManager.LoadPoints.
    ''' </summary>
    Public Sub RefreshMap(ByVal Filter As String, ByVal HideMammal As String, ByVal HideFish As String)
        MapManager.LoadPoints(Filter, HideMammal, HideFish)
    End Sub
End Class
