' Exports the rows of a SQLite query to a comma-separated text file. It runs either on the calling
' thread while advancing a CustomProgressBar, or inside a BackgroundWorker that reports
' percentages and honours cancellation. Both public methods follow the same order: open the output
' file, get the row count and the reader from ReportBroker, write a header line of column names,
' then write one line per row built by GetInfoStr. The reader, the command's connection and the
' writer are closed on both success and failure. GenerateCSV rethrows errors, while
' GenerateCSVWorker returns False.
Imports System.Data.SQLite
Imports System.IO

Public Class CSVManager

#Region "Generate CSV"

    ''' <summary>
    ''' Returns True once every row is written. On failure, the error is logged after the reader,
    ''' connection and writer are closed, then rethrown, so callers get an exception rather than
    ''' False.
    ''' </summary>
    Public Function GenerateCSV(ByVal SelectCommand As SQLiteCommand, ByVal ReportTitle As String, ByVal OrderBy As String, ByVal Filter As String, _
                                ByVal FormatColumnNames As Boolean, ByVal Filename As String, ByVal ProgressBar As CustomProgressBar) As Boolean
        Dim mStream As System.IO.StreamWriter = Nothing
        Dim reader As SQLiteDataReader = Nothing
        Try
            ' The file is opened before the query runs, so an existing file at Filename is already
            ' emptied if the count or query then fails.
            mStream = openFile(Filename)

            Dim ReportBroker As New ReportBroker
            Dim tablecount As Integer = ReportBroker.GetCount(SelectCommand, Filter)
            ' The bar must have a nonzero Maximum. Its current fill ratio is scaled to the row
            ' count and the rows are added on top. A bar at 50 of 100 with 200 rows gets Maximum
            ' 300 and Value 100, because Value is the ratio scaled to the row count.
            Dim ratio As Decimal = ProgressBar.Value / ProgressBar.Maximum
            ProgressBar.Maximum = CInt(Decimal.Ceiling(ratio * tablecount)) + tablecount
            ProgressBar.Value = CInt(Decimal.Ceiling(ratio * tablecount))

            reader = ReportBroker.GetReport(SelectCommand, OrderBy, Filter)

            ' Each header cell is a column name, optionally passed through
            ' ReportGlobals.FormatColumnNames and followed by a comma. The WriteLine after the
            ' loop adds one more comma and ends the header line.
            For j As Integer = 0 To reader.FieldCount - 1
                If Not FormatColumnNames Then
                    mStream.Write(reader.GetName(j) + ",")
                Else
                    mStream.Write(ReportGlobals.FormatColumnNames(reader.GetName(j)) + ",")
                End If

            Next
            mStream.WriteLine(",")

            While reader.Read()
                ' The bar moves one step per row read, on top of the scaled starting value, so it
                ' reaches the new Maximum once all counted rows have been read.
                ProgressBar.Value += 1
                For i As Integer = 0 To reader.FieldCount - 1
                    mStream.Write(GetInfoStr(reader.Item(i)))
                Next
                mStream.WriteLine(",")
            End While
            reader.Close()
            ' The command's connection is closed here and also on failure, so a caller must reopen
            ' it before reusing SelectCommand.
            SelectCommand.Connection.Close()

            mStream.Close()

        Catch ex As Exception
            If reader IsNot Nothing Then
                reader.Close()
            End If
            SelectCommand.Connection.Close()
            LogManager.LogException(ex.Message)

            If mStream IsNot Nothing Then
                mStream.Close()
            End If

            Throw ex
        End Try

        Return True
    End Function

    Public Function GenerateCSVWorker(ByVal SelectCommand As SQLiteCommand, ByVal ReportTitle As String, ByVal OrderBy As String, ByVal Filter As String, _
              ByVal FormatColumnNames As Boolean, ByVal Filename As String, ByVal Worker As System.ComponentModel.BackgroundWorker) As Boolean

        Dim mStream As System.IO.StreamWriter = Nothing
        Dim reader As SQLiteDataReader = Nothing
        Try
            mStream = openFile(Filename)

            Dim ReportBroker As New ReportBroker
            Dim tablecount As Integer = ReportBroker.GetCount(SelectCommand, Filter)
            ' With ratio fixed at 0, the maximum is just the row count and counting starts at 0,
            ' so the reported percentage depends only on rows written.
            Dim ratio As Decimal = 0
            Dim ProgressBarMax As Integer = CInt(Decimal.Ceiling(ratio * tablecount)) + tablecount
            Dim ProgressBarVal As Integer = CInt(Decimal.Ceiling(ratio))

            reader = ReportBroker.GetReport(SelectCommand, OrderBy, Filter)

            For j As Integer = 0 To reader.FieldCount - 1
                If Not FormatColumnNames Then
                    mStream.Write(reader.GetName(j) + ",")
                Else
                    mStream.Write(ReportGlobals.FormatColumnNames(reader.GetName(j)) + ",")
                End If

            Next
            mStream.WriteLine(",")

            ' CancellationPending is checked before each row, so a cancelled worker stops after
            ' the current line. The file is then closed with the rows written so far, and the
            ' method still returns True.
            While reader.Read And Not Worker.CancellationPending
                ProgressBarVal += 1
                For i As Integer = 0 To reader.FieldCount - 1
                    mStream.Write(GetInfoStr(reader.Item(i)))
                Next
                mStream.WriteLine(",")
                ' The progress reported is a percentage rounded to a whole number. With 10
                ' rows, row 1 reports 10 and row 10 reports 100.
                Worker.ReportProgress(CInt(Math.Round((ProgressBarVal / ProgressBarMax) * 100, 0, MidpointRounding.AwayFromZero)))

            End While
            reader.Close()
            SelectCommand.Connection.Close()

            mStream.Close()

        Catch ex As Exception
            ' Unlike GenerateCSV, errors are logged and reported by returning False rather than
            ' rethrown.
            If reader IsNot Nothing Then
                reader.Close()
            End If
            SelectCommand.Connection.Close()
            LogManager.LogException(ex.Message)

            If mStream IsNot Nothing Then
                mStream.Close()
            End If
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Turns one field into a quoted CSV cell followed by a comma. Nothing and DBNull give an empty
    ''' quoted cell. A DateTime keeps only its date, as the year, a two-digit month and a two-digit
    ''' day joined by hyphens. Other values use their string form.
    ''' </summary>
    Private Function GetInfoStr(ByVal obj As Object) As String
        Dim tempstr As String = ""
        If obj Is Nothing Then
            tempstr = ""
        Else
            If obj Is DBNull.Value Then
                tempstr = ""
            ElseIf obj.GetType Is GetType(String) Then
                tempstr = CStr(obj)
            ElseIf obj.GetType Is GetType(Integer) Then
                tempstr = CStr(obj).ToString
            ElseIf obj.GetType Is GetType(Decimal) Then
                tempstr = CStr(obj).ToString

            ElseIf obj.GetType Is GetType(DateTime) Then
                tempstr = CDate(obj).Year & "-" & (CDate(obj).Month.ToString.PadLeft(2, "0"c)) & "-" & (CDate(obj).Day.ToString.PadLeft(2, "0"c))

            Else
                tempstr = obj.ToString
            End If

        End If

        ' CrLf pairs are replaced before lone Cr and Lf, so each line break becomes a single
        ' space; then embedded quotes are doubled. For example, the text say "hi" becomes "say
        ' ""hi""", including the trailing comma.
        Return """" & tempstr.Replace(ControlChars.NewLine, " ").Replace(ControlChars.CrLf, " ").Replace(ControlChars.Cr, " ").Replace(ControlChars.Lf, " ").Replace(ControlChars.Quote, ControlChars.Quote & ControlChars.Quote) & """" & ","

    End Function

    ''' <summary>
    ''' FileMode.Create makes a new file or empties an existing one, and FileShare.Read lets other
    ''' processes read it while it is being written. Closing the returned StreamWriter also closes
    ''' the FileStream.
    ''' </summary>
    Private Function openFile(ByVal ReportFileName As String) As System.IO.StreamWriter
        Dim thisstream As FileStream
        thisstream = New FileStream(ReportFileName, FileMode.Create, FileAccess.ReadWrite, FileShare.Read)
        Return New System.IO.StreamWriter(thisstream)
    End Function

#End Region


End Class
