' Builds HTML report tables from SQLite query results in three layouts: activity reports grouped
' by trip, multi-line reports with grouped two-row headers, and catch review reports that run
' sub-queries for each main row and nest species tables inside it. The Write methods share a
' pattern. They save the command's SQL, set up the progress bar and open a reader through a
' ReportBroker. They then emit a title row spanning the reader's columns, stream rows into a
' StringBuilder while advancing the progress bar, and close the reader. Overridable hooks return
' Nothing, True or empty strings in this class, so subclasses can add trip info, extra catch cells
' and totals. Species totals are kept as a species list paired row for row with a growing string
' array.
Imports System.Data.SQLite
Imports System.Text

Public Class ModuleReportManager
    Inherits ReportManager

    ''' <summary>
    ''' Only WriteMultiLineReport reads through this broker; the other report methods create a fresh
    ''' ReportBroker on each call.
    ''' </summary>
    Private m_ReportBroker As New ReportBroker

    ''' <summary>
    ''' Exposed as Object, so the setter relies on a late-bound conversion to ReportBroker;
    ''' assigning an object of another kind fails at the assignment with an InvalidCastException.
    ''' Replacing it changes which broker WriteMultiLineReport queries.
    ''' </summary>
    Public Property ReportBroker() As Object
        Get
            Return m_ReportBroker
        End Get
        Set(ByVal value As Object)
            m_ReportBroker = value
        End Set
    End Property

    Public Overrides Function GenerateReport(ByVal ReportSettings As ReportSettings, ByVal OrderBy As String, ByVal Filter As String, ByVal TotalColumns As String, ByVal MainForm As HomePageForm) As String
        ' Delegates unchanged to the base implementation and returns its HTML.
        GenerateReport = MyBase.GenerateReport(ReportSettings, OrderBy, Filter, TotalColumns, MainForm)
    End Function

    '***********************************************************************************************************
    '  Name:    WriteActivityReport
    '  Purpose: To create a report in HTML format.
    '
    '  Date     Description of Change
    '  09/26/11  Added exception handling.
    Protected Function WriteActivityReport(ByVal ReportSettings As ReportSettings, ByVal OrderBy As String, ByVal Filter As String, ByVal MainForm As HomePageForm) As String
        ' Captured before the read loop because, once the loop has consumed the reader, this flag
        ' decides whether the accumulated trip rows or only a header table are emitted.
        Dim HasActivities As Boolean
        Dim ReportReader As SQLiteDataReader = Nothing
        ' Saved so the Finally block can put the command's SQL back to what the caller supplied,
        ' whatever the count and report calls below do to it.
        Dim SelectCommandText As String = ReportSettings.SelectCommand.CommandText
        WriteActivityReport = ""
        ' Holds the previous row's trip; starting at 0 means the first row opens a trip block
        ' unless its own trip_id is 0.
        Dim LastTripID As Integer = 0

        Try
            'add in the progress bar
            SetupProgressBar(ReportSettings.SelectCommand, MainForm, Filter)

            'Create a stringbuilder to store the reports
            Dim Temp As New StringBuilder("")
            Dim ActivityReportInfo As String
            Dim TripCount As Integer

            'Get a database connection
            Dim Broker As ReportBroker

            Try
                ' A new broker per call, not the shared m_ReportBroker used by
                ' WriteMultiLineReport.
                Broker = New ReportBroker

                'Get the number of rows in the trip
                TripCount = Broker.GetCount(ReportSettings.SelectCommand, Filter)

                'pull the report from the database
                ReportReader = Broker.GetReport(ReportSettings.SelectCommand, OrderBy, Filter)
            Catch ex As SQLiteException
                ' Database errors are logged here and rethrown to the outer handler, which closes
                ' the reader and logs again; the method then returns an empty string because
                ' nothing has been assigned to the result yet.
                LogManager.LogException(ex.Message)
                Throw ex
            End Try

            HasActivities = ReportReader.HasRows

            'add the report name
            WriteActivityReport = "<TABLE CELLSPACING=0 CELLPADDING=0>"
            WriteActivityReport += "<TR>"
            ' trip_id is hidden, but each data row starts with a spacer cell, so FieldCount still
            ' equals the number of cells per row and the title spans the whole table.
            WriteActivityReport += "<TD COLSPAN=" & ReportReader.FieldCount & " CLASS='title'><NOBR>" & ReportSettings.ReportTitle & "</NOBR></TD>"
            WriteActivityReport += "</TR>"
            WriteActivityReport += "<TR>"
            WriteActivityReport += "<TD COLSPAN=" & ReportReader.FieldCount & ">&nbsp;&nbsp;&nbsp;</TD>"
            WriteActivityReport += "</TR>"

            'loop through reader 
            Dim TripID As String = "trip_id"

            ' Grouping depends on row order from OrderBy: a new trip block starts whenever trip_id
            ' differs from the previous row, so trip ids 5, 5, 7, 5 produce three blocks, two of
            ' them for trip 5.
            While ReportReader.Read
                'add the header line only once
                If CInt(ReportReader.Item(TripID.ToString)) <> LastTripID Then
                    ' Trip details come from the query supplied by GetActivityReportInfoCommand;
                    ' with the base hook returning Nothing, this appends only an empty line.
                    Temp.AppendLine(GetActivityReportTripInfo(ReportReader.Item(TripID.ToString)))

                    Temp.AppendLine("<TR>")
                    ' The leading empty cell lines the header row up with the spacer that begins
                    ' every data row.
                    Temp.AppendLine("<TD>&nbsp;</TD>")
                    For Index = 0 To ReportReader.FieldCount - 1
                        ' trip_id is skipped here and in the data row below, so each header stays
                        ' above its value.
                        If ReportReader.GetName(Index) <> TripID.ToString Then Temp.AppendLine("<TD CLASS='activity_header'>" & ReportGlobals.FormatColumnNames(ReportReader.GetName(Index)) & "</TD>")
                    Next
                    Temp.AppendLine("</TR>")
                End If

                'insert the data
                Temp.AppendLine("<TR>")
                Temp.AppendLine("<TD CLASS='activity_info'>&nbsp;</TD>")
                For Index = 0 To ReportReader.FieldCount - 1
                    If ReportReader.GetName(Index) <> TripID.ToString Then Temp.AppendLine("<TD CLASS='activity_info'>" & GetData(ReportReader.Item(Index)) & "</TD>")
                Next
                Temp.AppendLine("</TR>")

                'increment the progress bar
                MainForm.ProgressBar.Value = MainForm.ProgressBar.Value + 1
                ' Updated after the row is written, so the next iteration compares its trip with
                ' this one.
                LastTripID = ReportReader.Item(TripID.ToString)

            End While


            'Output trip header
            If HasActivities Then
                WriteActivityReport = WriteActivityReport & Temp.ToString
            Else
                ' With no rows, GetHeaders output stands in for the data so an empty report still
                ' shows its columns.
                WriteActivityReport = WriteActivityReport & GetHeaders(ReportReader, True, True) & "</TABLE>"
            End If
            ReportReader.Close()


        Catch ex As Exception
            ' The reader is Nothing if GetReport itself failed, or still open if the failure came
            ' mid-loop; both cases are handled before logging.
            If ReportReader IsNot Nothing Then
                If Not ReportReader.IsClosed Then
                    ReportReader.Close()
                End If
            End If

            LogManager.LogException(ex.Message)
        Finally
            'dispose of the progress bar
            FinalizeProgressBar(MainForm)
            ReportSettings.SelectCommand.CommandText = SelectCommandText
        End Try
    End Function

    '***********************************************************************************************************
    '  Name:    GetActivityReportTripInfo
    '  Purpose: To return accounting related info about trips.
    '
    Private Function GetActivityReportTripInfo(ByVal TripID As Integer) As String
        Dim ReportReader As SQLiteDataReader = Nothing
        GetActivityReportTripInfo = ""

        Dim SelectCommand As SQLiteCommand = GetActivityReportInfoCommand(TripID)
        ' A Nothing command means no trip info. The base hook always returns Nothing, so this
        ' block appears only when a subclass overrides it.
        If SelectCommand Is Nothing Then Return ""
        GetActivityReportTripInfo = ""

        'Get a database connection
        Dim Broker As New ReportBroker

        'pull the report from the database
        ReportReader = Broker.GetReport(SelectCommand, "", "")

        'Add headers
        GetActivityReportTripInfo += GetHeaders(ReportReader, True, True)

        'Add data
        While ReportReader.Read
            GetActivityReportTripInfo = GetActivityReportTripInfo & "<TR>"

            ' Every column but the last gets left and bottom borders; the last cell, written after
            ' the loop, adds the right border to close the box. With a single column the loop runs
            ' zero times and only the right-bordered cell appears.
            For Index = 0 To ReportReader.FieldCount - 2
                GetActivityReportTripInfo = GetActivityReportTripInfo & "<TD CLASS='data borderleft borderbottom'>" & GetData(ReportReader.Item(Index)) & "</TD>"
            Next
            GetActivityReportTripInfo = GetActivityReportTripInfo & "<TD CLASS='data borderright borderleft borderbottom'>" & GetData(ReportReader.Item(ReportReader.FieldCount - 1)) & "</TD>"
            GetActivityReportTripInfo = GetActivityReportTripInfo & "</TR>"
        End While
    End Function

    ''' <summary>
    ''' Override to return a query for one trip's details; TripID is the trip_id of the row that
    ''' opened the trip block.
    ''' </summary>
    Protected Overridable Function GetActivityReportInfoCommand(ByVal TripID As Integer) As SQLiteCommand
        Return Nothing
    End Function


    '***********************************************************************************************************
    '  Name:    WriteMultiLineReport
    '  Purpose: To create a report in HTML format.
    '
    '  Date     Description of Change
    '  09/26/11  Added exception handling.
    Public Function WriteMultiLineReport(ByVal ReportSettings As ReportSettings, ByVal OrderBy As String, ByVal Filter As String, ByVal TotalColumns As String, ByVal MainForm As HomePageForm) As String
        ' Records the settings on the inherited field for this report run.
        m_ReportSettings = ReportSettings

        Dim ReportReader As SQLiteDataReader = Nothing
        WriteMultiLineReport = ""

        Try
            'add in the progress bar
            SetupProgressBar(ReportSettings.SelectCommand, MainForm, Filter)

            'Create a stringbuilder to store the reports
            Dim Temp As New StringBuilder("")

            'store the sql statement
            Dim SelectCommandText As String = ReportSettings.SelectCommand.CommandText

            'pull the report from the database
            Try
                ' Unlike the other Write methods, this reads through the broker set by the
                ' ReportBroker property.
                ReportReader = m_ReportBroker.GetReport(ReportSettings.SelectCommand, OrderBy, Filter)
            Catch ex As SQLiteException
                ' Logged, then rethrown into the outer handler below, which logs again, closes the
                ' reader if needed and finalizes the progress bar; the method then returns an
                ' empty string.
                LogManager.LogException(ex.Message)
                Throw ex
            End Try

            'add the report name
            WriteMultiLineReport = "<TABLE CELLSPACING=0 CELLPADDING=0>"
            WriteMultiLineReport = WriteMultiLineReport & "<TR>"
            WriteMultiLineReport = WriteMultiLineReport & "<TD COLSPAN=" & ReportReader.FieldCount & " CLASS='title'>"
            WriteMultiLineReport = WriteMultiLineReport & ReportSettings.ReportTitle
            WriteMultiLineReport = WriteMultiLineReport & "</TD>"
            WriteMultiLineReport = WriteMultiLineReport & "</TR>"
            WriteMultiLineReport = WriteMultiLineReport & "<TR>"
            WriteMultiLineReport = WriteMultiLineReport & "<TD COLSPAN=" & ReportReader.FieldCount & ">&nbsp;&nbsp;&nbsp;</TD>"
            WriteMultiLineReport = WriteMultiLineReport & "</TR>"

            ' GetMultiLineHeaders groups columns whose names share a prefix before an underscore
            ' under one spanning header.
            WriteMultiLineReport = WriteMultiLineReport & GetMultiLineHeaders(ReportReader, ReportSettings.FormattedColumnNames)


            'declare variables
            Dim ClassName As String = ""
            Dim ColumnData As String = ""

            While ReportReader.Read
                MainForm.ProgressBar.Value = MainForm.ProgressBar.Value + 1

                Temp.AppendLine("<TR>")

                ' The first column decides the row's class: a first value of exactly [SubTotal]
                ' marks a subtotal row and is shown blank, and anything else marks a data row.
                ' Later cells keep the class chosen at index 0.
                For index As Integer = 0 To ReportReader.FieldCount - 2
                    If index = 0 AndAlso ReportReader.Item(index).ToString = "[SubTotal]" Then
                        ClassName = "subtotal"
                        ColumnData = GetData("")
                    ElseIf index = 0 Then
                        ClassName = "data"
                        ColumnData = GetData(ReportReader.Item(index).ToString)
                    Else
                        ColumnData = GetData(ReportReader.Item(index).ToString)
                    End If

                    Temp.AppendLine("<TD CLASS='" & ClassName & " borderleft borderbottom'>" & ColumnData & "</TD>")
                Next

                ' The last column is written outside the loop so it can add the right border,
                ' using the same row class.
                Temp.AppendLine("<TD CLASS='" & ClassName & " borderleft borderbottom borderright'>" & GetData(ReportReader.Item(ReportReader.FieldCount - 1)) & "</TD>")
                Temp.AppendLine("</TR>")
            End While

            ReportReader.Close()

            ' An empty TotalColumns string skips GenerateTotals entirely, so no totals row is
            ' added.
            If TotalColumns <> "" Then
                Temp.AppendLine(GenerateTotals(ReportSettings, OrderBy, Filter, TotalColumns))
            End If

            WriteMultiLineReport = WriteMultiLineReport & Temp.ToString & "</TABLE>"
            ' Puts back the SQL saved before the query.
            ReportSettings.SelectCommand.CommandText = SelectCommandText
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            If ReportReader IsNot Nothing Then
                If Not ReportReader.IsClosed Then
                    ReportReader.Close()
                End If
            End If
            FinalizeProgressBar(MainForm)
        End Try
    End Function

    '***********************************************************************************************************
    '  Name:    GetMultiLineHeaders
    '  Purpose: To create the header rows of a multi-line report in HTML format.
    '   
    '  Date     Description of Change
    '  04/01/12  Added code to accomadate multi-row multi-line reports.
    Private Function GetMultiLineHeaders(ByVal ReportReader As SQLiteDataReader, ByVal FormatColumnNames As Boolean) As String

        ' Collects the header markup: a first row of group or single headers and a second row of
        ' sub-column names.
        Dim ColumnSpan As New StringBuilder("")

        'Split and join the source list 
        Dim HeaderList As New List(Of VariableStructure)
        ' Labels for the second header row, in column order; a label stays only when its column
        ' belongs to a group of two or more.
        Dim SplitColumnNames As New List(Of String)
        Dim ColumnSpanCount As Integer = 0
        Dim HeaderText As String = ""
        Dim IsMultiRow As Boolean = False
        Dim ClassName As String = ""

        ' Field is advanced inside the inner loop as grouped columns are consumed, so the outer
        ' loop resumes after a group's last column. Example: columns Date, Weight_Kept,
        ' Weight_Released, Count yield header entries Date (1), Weight (2) and Count (1), and
        ' second-row labels Kept and Released.
        For Field As Integer = 0 To ReportReader.FieldCount - 1
            ColumnSpanCount = 0
            For NextField As Integer = Field To ReportReader.FieldCount - 1
                ColumnSpanCount = ColumnSpanCount + 1

                ' A name without an underscore becomes a single header cell with a span of 1.
                If ReportReader.GetName(Field).Contains("_") = False Then
                    HeaderText = ReportReader.GetName(Field)
                    Exit For
                Else
                    ' The text before the first underscore is the group name; the rest of the
                    ' name, with every occurrence of the group name plus underscore removed,
                    ' becomes the sub-column label.
                    HeaderText = ReportReader.GetName(Field).Split("_"c)(0)
                    SplitColumnNames.Add(ReportReader.GetName(Field).Replace(HeaderText & "_", ""))

                    ' The next column joins the group when its name begins with the current group
                    ' text (IndexOf returns 0). Field and NextField then advance together, so the
                    ' next pass reads that column.
                    If (NextField + 1) < ReportReader.FieldCount AndAlso ReportReader.GetName(NextField + 1).IndexOf(HeaderText) = 0 Then
                        Field = Field + 1
                        IsMultiRow = True
                    ElseIf ColumnSpanCount = 1 Then
                        HeaderText = ReportReader.GetName(Field)
                        SplitColumnNames.RemoveAt(SplitColumnNames.Count - 1)
                        Exit For
                    Else
                        Exit For
                    End If

                End If
            Next

            ' The span is passed to VariableStructure as a string along with the header text.
            HeaderList.Add(New VariableStructure(HeaderText, CType(ColumnSpanCount, String)))
        Next

        'Add the header information
        'If I have more than one row then I need to insert the appropriate spans
        ColumnSpan.AppendLine("<TR>")
        ClassName = ""
        For HeaderIndex As Integer = 0 To HeaderList.Count - 1

            ' Only the last top-row cell gets a right border, closing the header box.
            If HeaderIndex = HeaderList.Count - 1 Then
                ClassName = "bordertop borderbottom borderleft borderright"
            Else
                ClassName = "bordertop borderbottom borderleft"
            End If

            Dim VariableStructure As VariableStructure = HeaderList.Item(HeaderIndex)
            ' Entries spanning fewer than two columns fill both header rows through ROWSPAN=2.
            ' Grouped entries use their span as COLSPAN and leave the second row to their
            ' sub-column labels.
            If VariableStructure.GetValue < 2 Then
                If FormatColumnNames Then
                    ColumnSpan.AppendLine("<TD ROWSPAN=2 CLASS='header " & ClassName & " centertext'><NOBR>" & ReportGlobals.FormatColumnNames(VariableStructure.GetText) & "</NOBR></TD>")
                Else
                    ColumnSpan.AppendLine("<TD ROWSPAN=2 CLASS='header " & ClassName & " centertext'><NOBR>" & VariableStructure.GetText & "</NOBR></TD>")
                End If
            Else
                If FormatColumnNames Then
                    ColumnSpan.AppendLine("<TD COLSPAN=" & VariableStructure.GetValue & " CLASS='header " & ClassName & " centertext'><NOBR>" & ReportGlobals.FormatColumnNames(VariableStructure.GetText) & "</NOBR></TD>")
                Else
                    ColumnSpan.AppendLine("<TD COLSPAN=" & VariableStructure.GetValue & " CLASS='header " & ClassName & " centertext'><NOBR>" & VariableStructure.GetText & "</NOBR></TD>")
                End If
            End If
            VariableStructure = Nothing
        Next
        ColumnSpan.AppendLine("</TR>")
        ' The second row holds only sub-column labels, so when no column is grouped it is an empty
        ' row beneath cells that already span it.
        ColumnSpan.AppendLine("<TR>")
        For HeaderIndex As Integer = 0 To SplitColumnNames.Count - 1
            If HeaderIndex = SplitColumnNames.Count - 1 Then
                ClassName = "borderbottom borderleft"
            Else
                ClassName = "borderbottom borderleft"
            End If
            If FormatColumnNames Then
                ColumnSpan.AppendLine("<TD CLASS='header " & ClassName & "'>" & "<NOBR>" & ReportGlobals.FormatColumnNames(SplitColumnNames(HeaderIndex)) & "</NOBR></TD>")
            Else
                ColumnSpan.AppendLine("<TD CLASS='header " & ClassName & "'>" & "<NOBR>" & SplitColumnNames(HeaderIndex) & "</NOBR></TD>")
            End If
        Next
        ColumnSpan.AppendLine("</TR>")

        GetMultiLineHeaders = ColumnSpan.ToString
    End Function

    ''' <summary>
    ''' Overridable hook; the base version ignores its arguments and always returns True.
    ''' </summary>
    Protected Overridable Function StartNewTable(ByRef LastValues As List(Of String), ByVal ReportReader As SQLiteDataReader) As Boolean
        Return True
    End Function

    '***********************************************************************************************************
    '  Name:    WriteCatchReviewReport
    '  Purpose: To create a report in HTML format.
    '
    '  Date     Description of Change
    '  09/26/11  Added exception handling.
    Protected Overridable Function WriteCatchReviewReport(ByVal ReportSettings As ReportSettings, ByVal OrderBy As String, ByVal Filter As String, ByVal MainForm As HomePageForm, ByVal DateColumn As String)
        ' Records the settings on the inherited field for this report run.
        m_ReportSettings = ReportSettings

        Dim ReportReader As SQLiteDataReader = Nothing
        WriteCatchReviewReport = ""

        'store the sql statement
        Dim SelectCommandText As String = ReportSettings.SelectCommand.CommandText
        ' Each sub-select's SQL is saved by position, so it can be restored after each run and
        ' again in Finally; SubSelectCommands must keep the same order and count throughout.
        Dim SubSelectCommandText As New List(Of String)
        For Index = 0 To ReportSettings.SubSelectCommands.Count - 1
            SubSelectCommandText.Add(ReportSettings.SubSelectCommands(Index).CommandText)
        Next

        Try
            'add in the progress bar
            SetupProgressBar(ReportSettings.SelectCommand, MainForm, Filter)

            'Create a stringbuilder to store the reports
            Dim Temp As New StringBuilder("")

            'Get a database connection
            Dim Broker As New ReportBroker

            'pull the report from the database
            Try
                ' This broker also runs every sub-select below while the main reader is still
                ' open.
                ReportReader = Broker.GetReport(ReportSettings.SelectCommand, OrderBy, Filter)
            Catch ex As SQLiteException
                LogManager.LogException(ex.Message)
                Throw ex
            End Try

            'add the report name
            WriteCatchReviewReport = "<TABLE CELLSPACING=0 CELLPADDING=0>"
            WriteCatchReviewReport = WriteCatchReviewReport & "<TR>"
            WriteCatchReviewReport = WriteCatchReviewReport & "<TD COLSPAN=" & ReportReader.FieldCount & " CLASS='title_font title_background'>"
            WriteCatchReviewReport = WriteCatchReviewReport & "<NOBR>"
            WriteCatchReviewReport = WriteCatchReviewReport & ReportSettings.ReportTitle
            WriteCatchReviewReport = WriteCatchReviewReport & "</NOBR>"
            WriteCatchReviewReport = WriteCatchReviewReport & "</TD>"
            WriteCatchReviewReport = WriteCatchReviewReport & "</TR>"
            WriteCatchReviewReport = WriteCatchReviewReport & "<TR>"
            WriteCatchReviewReport = WriteCatchReviewReport & "<TD COLSPAN=" & ReportReader.FieldCount & ">&nbsp;&nbsp;&nbsp;</TD>"
            WriteCatchReviewReport = WriteCatchReviewReport & "</TR>"

            'Get the column index number of the speciesname
            Dim SpeciesNameIndex As Integer = 0
            ' If no column is named species_name, the index stays 0, and the totals width would
            ' then cover every column.
            For FieldIndex As Integer = 0 To ReportReader.FieldCount - 1
                If ReportReader.GetName(FieldIndex) = "species_name" Then
                    SpeciesNameIndex = FieldIndex
                    Exit For
                End If
            Next

            'Get the species list
            Dim SpeciesBroker As New SpeciesBroker
            ' Starts as a 1x1 placeholder. AddItem treats a single-cell array as empty, so the
            ' first species added replaces it with one blank row.
            Dim SpeciesTotal(,) As String = New String(0, 0) {}
            Dim SpeciesList As New List(Of Species)
            Dim TotalRows As Integer = 0
            Dim LastValues As New List(Of String)
            ' Reset before each sub-select, so each sub-result decides on its own whether it opens
            ' a nested table.
            Dim FirstTable As Boolean = True

            'declare variables
            Dim CatchReportInfo As New StringBuilder("")
            Dim SubSelectReader As SQLiteDataReader = Nothing
            Dim RecordCount As Integer = 0

            While ReportReader.Read

                ' Catch headers are repeated before every main row, so each record shows as its
                ' own labelled block.
                CatchReportInfo.AppendLine(GetCatchHeaders(ReportReader, ReportSettings.FormattedColumnNames, DateColumn))

                CatchReportInfo.AppendLine("<TR>")
                CatchReportInfo.AppendLine(GetCatchInfo(ReportReader, DateColumn))
                CatchReportInfo.AppendLine("</TR>")

                'if there are any sub selects then handle that
                For SubCommandsIndex As Integer = 0 To ReportSettings.SubSelectCommands.Count - 1
                    ' Each parameter takes the value of the main-row column whose name equals the
                    ' parameter name. The names must match exactly; a parameter with no matching
                    ' column raises an error, which ends the report in the outer handler.
                    For Index = 0 To ReportSettings.SubSelectCommands(SubCommandsIndex).Parameters.Count - 1
                        With ReportSettings.SubSelectCommands(SubCommandsIndex).Parameters(Index)
                            .Value = ReportReader.Item(.ParameterName)
                        End With
                    Next
                    ' No ordering or filter is applied to sub-selects.
                    SubSelectReader = Broker.GetReport(ReportSettings.SubSelectCommands(SubCommandsIndex), "", "")

                    FirstTable = True
                    'loop through the sub select
                    CatchReportInfo.AppendLine("<TR><TD COLSPAN=" & ReportReader.FieldCount - 1 & ">")
                    Do While SubSelectReader.Read
                        ' GetSpeciesHeaders also opens the nested TABLE, so it is written only
                        ' before the first sub-row; an empty sub-result never opens one.
                        If FirstTable Then
                            CatchReportInfo.AppendLine(GetSpeciesHeaders(SubSelectReader))
                            FirstTable = False
                        End If

                        'Get the species info
                        CatchReportInfo.AppendLine(GetSpeciesLine(SubSelectReader, False))

                    Loop
                    ' A blank spacer row is appended after the species lines, whether or not any
                    ' sub-rows came back.
                    CatchReportInfo.AppendLine(GetSpeciesLine(SubSelectReader, True))

                    SubSelectReader.Close()
                    ' FirstTable still True means no sub-rows arrived, so there is no nested table
                    ' to close, only the cell and row.
                    If FirstTable Then
                        CatchReportInfo.AppendLine("</TD></TR>")
                    Else
                        CatchReportInfo.AppendLine("</TABLE></TD></TR>")
                    End If

                    'reset the command text
                    ReportSettings.SubSelectCommands(SubCommandsIndex).CommandText = SubSelectCommandText(SubCommandsIndex)
                Next
            End While

            'Add the total species count
            CatchReportInfo.AppendLine("<TR>" & AdditionalCatchReview(ReportReader) & "</TR><TR><TD COLSPAN=3>&nbsp;&nbsp;&nbsp;</TD></TR></TABLE></TD></TR>")

            'Now add the total info
            If RecordCount > 1 Then
                ' The species totals table is appended only when RecordCount is above 1.
                WriteCatchReviewReport = WriteCatchReviewReport & CatchReportInfo.ToString & GetSpeciesTotals(SpeciesList, SpeciesTotal, ReportReader, SpeciesNameIndex) & "</TABLE>"
            Else
                WriteCatchReviewReport = WriteCatchReviewReport & CatchReportInfo.ToString & "</TABLE>"
            End If

            ReportReader.Close()

        Catch ex As Exception
            ' The reader is Nothing if GetReport failed, or may be open if the failure came
            ' mid-loop.
            If ReportReader IsNot Nothing Then
                If Not ReportReader.IsClosed Then
                    ReportReader.Close()
                End If
            End If
            LogManager.LogException(ex.Message)

        Finally
            'dispose of the progress bar
            FinalizeProgressBar(MainForm)
            ' Restores the main and every sub-select SQL even after a failure partway through the
            ' loop.
            ReportSettings.SelectCommand.CommandText = SelectCommandText
            For Index = 0 To ReportSettings.SubSelectCommands.Count - 1
                ReportSettings.SubSelectCommands(Index).CommandText = SubSelectCommandText(Index)
            Next
        End Try

    End Function

    '***********************************************************************************************************
    '  Name:    AdditionalCatchReview
    '  Purpose: To add additional information to the catch review report.
    '
    Protected Overridable Function AdditionalCatchReview(ByVal ReportReader As SQLiteDataReader) As String
        ' The base version adds nothing, leaving an empty row before the spacer row. The main
        ' reader passed in has already been read to its end.
        Return ""
    End Function

    '***********************************************************************************************************
    '  Name:    GetCatchInfo
    '  Purpose: To populate the data intp the table.
    '
    Protected Overridable Function GetCatchInfo(ByVal ReportReader As SQLiteDataReader, ByVal DateColumn As String) As String
        ' FirstItem tracks the first displayed cell, not the first column, so the left border
        ' lands on the first visible cell even when trip_id or the date column comes first.
        Dim FirstItem As Boolean = True
        Dim ClassName As String = ""
        Dim DisplayValue As String = ""
        Dim CatchInfo As New StringBuilder("")

        'Add the data as required
        For Index = 0 To ReportReader.FieldCount - 1
            If FirstItem Then
                ClassName = " borderleft borderright borderbottom "
            Else
                ClassName = " borderright borderbottom "
            End If

            'show the date only once and don't show the trip id
            If ReportReader.GetName(Index) <> "trip_id" AndAlso ReportReader.GetName(Index) <> DateColumn Then
                ' The exclusions match GetCatchHeaders, so values line up under their headers.
                CatchInfo.AppendLine("<TD CLASS='data_background celldata" & ClassName & "'><NOBR>" & "&nbsp;" & GetData(ReportReader.Item(Index)) & "&nbsp;</NOBR></TD>")
                FirstItem = False
            End If
        Next

        GetCatchInfo = CatchInfo.ToString
    End Function

    '***********************************************************************************************************
    '  Name:    UpdateTotals
    '  Purpose: To update the totals.
    '
    Protected Overridable Sub UpdateTotals(ByRef SpeciesTotal As String(,), ByVal ReportReader As SQLiteDataReader, ByVal SpeciesList As List(Of Species), ByVal SpeciesNameIndex As Integer)

        'get the index of the species
        Dim SpeciesIndex As Integer = IndexOf(SpeciesList, ReportReader("species_name").ToString)
        ' An unseen species gets a new Species in SpeciesList and a new row in SpeciesTotal, so
        ' list index and array row index stay equal. The row width runs from species_name to the
        ' last column. SpeciesTotal is ByRef because AddItem returns a new, larger array.
        If SpeciesIndex = -1 Then
            Dim Species As New Species
            Species.SpeciesName = ReportReader("species_name").ToString
            SpeciesList.Add(Species)
            SpeciesTotal = AddItem(SpeciesTotal, ReportReader.FieldCount - SpeciesNameIndex)
            SpeciesIndex = SpeciesList.Count - 1
        End If

        ' Totals columns are offset from reader columns: totals column 0 is the species_name
        ' column itself, column 1 the next reader column, and so on.
        For index As Integer = 0 To ReportReader.FieldCount - SpeciesNameIndex - 1
            ' In Visual Basic a Nothing string equals "", so cells AddItem left unset count as
            ' empty and take the first non-null value unchanged; null values never alter a cell.
            If SpeciesIndex > -1 AndAlso SpeciesTotal(SpeciesIndex, index) <> "" AndAlso ReportReader.Item(index + SpeciesNameIndex) IsNot DBNull.Value Then
                ' Adds by replacing the numeric part of the stored text with the new sum, which
                ' keeps trailing text. A stored "12 kg" plus a reader value of 3 gives Val 12, so
                ' 12 becomes 15, giving "15 kg". For a species name with no leading number, Val
                ' gives 0 both times, so the name is left as stored.
                SpeciesTotal(SpeciesIndex, index) = SpeciesTotal(SpeciesIndex, index).Replace(CType(Val(SpeciesTotal(SpeciesIndex, index)), String), CType(Val(SpeciesTotal(SpeciesIndex, index)) + Val(ReportReader.Item(index + SpeciesNameIndex).ToString()), String))
            ElseIf SpeciesIndex > -1 AndAlso ReportReader.Item(index + SpeciesNameIndex) IsNot DBNull.Value Then
                SpeciesTotal(SpeciesIndex, index) = ReportReader.Item(index + SpeciesNameIndex).ToString()
            End If
        Next
    End Sub

    '***********************************************************************************************************
    '  Name:    AddItem
    '  Purpose: To add items to the array
    '
    Protected Function AddItem(ByVal arr As String(,), ByVal Width As Integer) As String(,)
        'Adds the passed string to the array that holds the subcode totals
        Dim TempArr As String(,) = New String(CInt(arr.Length / Width), Width - 1) {}

        'Copy existing data to new array

        If arr.Length > 1 Then
            ' The old row count is Length / Width, and the new array uses that count as its upper
            ' bound, adding one row. Example: a 2x4 array has Length 8, so the new array is
            ' String(2, 3), three rows, with rows 0 and 1 copied and row 2 left Nothing.
            For index As Integer = 0 To CInt(arr.Length / Width - 1)
                For ColIndex As Integer = 0 To Width - 1
                    TempArr(index, ColIndex) = arr(index, ColIndex)
                Next
            Next
        Else
            ' A single-cell array is the starting placeholder: nothing is copied and the one new
            ' row is filled with empty strings. This holds for widths of 2 or more, where Length /
            ' Width rounds to 0.
            For ColIndex As Integer = 0 To Width - 1
                TempArr(0, ColIndex) = ""
            Next
        End If

        Return TempArr
    End Function

    '***********************************************************************************************************
    '  Name:    GetCatchHeaders
    '  Purpose: To get the header line of the catch information
    '
    Protected Overridable Function GetCatchHeaders(ByVal reader As SQLiteDataReader, ByVal FormatColumnNames As Boolean, ByVal DateColumn As String) As String
        GetCatchHeaders = ""

        'Write the headers
        Dim Header As String = ""
        GetCatchHeaders = GetCatchHeaders & "<TR>"
        Dim FirstItem As Boolean = True
        ' Stays True until the first displayed header, so only that cell gets a left border,
        ' matching GetCatchInfo.
        Dim LineBreak As Boolean = True
        Dim ClassName As String = ""

        For fields As Integer = 0 To reader.FieldCount - 1
            If LineBreak Then
                ClassName = " borderbottom bordertop borderleft borderright "
            Else
                ClassName = " borderbottom bordertop borderright "
            End If

            'don't show the trip id field
            If reader.GetName(fields) <> "trip_id" AndAlso reader.GetName(fields) <> DateColumn Then
                ' Names always pass through ReportGlobals.FormatColumnNames here, whatever the
                ' FormatColumnNames argument holds.
                GetCatchHeaders = GetCatchHeaders & "<TD CLASS='header label_background " & ClassName & "'><STRONG>" & ReportGlobals.FormatColumnNames(reader.GetName(fields)) & "</STRONG></TD>"
                LineBreak = False
            End If
        Next
        GetCatchHeaders = GetCatchHeaders & "</TR>"

    End Function

    '***********************************************************************************************************
    '  Name:    GetSpeciesHeaders
    '  Purpose: To get the header information for the species.
    '
    Protected Function GetSpeciesHeaders(ByVal reader As SQLiteDataReader) As String

        Dim TableData As New StringBuilder("")
        ' A fixed label shown for the species_name column in place of its formatted name.
        Dim Header As String = "Species&nbsp;Name"

        'Add the table info
        TableData.Append("<TABLE CELLSPACING=0 CELLPADDING=0>")

        'Write the header line
        TableData.Append("<TR>")
        ' The nested TABLE opened above is left open; the catch review loop and GetSpeciesTotals
        ' append the closing tags. Spaces become &nbsp; so the labels stay on one line;
        ' species_name is 300px wide and other columns 150px.
        For index As Integer = 0 To reader.FieldCount - 1
            If reader.GetName(index) = "species_name" Then
                TableData.Append("<TD WIDTH=300px><STRONG><U>" & Header.ToString() & "</U></STRONG></TD>")
            Else
                TableData.Append("<TD WIDTH=150px><STRONG><U>" & ReportGlobals.FormatColumnNames(reader.GetName(index)).Replace(" ", "&nbsp;") & "</U></STRONG></TD>")
            End If
        Next
        TableData.Append("</TR>")

        GetSpeciesHeaders = TableData.ToString
    End Function

    '***********************************************************************************************************
    '  Name:    GetSpeciesLine
    '  Purpose: To get the catch information 
    '
    Protected Overridable Function GetSpeciesLine(ByVal reader As SQLiteDataReader, ByVal BlankLine As Boolean) As String
        Dim TableData As New StringBuilder("")

        'write the line
        TableData.Append("<TR>")
        For index As Integer = 0 To reader.FieldCount - 1
            ' BlankLine forces an empty row without reading the reader, which may be past its
            ' last row.
            If BlankLine = True OrElse reader.Item(index) Is DBNull.Value Then
                TableData.Append("<TD CLASS='species_info'>&nbsp;&nbsp;</TD>")
            Else
                ' Non-null values are written in their plain text form, without passing through
                ' GetData.
                TableData.Append("<TD CLASS='species_info'>" & reader.Item(index).ToString & "</TD>")
            End If
        Next
        TableData.Append("</TR>")

        GetSpeciesLine = TableData.ToString
    End Function

    '***********************************************************************************************************
    '  Name:    GetSpeciesTotals
    '  Purpose: To get the species totals 
    '
    Protected Overridable Function GetSpeciesTotals(ByVal SpeciesList As List(Of Species), ByVal SpeciesTotal As String(,), ByVal reader As SQLiteDataReader, ByVal SpeciesNameIndex As Integer) As String
        Dim TableData As New StringBuilder("")
        ' The title and the containing cell span FieldCount - 1 columns, like the sub-select cells
        ' in the catch rows.
        TableData.Append("<TR><TD COLSPAN=" & reader.FieldCount - 1 & " CLASS='header bordertop borderbottom borderright borderleft'>Totals</TD></TR>")
        TableData.Append("<TR><TD COLSPAN=" & reader.FieldCount - 1 & ">")
        ' Headers are built from the main report reader passed in, not from a species sub-select.
        TableData.Append(GetSpeciesHeaders(reader))

        ' SpeciesList and SpeciesTotal must stay paired row for row. Rows appear in the order
        ' species were first met, each with FieldCount - SpeciesNameIndex cells, blank where no
        ' total was stored.
        For index As Integer = 0 To SpeciesList.Count - 1
            TableData.Append("<TR>")
            For colindex As Integer = 0 To reader.FieldCount - SpeciesNameIndex - 1
                If SpeciesTotal(index, colindex) = "" Then
                    TableData.Append("<TD CLASS='species_info'>&nbsp;&nbsp;</TD>")
                Else
                    TableData.Append("<TD CLASS='species_info'>" & SpeciesTotal(index, colindex) & "</TD>")
                End If
            Next
            TableData.Append("</TR>")
        Next

        'close the sub table
        TableData = TableData.Append("</TABLE></TD></TR>")

        GetSpeciesTotals = TableData.ToString
    End Function

    '***********************************************************************************************************
    '  Name:    IndexOf
    '  Purpose: To get the index of a species in the species list
    '           
    Protected Function IndexOf(ByVal SpeciesList As List(Of Species), ByVal SpeciesName As String) As Integer
        ' A linear scan by exact name returns the first match, or -1 when the species is absent or
        ' the list is empty.
        IndexOf = -1

        For index As Integer = 0 To SpeciesList.Count - 1
            If SpeciesList(index).SpeciesName = SpeciesName Then Return index
        Next
    End Function

End Class
