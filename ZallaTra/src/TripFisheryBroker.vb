' Maps the trip_fishery table to TripFishery objects and builds the SQLite commands that read,
' insert, update, import and delete its rows, plus one SQL Server Compact select. Rows are read
' through GetTripFishery, which turns database nulls into NullInt, Nothing or empty strings;
' UpdateRecord turns those same values back into NULL, so a record can be read, edited and written
' back. Rows that come from outside carry lodge_name, device and trip_start_time instead of
' trip_id. GetInsertCommand and InsertTripFishery use those three values to find the trip_id of an
' existing trip row, so trips must be stored before their fisheries. Several methods return a
' command without a connection, and the caller has to attach one before running it.
Imports System.Data.SQLite
Imports System.Data.SqlServerCe

Public Class TripFisheryBroker
    Inherits RelationalBroker

#Region " Get Data "
    ''' <summary>
    ''' Expects the reader to be positioned on a row that has every trip_fishery column. trip_id,
    ''' start_time and end_time are assigned with no null check, so a DBNull in those columns fails
    ''' the conversion. Text columns go through ToString, so NULL becomes "". Nullable numbers
    ''' become NullInt and nullable times become Nothing, the same values UpdateRecord checks for
    ''' when it writes NULL back.
    ''' </summary>
    Private Function GetTripFishery(ByVal reader As SQLiteDataReader) As TripFishery
        Dim TripFishery As New TripFishery

        With TripFishery
            .TripID = reader("trip_id")
            .Fishery = reader("fishery").ToString
            .StartTime = reader("start_time")
            .EndTime = reader("end_time")
            .StartLatitude = reader("start_latitude").ToString
            .StartLongitude = reader("start_longitude").ToString
            .EndLatitude = reader("end_latitude").ToString
            .EndLongitude = reader("end_longitude").ToString
            .TargetSpecies = reader("target_species").ToString
            If reader("start_gps_read_time") Is DBNull.Value Then
                .StartGPSReadTime = Nothing
            Else
                .StartGPSReadTime = reader("start_gps_read_time")
            End If
            If reader("start_horizontal_accuracy") Is DBNull.Value Then
                .StartHorizontalAccuracy = NullInt
            Else
                .StartHorizontalAccuracy = reader("start_horizontal_accuracy")
            End If
            If reader("start_vertical_accuracy") Is DBNull.Value Then
                .StartVerticalAccuracy = NullInt
            Else
                .StartVerticalAccuracy = reader("start_vertical_accuracy")
            End If
            If reader("end_gps_read_time") Is DBNull.Value Then
                .EndGPSReadTime = Nothing
            Else
                .EndGPSReadTime = reader("end_gps_read_time")
            End If
            If reader("end_horizontal_accuracy") Is DBNull.Value Then
                .EndHorizontalAccuracy = NullInt
            Else
                .EndHorizontalAccuracy = reader("end_horizontal_accuracy")
            End If
            If reader("end_vertical_accuracy") Is DBNull.Value Then
                .EndVerticalAccuracy = NullInt
            Else
                .EndVerticalAccuracy = reader("end_vertical_accuracy")
            End If
            If reader("start_stat_area") Is DBNull.Value Then
                .StartStatArea = NullInt
            Else
                .StartStatArea = reader("start_stat_area")
            End If
            .StartSubArea = reader("start_sub_area").ToString
            If reader("end_stat_area") Is DBNull.Value Then
                .EndStatArea = NullInt
            Else
                .EndStatArea = reader("end_stat_area")
            End If
            .EndSubArea = reader("end_sub_area").ToString
        End With

        Return TripFishery
    End Function

    Public Function GetInsertCommand(ByVal Content As String()) As SQLiteCommand
        Dim Command As New SQLiteCommand()
        Dim i As Integer
        Dim Name As String
        Dim ColumnsString As String = ""
        Dim ValuesString As String = ""
        Dim Value As String
        Dim ParamName As String


        Name = ""
        Value = ""

        For i = 1 To Content.Length - 1


            Name = Content(i).Remove(Content(i).IndexOf("="))

            ' These four names keep their own parameter names because the fixed part of the SQL
            ' refers to them by name. Every other field gets "p" plus its array index, so each one
            ' is unique.
            If Name = "trip_start_time" Or Name = "device" Or Name = "lodge_name" Or Name = "target_species" Then
                ParamName = Name
            Else
                ParamName = "p" & i
            End If

            'add in the lodge_name, trip_start_time and device separately as they will used to get the trip_id
            If Name <> "trip_start_time" And Name <> "device" And Name <> "lodge_name" And Name <> "target_species" And ColumnsString = "" Then
                ColumnsString = QuoteIdentifier(Name)
                ValuesString = "@" & ParamName
            ElseIf Name <> "trip_start_time" And Name <> "device" And Name <> "lodge_name" And Name <> "target_species" Then
                ColumnsString = ColumnsString & ", " & QuoteIdentifier(Name)
                ValuesString = ValuesString & ", @" & ParamName
            End If

            ' The value is everything after the first "=", trimmed and passed through
            ' FormatForInsertion before it is compared below.
            Value = FormatForInsertion(Content(i).Remove(0, Content(i).IndexOf("=") + 1).Trim)

            If Name = "target_species" Then
                Command.Parameters.AddWithValue("TargetSpecies", Value.Replace("amp;", "&"))
            ElseIf Value = "null" Or (Value = "" And Name = "target_species") Then
                Command.Parameters.AddWithValue(ParamName, DBNull.Value)
            ElseIf Value.ToUpper = "TRUE" Then
                Command.Parameters.AddWithValue(ParamName, True)
            ElseIf Value.ToUpper = "FALSE" Then
                Command.Parameters.AddWithValue(ParamName, False)
            ElseIf Value = "Dungeness" Then
                Command.Parameters.AddWithValue(ParamName, "Dungeness crab")
            Else
                Command.Parameters.AddWithValue(ParamName, Value)
            End If
        Next

        ' Example: Content(1..3) = "lodge_name=L", "fishery=F", "start_time=T". Then ColumnsString
        ' is "fishery", "start_time" (each in double quotes) and ValuesString is "@p2, @p3".
        ' Comparing datetime(trip_start_time) with datetime(@trip_start_time) lets the same time
        ' match even when its text is formatted differently.
        Command.CommandText = "INSERT INTO trip_fishery(trip_id, " & "target_species, " & ColumnsString & ") VALUES((SELECT trip_id FROM trip WHERE lodge_name = @lodge_name AND device = @device AND datetime(trip_start_time) = datetime(@trip_start_time)), " & "(SELECT species_name FROM species WHERE species_code = @TargetSpecies), " & ValuesString & ")"


        Return Command
    End Function

    ''' <summary>
    ''' Wraps the trimmed name in double quotes and doubles any quote inside it. For example, a"b
    ''' becomes "a""b", so a column name cannot end the identifier early.
    ''' </summary>
    Private Shared Function QuoteIdentifier(ByVal Name As String) As String
        Return """" & Name.Trim.Replace("""", """""") & """"
    End Function
#End Region

#Region " Get Records "
    ''' <summary>
    ''' Gets a TripFishery Instance
    ''' </summary>
    ''' <returns>TripFishery</returns>
    ''' <remarks></remarks>
    Public Function GetRecord(ByVal TripID As Integer, ByVal Fishery As String, ByVal StartTime As DateTime) As TripFishery
        ' Stays an empty TripFishery when no row matches. If several rows match, the last one read
        ' is returned.
        Dim TripFishery As New TripFishery

        'create connection and command
        Dim SQLiteConnection As SQLiteConnection = GetConnection()

        Dim SQLiteCommand As New SQLiteCommand

        SQLiteCommand.Connection = SQLiteConnection
        SQLiteCommand.CommandText = "SELECT * FROM trip_fishery WHERE trip_id = @TripID AND fishery = @Fishery AND start_time = @StartTime"


        'add parameters
        SQLiteCommand.Parameters.Clear()
        SQLiteCommand.Parameters.AddWithValue("TripID", TripID)
        SQLiteCommand.Parameters.AddWithValue("Fishery", Fishery)
        SQLiteCommand.Parameters.AddWithValue("StartTime", StartTime)

        ' Any SQLiteException is logged and rethrown, and the connection is closed in every case.
        Try
            'open connection
            SQLiteConnection.Open()

            'execute the query
            Dim SQLiteDataReader As SQLiteDataReader = SQLiteCommand.ExecuteReader

            While SQLiteDataReader.Read

                TripFishery = GetTripFishery(SQLiteDataReader)

            End While

            'close the data reader
            SQLiteDataReader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            'close the connection
            SQLiteConnection.Close()
        End Try

        Return TripFishery
    End Function

    ''' <summary>
    ''' Gets a TripFishery Instance
    ''' </summary>
    ''' <returns>TripFishery</returns>
    ''' <remarks></remarks>
    Public Function GetRecord(ByVal TripID As Integer) As TripFishery
        ' Matches on trip_id only, so a trip with several fisheries gives back just the last row
        ' read, in whatever order SQLite returns them. GetRecords(TripID) returns all of them.
        Dim TripFishery As New TripFishery

        'create connection and command
        Dim SQLiteConnection As SQLiteConnection = GetConnection()

        Dim SQLiteCommand As New SQLiteCommand

        SQLiteCommand.Connection = SQLiteConnection
        SQLiteCommand.CommandText = "SELECT * FROM trip_fishery WHERE trip_id = @TripID "


        'add parameters
        SQLiteCommand.Parameters.Clear()
        SQLiteCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            'open connection
            SQLiteConnection.Open()

            'execute the query
            Dim SQLiteDataReader As SQLiteDataReader = SQLiteCommand.ExecuteReader

            While SQLiteDataReader.Read

                TripFishery = GetTripFishery(SQLiteDataReader)

            End While

            'close the data reader
            SQLiteDataReader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            'close the connection
            SQLiteConnection.Close()
        End Try

        Return TripFishery
    End Function

    ''' <summary>
    ''' Gets a List of Trip_Fishery. Used for desktop XML
    ''' </summary>
    ''' <returns>List(Of Trip_Fishery)</returns>
    ''' <remarks></remarks>
    Public Function GetRecords() As List(Of TripFishery)
        Dim TripFisheries As New List(Of TripFishery)

        'create connection and command
        Dim SQLiteConnection As SQLiteConnection = GetConnection()

        Dim SQLiteCommand As New SQLiteCommand

        SQLiteCommand.Connection = SQLiteConnection
        ' The ordering groups each trip's fisheries and lists them by fishery and start time.
        SQLiteCommand.CommandText = "SELECT * FROM trip_fishery ORDER BY trip_id, fishery, start_time"

        Try
            'open connection
            SQLiteConnection.Open()

            'execute the query
            Dim SQLiteDataReader As SQLiteDataReader = SQLiteCommand.ExecuteReader

            While SQLiteDataReader.Read

                TripFisheries.Add(GetTripFishery(SQLiteDataReader))
            End While

            'close the data reader
            SQLiteDataReader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            'close the connection
            SQLiteConnection.Close()
        End Try

        Return TripFisheries
    End Function

    Public Function GetRecords(TripID As Integer) As List(Of TripFishery)
        Dim TripFisheries As New List(Of TripFishery)

        'create connection and command
        Dim SQLiteConnection As SQLiteConnection = GetConnection()

        Dim SQLiteCommand As New SQLiteCommand

        SQLiteCommand.Connection = SQLiteConnection
        SQLiteCommand.CommandText = "SELECT * FROM trip_fishery WHERE trip_id = @TripID ORDER BY trip_id, fishery, start_time"

        SQLiteCommand.Parameters.Clear()
        SQLiteCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            'open connection
            SQLiteConnection.Open()

            'execute the query
            Dim SQLiteDataReader As SQLiteDataReader = SQLiteCommand.ExecuteReader

            While SQLiteDataReader.Read

                TripFisheries.Add(GetTripFishery(SQLiteDataReader))
            End While

            'close the data reader
            SQLiteDataReader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            'close the connection
            SQLiteConnection.Close()
        End Try

        Return TripFisheries
    End Function


    ''' <summary>
    ''' Returns a command for exporting XML
    ''' </summary>
    ''' <returns>SQLITE command </returns>
    ''' <remarks></remarks>
    Public Function GetExportRecordsForXML(ByVal Filter As String) As SQLiteCommand
        ' Filter is pasted straight after the uploaded condition, so it must be empty or start
        ' with a connective such as AND. The trip columns are selected so the exported rows can be
        ' matched to their trip by lodge, device and start time instead of by trip_id. The command
        ' has no connection set.
        Dim Command As New SQLiteCommand
        Command.CommandText = "SELECT trip.lodge_name, " & _
                                    "trip.trip_start_time, " & _
                                    "trip.device, " & _
                                    "trip_fishery.fishery, " & _
                                    "trip_fishery.start_time, " & _
                                    "trip_fishery.end_time, " & _
                                    "trip_fishery.start_latitude, " & _
                                    "trip_fishery.start_longitude, " & _
                                    "trip_fishery.end_latitude, " & _
                                    "trip_fishery.end_longitude " & _
                                "FROM trip_fishery trip_fishery INNER JOIN trip trip ON trip_fishery.trip_id = trip.trip_id " & _
                                "WHERE trip.uploaded = @False " & Filter & " ORDER BY trip.lodge_name, trip.device, trip.trip_start_time, fishery, start_time"
        ' @False is bound to the Boolean False, so only trips not yet marked as uploaded are
        ' exported.
        Command.Parameters.AddWithValue("False", False)


        Return Command
    End Function

    ''' <summary>
    ''' Returns a command for importing XML
    ''' </summary>
    ''' <returns>SQLITE command </returns>
    ''' <remarks></remarks>
    Public Function GetImportRecordsForXML() As SQLiteCommand
        Dim Command As New SQLiteCommand
        ' Adds lodge_name, device and trip_start_time to every trip_fishery column.
        ' InsertTripFishery leaves exactly these three columns out and uses them to look up the
        ' trip_id for the row being imported.
        Command.CommandText = "SELECT lodge_name, device, trip_start_time, trip_fishery.* FROM trip_fishery INNER JOIN trip ON trip.trip_id = trip_fishery.trip_id ORDER BY lodge_name, device, trip_start_time, fishery, start_time"

        Return Command
    End Function

    Public Function GetHandheldXML() As SqlCeCommand
        ' A SQL Server Compact command rather than SQLite, returned without a connection.
        Dim Command As New SqlCeCommand
        Command.CommandText = "SELECT * FROM trip_fishery"

        Return Command
    End Function


#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Updates a Trip_Fishery
    ''' </summary>
    ''' <returns>True for success, False for failure</returns>
    ''' <remarks></remarks>
    Public Function UpdateRecord(ByVal Fishery As String, _
        ByVal TargetSpecies As String, _
        ByVal StartTime As DateTime, _
        ByVal EndTime As DateTime, _
        ByVal StartLatitude As String, _
        ByVal StartLongitude As String, _
         ByVal EndLatitude As String, _
        ByVal EndLongitude As String, _
        ByVal StartGPSReadTime As DateTime, _
        ByVal StartHorizontalAccuracy As Integer, _
        ByVal StartVerticalAccuracy As Integer, _
        ByVal EndGPSReadTime As DateTime, _
        ByVal EndHorizontalAccuracy As Integer, _
        ByVal EndVerticalAccuracy As Integer, _
        ByVal StartStatArea As Integer, _
        ByVal StartSubArea As String, _
        ByVal EndStatArea As Integer, _
        ByVal EndSubArea As String, _
        ByVal TripIDOld As Integer, _
         ByVal FisheryOld As String, _
         ByVal StartTimeOld As DateTime) As Boolean

        ' The *Old parameters locate the existing row, because the key columns fishery and
        ' start_time can themselves be changed by this update.
        Dim SQLiteCommand As New SQLiteCommand

        SQLiteCommand.CommandText = "UPDATE trip_fishery SET fishery = @Fishery, target_species = @TargetSpecies, start_time = @StartTime, end_time = @EndTime, start_latitude = @StartLatitude, start_longitude = @StartLongitude, end_latitude = @EndLatitude, end_longitude = @EndLongitude, start_gps_read_time = @StartGPSReadTime, start_vertical_accuracy = @StartVerticalAccuracy, start_horizontal_accuracy = @StartHorizontalAccuracy, end_gps_read_time = @EndGPSReadTime, end_horizontal_accuracy = @EndHorizontalAccuracy, end_vertical_accuracy = @EndVerticalAccuracy, start_stat_area = @StartStatArea, start_sub_area = @StartSubArea, end_stat_area = @EndStatArea, end_sub_area = @EndSubArea WHERE trip_id = @TripIDOld AND fishery = @FisheryOld AND start_time = @StartTimeOld"

        SQLiteCommand.Parameters.Clear()
        SQLiteCommand.Parameters.AddWithValue("Fishery", Fishery)
        SQLiteCommand.Parameters.AddWithValue("TargetSpecies", TargetSpecies)
        SQLiteCommand.Parameters.AddWithValue("StartTime", StartTime)
        SQLiteCommand.Parameters.AddWithValue("EndTime", EndTime)
        SQLiteCommand.Parameters.AddWithValue("StartLatitude", StartLatitude)
        SQLiteCommand.Parameters.AddWithValue("StartLongitude", StartLongitude)
        SQLiteCommand.Parameters.AddWithValue("EndLatitude", EndLatitude)
        SQLiteCommand.Parameters.AddWithValue("EndLongitude", EndLongitude)
        ' Nothing for a DateTime is its default value, the same sentinel GetTripFishery sets for a
        ' NULL time, so that value is written back as NULL.
        If StartGPSReadTime = Nothing Then
            SQLiteCommand.Parameters.AddWithValue("StartGPSReadTime", DBNull.Value)
        Else
            SQLiteCommand.Parameters.AddWithValue("StartGPSReadTime", StartGPSReadTime)
        End If
        If StartHorizontalAccuracy = NullInt Then
            SQLiteCommand.Parameters.AddWithValue("StartHorizontalAccuracy", DBNull.Value)
        Else
            SQLiteCommand.Parameters.AddWithValue("StartHorizontalAccuracy", StartHorizontalAccuracy)
        End If
        If StartVerticalAccuracy = NullInt Then
            SQLiteCommand.Parameters.AddWithValue("StartVerticalAccuracy", DBNull.Value)
        Else
            SQLiteCommand.Parameters.AddWithValue("StartVerticalAccuracy", StartVerticalAccuracy)
        End If
        If EndGPSReadTime = Nothing Then
            SQLiteCommand.Parameters.AddWithValue("EndGPSReadTime", DBNull.Value)
        Else
            SQLiteCommand.Parameters.AddWithValue("EndGPSReadTime", EndGPSReadTime)
        End If
        If EndHorizontalAccuracy = NullInt Then
            SQLiteCommand.Parameters.AddWithValue("EndHorizontalAccuracy", DBNull.Value)
        Else
            SQLiteCommand.Parameters.AddWithValue("EndHorizontalAccuracy", EndHorizontalAccuracy)
        End If
        If EndVerticalAccuracy = NullInt Then
            SQLiteCommand.Parameters.AddWithValue("EndVerticalAccuracy", DBNull.Value)
        Else
            SQLiteCommand.Parameters.AddWithValue("EndVerticalAccuracy", EndVerticalAccuracy)
        End If
        If StartStatArea = NullInt Then
            SQLiteCommand.Parameters.AddWithValue("StartStatArea", DBNull.Value)
        Else
            SQLiteCommand.Parameters.AddWithValue("StartStatArea", StartStatArea)
        End If
        ' GetTripFishery turns a NULL sub area into "", so an empty string is stored as NULL again
        ' rather than as "".
        If StartSubArea = "" Then
            SQLiteCommand.Parameters.AddWithValue("StartSubArea", DBNull.Value)
        Else
            SQLiteCommand.Parameters.AddWithValue("StartSubArea", StartSubArea)
        End If
        If EndStatArea = NullInt Then
            SQLiteCommand.Parameters.AddWithValue("EndStatArea", DBNull.Value)
        Else
            SQLiteCommand.Parameters.AddWithValue("EndStatArea", EndStatArea)
        End If
        If EndSubArea = "" Then
            SQLiteCommand.Parameters.AddWithValue("EndSubArea", DBNull.Value)
        Else
            SQLiteCommand.Parameters.AddWithValue("EndSubArea", EndSubArea)
        End If


        SQLiteCommand.Parameters.AddWithValue("TripIDOld", TripIDOld)
        SQLiteCommand.Parameters.AddWithValue("FisheryOld", FisheryOld)
        SQLiteCommand.Parameters.AddWithValue("StartTimeOld", StartTimeOld)

        ' Returns what ExecuteStatement reports. A SQLiteException is logged and rethrown, not
        ' turned into False.
        Dim Result As Boolean = False
        Try
            Result = ExecuteStatement(SQLiteCommand)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Inserts every row of the DataSet's trip_fishery table in one transaction, so a
    ''' SQLiteException on any row rolls back all of them. Command and Transaction start as Nothing
    ''' and are used afterwards, so StartTransaction has to supply them on the open connection.
    ''' </summary>
    Public Function ImportDataSet(ByVal DataSet As DataSet) As Boolean
        Dim Result As Boolean = False

        Dim Connection As SQLiteConnection = GetConnection()
        Dim Command As SQLiteCommand = Nothing
        Dim Transaction As SQLiteTransaction = Nothing

        Try
            'start the transaction
            StartTransaction(Connection, Command, Transaction)

            Dim FishRecord As Fish = Nothing

            For i As Integer = 0 To DataSet.Tables("trip_fishery").Rows.Count - 1
                InsertTripFishery(DataSet.Tables("trip_fishery"), i, Command)
            Next

            'commit the transaction
            Transaction.Commit()

            Result = True

        Catch ex As SQLiteException
            'if there is an error rollback the script completely
            If Transaction IsNot Nothing Then
                Transaction.Rollback()
            End If
            LogManager.LogException(ex.Message)
            Throw ex

        Finally
            'close the connection
            Connection.Close()

        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Reuses the caller's transactional command for each row, clearing its parameters first so
    ''' values from the previous row are not kept. The table must have lodge_name, device and
    ''' trip_start_time columns, because they are read by name to find the trip.
    ''' </summary>
    Private Sub InsertTripFishery(ByVal Table As DataTable, Row As Integer, ByVal ActionCommand As SQLiteCommand)
        Dim ColumnsString As String = ""
        Dim ValuesString As String = ""
        Dim TripRecord As Trip
        Dim TripBroker As TripBroker


        'clear the parameters
        ActionCommand.Parameters.Clear()

        'loop through each of the columns in the table
        For i As Integer = 0 To Table.Columns.Count - 1

            ' Each parameter is numbered by its column position. For example, with columns
            ' lodge_name, device, trip_start_time, fishery, start_time, the result is the quoted
            ' columns fishery and start_time with values "@p3, datetime(@p4)".
            If ColumnsString = "" And Table.Columns(i).ColumnName <> "lodge_name" And Table.Columns(i).ColumnName <> "device" And Table.Columns(i).ColumnName <> "trip_start_time" Then
                ColumnsString = QuoteIdentifier(Table.Columns(i).ColumnName)
                ' datetime() rewrites start_time and end_time in SQLite's standard text format, so
                ' the plain start_time = @StartTime comparisons used elsewhere match the stored
                ' value.
                If Table.Columns(i).ColumnName = "start_time" Or Table.Columns(i).ColumnName = "end_time" Then
                    ValuesString = "datetime(@p" & i & ")"
                Else
                    ValuesString = "@p" & i
                End If
            ElseIf Table.Columns(i).ColumnName <> "lodge_name" And Table.Columns(i).ColumnName <> "device" And Table.Columns(i).ColumnName <> "trip_start_time" Then
                ColumnsString = ColumnsString & ", " & QuoteIdentifier(Table.Columns(i).ColumnName)
                If Table.Columns(i).ColumnName = "start_time" Or Table.Columns(i).ColumnName = "end_time" Then
                    ValuesString = ValuesString & ", datetime(@p" & i & ")"
                Else
                    ValuesString = ValuesString & ", @p" & i
                End If
            End If

            ' A parameter is added for every column, including the three that are not named in the
            ' SQL. Those three are simply never used by the statement.
            ActionCommand.Parameters.AddWithValue("p" & i, Table.Rows(Row)(i))

        Next

        'get the trip_ID for this record
        TripBroker = New TripBroker()
        ' Finds the trip through TripBroker using lodge name, device and start time, so the
        ' matching trip row must already exist in the database.
        TripRecord = TripBroker.GetRecord(Table.Rows(Row)("lodge_name"), Table.Rows(Row)("device"), Table.Rows(Row)("trip_start_time"))

        ActionCommand.CommandText = "INSERT INTO trip_fishery(trip_id, " & ColumnsString & ") VALUES (@TripID, " & ValuesString & ")"

        ActionCommand.Parameters.AddWithValue("TripID", TripRecord.TripID)

        ActionCommand.ExecuteNonQuery()
    End Sub


    ''' <summary>
    ''' Deletes a trip fishery, as long as there are no fish associated with the Trip_Fishery
    ''' </summary>
    ''' <returns>True for success, False for failure</returns>
    ''' <remarks></remarks>
    Public Function DeleteRecord(ByVal TripID As Integer, ByVal Fishery As String, ByVal StartTime As DateTime) As Boolean

        ' The row is deleted only when no fish of the same trip has a time between the fishery's
        ' start_time and end_time, both ends included. If there are such fish, the WHERE clause
        ' fails and the row is kept.
        Dim SQLiteCommand As New SQLiteCommand

        SQLiteCommand.CommandText = "DELETE FROM trip_fishery " & _
                                        "WHERE trip_id = @TripID AND " & _
                                        "fishery = @Fishery AND " & _
                                        "start_time = @StartTime AND " & _
                                        "(SELECT COUNT(*) " & _
                                            "FROM trip_fishery LEFT JOIN fish ON fish.trip_id = trip_fishery.trip_id AND fish.time >= trip_fishery.start_time AND " & _
                                            " fish.time <= trip_fishery.end_time WHERE trip_fishery.trip_id = @TripID AND trip_fishery.fishery = @Fishery AND trip_fishery.start_time = @StartTime AND fish_id IS NOT NULL" & _
                                        ") < 1"

        SQLiteCommand.Parameters.Clear()
        SQLiteCommand.Parameters.AddWithValue("TripID", TripID)
        SQLiteCommand.Parameters.AddWithValue("Fishery", Fishery)
        SQLiteCommand.Parameters.AddWithValue("StartTime", StartTime)

        Dim Result As Boolean = False
        ' Unlike the other writers here, a SQLiteException is logged and swallowed, so the caller
        ' only sees False.
        Try
            Result = ExecuteStatement(SQLiteCommand)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
        End Try

        Return Result
    End Function


#End Region

End Class
