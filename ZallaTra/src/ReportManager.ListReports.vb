' Builds HTML fragments for reports. GenerateListReport turns each row of a SQLite query into a
' block of name/value table rows, using GetData to render and escape each value. SetupProgressBar
' sizes the main form's progress bar from ReportBroker's row count before the query runs. The list
' loop then advances the bar one step per row, and FinalizeProgressBar fills and hides it.
' GetHeaders, SquareData and HasRecords are protected helpers, and DocumentCompleted and
' PopulateReportTypeCB are empty overridable members.
Imports System.Data.SQLite

Partial Public Class ReportManager

#Region "List Reports"

    ''' <summary>
    ''' Stores the settings in m_ReportSettings and returns the HTML as a string. On failure the
    ''' error is logged, the progress bar is run to full and hidden, and whatever HTML had been
    ''' built so far is returned instead of an exception.
    ''' </summary>
    Public Overridable Function GenerateListReport(ByVal ReportSettings As ReportSettings, ByVal OrderBy As String, ByVal Filter As String, ByVal MainForm As HomePageForm) As String
        m_ReportSettings = ReportSettings
        Dim TotalStr As String = ""
        ' The command text is saved here and restored in Finally, so any change made to it while
        ' building the report does not carry over to the next use of ReportSettings.SelectCommand.
        Dim Originalcommand As String = ReportSettings.SelectCommand.CommandText
        Dim reader As SQLiteDataReader = Nothing
        Try
            ' This must run before GetReport, because the progress bar's Maximum, never below 1,
            ' is also used below to size the cell array.
            SetupProgressBar(ReportSettings.SelectCommand, MainForm, Filter)
            Dim strs() As String = Nothing
            Dim n As Integer = 1
            ' SQLite errors are logged here and rethrown to the outer Catch, which logs them again
            ' and finalizes the progress bar.
            Try
                Dim reportBroker As New ReportBroker
                reader = reportBroker.GetReport(ReportSettings.SelectCommand, OrderBy, Filter)
            Catch ex As SQLiteException
                LogManager.LogException(ex.Message)
                Throw ex
            End Try


            TotalStr = "<TABLE CELLPADDING=0 CELLSPACING=0 WIDTH=100%>"
            TotalStr += "<TR>"
            TotalStr += "<TD COLSPAN=2 CLASS='title'>"
            TotalStr += "&nbsp;" & ReportSettings.ReportTitle & "&nbsp;"
            TotalStr += "</TD>"
            TotalStr += "</TR>"
            TotalStr += "<TR>"
            TotalStr += "<TD COLSPAN=2>&nbsp;&nbsp;&nbsp;</TD>"
            TotalStr += "</TR>"
            ' Each row takes two slots per field plus one separator slot, and ReDim sets the upper
            ' bound, so there is one spare slot. For 3 rows of 4 fields the bound is 3 * 9 = 27,
            ' giving 28 slots of which 27 are used. Slots left as Nothing join as empty strings.
            ReDim strs(MainForm.ProgressBar.Maximum * (1 + (reader.FieldCount * 2)))
            Dim i As Integer = 0
            While reader.Read()
                For j As Integer = 0 To reader.FieldCount - 1
                    ' Formatted names get a trailing colon; raw names do not.
                    If ReportSettings.FormattedColumnNames Then
                        strs(i) = "<TR><TD CLASS='header'><STRONG><NOBR>&nbsp;" & ReportGlobals.FormatColumnNames(reader.GetName(j)) & ":&nbsp;</NOBR></STRONG></TD>"
                    Else
                        strs(i) = "<TR><TD CLASS='header'><STRONG><NOBR>&nbsp;" & reader.GetName(j) & "&nbsp;</NOBR></STRONG></TD>"
                    End If
                    i += 1
                    strs(i) = "<TD CLASS='data' WIDTH=100%>&nbsp;<NOBR>" & GetData(reader(j)) & "</NOBR>&nbsp;</TD></TR>"
                    i += 1
                Next
                strs(i) = "<TR><TD COLSPAN=2>&nbsp;<HR>&nbsp;</TD></TR>"
                i += 1
                MainForm.ProgressBar.Value += 1
            End While
            reader.Close()
            ' All cells are joined with spaces in one step rather than appended to TotalStr one by
            ' one.
            TotalStr += Join(strs, " ") & "</TABLE>"

        Catch ex As Exception
            If reader IsNot Nothing Then
                If reader.IsClosed = False Then
                    reader.Close()
                End If
            End If
            LogManager.LogException(ex.Message)
            FinalizeProgressBar(MainForm)

        Finally
            ReportSettings.SelectCommand.CommandText = Originalcommand
        End Try
        Return TotalStr
    End Function

    ''' <summary>
    ''' Builds one header row. Every column but the last gets top, bottom and left borders, and the
    ''' last also gets a right border, so the row is closed on both sides. With one field the loop
    ''' is skipped and only the last cell is written. HeaderNoBreak wraps names in NOBR, and
    ''' FormatColumnNames runs them through ReportGlobals.FormatColumnNames.
    ''' </summary>
    Protected Overridable Function GetHeaders(ByVal reader As SQLiteDataReader, ByVal FormatColumnNames As Boolean, ByVal HeaderNoBreak As Boolean) As String
        Dim TotalStr As String = "<TR>"
        For i As Integer = 0 To reader.FieldCount - 2
            If FormatColumnNames And HeaderNoBreak Then
                TotalStr += "<TD CLASS='header bordertop borderbottom borderleft'><NOBR>" & ReportGlobals.FormatColumnNames(reader.GetName(i)) & "</NOBR></TD>"
            ElseIf HeaderNoBreak Then
                TotalStr += "<TD CLASS='header bordertop borderbottom borderleft'><NOBR>" & reader.GetName(i) & "</NOBR></TD>"
            ElseIf FormatColumnNames Then
                TotalStr += "<TD CLASS='header bordertop borderbottom borderleft'>" & ReportGlobals.FormatColumnNames(reader.GetName(i)) & "</TD>"
            Else
                TotalStr += "<TD CLASS='header bordertop borderbottom borderleft'>" & reader.GetName(i) & "</TD>"
            End If
        Next
        If FormatColumnNames And HeaderNoBreak Then
            TotalStr += "<TD CLASS='header bordertop borderbottom borderleft borderright'><NOBR>" & ReportGlobals.FormatColumnNames(reader.GetName(reader.FieldCount - 1)) & "</NOBR></TD>"
        ElseIf HeaderNoBreak Then
            TotalStr += "<TD CLASS='header bordertop borderbottom borderleft borderright'><NOBR>" & reader.GetName(reader.FieldCount - 1) & "</NOBR></TD>"
        ElseIf FormatColumnNames Then
            TotalStr += "<TD CLASS='header bordertop borderbottom borderleft borderright'>" & ReportGlobals.FormatColumnNames(reader.GetName(reader.FieldCount - 1)) & "</TD>"
        Else
            TotalStr += "<TD CLASS='header bordertop borderbottom borderleft borderright'>" & reader.GetName(reader.FieldCount - 1) & "</TD>"
        End If
        TotalStr += "</TR>"
        Return TotalStr
    End Function

    ''' <summary>
    ''' Renders one value as HTML cell text. Nothing, DBNull, empty and blank strings become
    ''' &amp;nbsp;. A DateTime with a time part becomes year-month-day, then &amp;nbsp;, then a
    ''' two-digit hour and minute, and jumps past the long-date branch. A DateTime at midnight
    ''' becomes ToLongDateString with its spaces turned into &amp;nbsp;. Booleans become True or
    ''' False.
    ''' </summary>
    Protected Function GetData(ByVal obj As Object) As String
        Dim retstr As String = ""

        If obj Is Nothing Then
            retstr = "&nbsp;"
        ElseIf obj Is DBNull.Value Then
            retstr = "&nbsp;"
        Else
            If obj.GetType Is GetType(DateTime) Then
                If CDate(obj).TimeOfDay <> TimeSpan.Zero Then
                    Dim d As Date = CDate(obj)
                    retstr = d.Year & "-" & d.Month.ToString.PadLeft(2, "0"c) & "-" & d.Day.ToString.PadLeft(2, "0"c) & "&nbsp;" & d.Hour.ToString.PadLeft(2, "0"c) & ":" & d.Minute.ToString.PadLeft(2, "0"c)
                    GoTo skip
                End If
            End If
            If obj.GetType Is GetType(DateTime) Then
                Dim d As Date = CDate(obj)
                retstr = d.ToLongDateString.Replace(" ", "&nbsp;")
            ElseIf obj.GetType Is GetType(Boolean) Then
                If CBool(obj) Then
                    retstr = "True"
                Else
                    retstr = "False"
                End If
            ElseIf obj.ToString = "" Then
                retstr = "&nbsp;"
            Else
                retstr = obj.ToString
            End If
        End If
skip:
        ' For example, a plain value a<b-c comes out as a&lt;b&#8209;c. Values holding a full
        ' BUTTON element are returned unchanged, so their markup stays active.
        If retstr.Trim = "" Then
            Return "&nbsp;"
        ElseIf retstr.Contains("<NOBR>") And retstr.Contains("</NOBR>") Then
            ' Hyphens become non-breaking hyphens so values do not wrap at them. Ampersands are
            ' not escaped, so the &nbsp; added for dates above survives. Only NOBR tags are
            ' restored after escaping the angle brackets.
            retstr = retstr.Replace("-", "&#8209;").Replace("<", "&lt;").Replace(">", "&gt;")
            retstr = retstr.Replace("&lt;NOBR&gt;", "<NOBR>").Replace("&lt;/NOBR&gt;", "</NOBR>")
            Return retstr
        ElseIf retstr.Contains("<BUTTON") And retstr.Contains("</BUTTON>") Then
            Return retstr
        Else
            Return retstr.Replace("-", "&#8209;").Replace("<", "&lt;").Replace(">", "&gt;")
        End If

    End Function

    ''' <summary>
    ''' This overload counts by table name instead of by command. A zero count becomes 1, so Maximum
    ''' is never 0 and Value / Maximum stays defined.
    ''' </summary>
    Protected Sub SetupProgressBar(ByVal Tablename As String, ByVal MainForm As HomePageForm, ByVal Filter As String)
        Dim ReportBroker As New ReportBroker
        Dim count As Integer
        count = ReportBroker.GetCount(Tablename, Filter)
        If count = 0 Then
            count = 1
        End If
        MainForm.ProgressBar.Value = 0
        MainForm.ProgressBar.Maximum = count
        MainForm.ProgressBar.BringToFront()
        MainForm.ProgressBar.Visible = True
        ' Refresh paints the bar now, before the report loop keeps the calling thread busy.
        MainForm.Refresh()
    End Sub

    ''' <summary>
    ''' Same as the table-name overload, but counts the rows of SelectCommand under Filter.
    ''' </summary>
    Protected Sub SetupProgressBar(ByVal SelectCommand As SQLiteCommand, ByVal MainForm As HomePageForm, ByVal Filter As String)
        Dim ReportBroker As New ReportBroker
        Dim count As Integer
        count = ReportBroker.GetCount(SelectCommand, Filter)
        If count = 0 Then
            count = 1
        End If
        MainForm.ProgressBar.Value = 0
        MainForm.ProgressBar.Maximum = count
        MainForm.ProgressBar.BringToFront()
        MainForm.ProgressBar.Visible = True
        MainForm.Refresh()
    End Sub

    ''' <summary>
    ''' Steps the bar from its current value to Maximum with a 30 ms pause per step, then holds it
    ''' full for 200 ms and hides it; these sleeps block the calling thread. At Value 2 of 5 that is
    ''' three steps, about 90 ms, before the final pause. A Maximum of 0 or less is set to 1 and
    ''' filled at once.
    ''' </summary>
    Protected Sub FinalizeProgressBar(ByVal MainForm As HomePageForm)
        If MainForm.ProgressBar.Maximum > 0 Then
            For i As Integer = MainForm.ProgressBar.Value + 1 To MainForm.ProgressBar.Maximum
                MainForm.ProgressBar.Value = i
                Threading.Thread.Sleep(30)
            Next
        Else
            MainForm.ProgressBar.Maximum = 1
            MainForm.ProgressBar.Value = MainForm.ProgressBar.Maximum
        End If
        MainForm.ProgressBar.Value = MainForm.ProgressBar.Maximum
        Threading.Thread.Sleep(200)
        MainForm.ProgressBar.Visible = False
    End Sub

#End Region

#Region "Document Completed"

    ''' <summary>
    ''' Empty in this class; being overridable, a derived class can supply its own behaviour.
    ''' </summary>
    Public Overridable Sub DocumentCompleted(ByVal ReportBrowser As WebBrowser, ByVal ProgressBar As CustomProgressBar)

    End Sub

#End Region

#Region "ComboBOX Selection"

    ''' <summary>
    ''' Empty in this class; a derived class can override it to fill the combo box.
    ''' </summary>
    Public Overridable Sub PopulateReportTypeCB(ByVal CB As ToolStripComboBox)

    End Sub

#End Region

    ''' <summary>
    ''' Looks at column 0 of the reader's current row and returns True unless it holds DBNull. Any
    ''' exception while reading it is logged and gives False, so this never throws.
    ''' </summary>
    Protected Function HasRecords(ByVal reader As SQLiteDataReader) As Boolean
        Dim rtnval As Boolean
        Try
            rtnval = reader(0) IsNot DBNull.Value
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Return False
        End Try
        Return rtnval
    End Function

    ''' <summary>
    ''' Lays data out one character per 30px bordered cell, with at least MinSquares cells; extra
    ''' cells hold &amp;nbsp;. For data AB and MinSquares 4 there are four cells: A, B and two
    ''' blanks, while ABCDE with MinSquares 4 gets five. Only the first cell has a left border, so
    ''' neighbouring cells share one border line.
    ''' </summary>
    Protected Function SquareData(ByVal data As String, ByVal MinSquares As Integer) As String
        Dim numSquares As Integer = MinSquares
        If data.Length > numSquares Then
            numSquares = data.Length
        End If

        Dim rtnstr As String = ""
        rtnstr = "<TABLE CELLPADDING=0 CELLSPACING=0><TR>"
        For i As Integer = 0 To numSquares - 1
            If i = 0 Then
                rtnstr += "<TD CLASS='data_log square_bordertop square_borderbottom square_borderright square_borderleft centertext'  width=30px>&nbsp;"
            Else
                rtnstr += "<TD CLASS='data_log square_bordertop square_borderbottom square_borderright centertext'  width=30px>&nbsp;"
            End If
            If i < data.Length Then
                rtnstr += data.Chars(i)
            Else
                rtnstr += "&nbsp;"
            End If
            rtnstr += "&nbsp;"
        Next
        rtnstr += "</TR></TABLE>"

        Return rtnstr
    End Function

End Class
