Imports System.Data.SqlServerCe
Imports System.Data.SQLite

Public Class TripBroker
    Inherits RelationalBroker

    ''' <summary>
    ''' TripCommand and TripTran are shared by ManageUpdates, UpdateTrip and UpdateTabletTrip.
    ''' ManageUpdates fills them through StartTransaction, and the two update methods then run on
    ''' that command inside its transaction, so they depend on ManageUpdates having set them first.
    ''' </summary>
    Private TripCommand As SQLiteCommand
    Private TripTran As SQLiteTransaction

    ''' <summary>
    ''' TripCeCommand and TripCeTran do the same job for the handheld SQL CE database.
    ''' ManageHandheldDeletes creates them, and the Delete methods in the handheld region reuse
    ''' them, so those methods only work while it is running.
    ''' </summary>
    Private TripCeCommand As SqlCeCommand
    Private TripCeTran As SqlCeTransaction

    ''' <summary>
    ''' Copies the current row of a SQLite trip reader into a new Trip. Columns read with ToString
    ''' turn a database null into an empty string. lodge_name, trip_start_time, total_anglers and
    ''' trip_id are assigned as they are, so they need non-null values to convert.
    ''' </summary>
    Private Function GetTrip(ByVal reader As SQLiteDataReader) As Trip
        Dim NewTrip As New Trip

        With NewTrip
            .TripID = reader("trip_id")
            .LodgeName = reader("lodge_name")
            .Device = reader("device").ToString
            .TripStartTime = reader("trip_start_time")
            .GuideName = reader("guide_name").ToString
            .TotalAnglers = reader("total_anglers")
            .Uploaded = reader("uploaded").ToString
            ' A null end time becomes Nothing, the default value of the property's type, rather
            ' than DBNull.
            If reader("trip_end_time") Is DBNull.Value Then
                .TripEndTime = Nothing
            Else
                .TripEndTime = reader("trip_end_time")
            End If
            ' A missing export_id column and a null export_id both map to NullInt. UpdateRecord
            ' turns that same marker back into a database null.
            If reader.GetOrdinal("export_id") = -1 Then
                .ExportID = NullInt
            Else
                If reader("export_id") Is DBNull.Value Then
                    .ExportID = NullInt
                Else
                    .ExportID = reader("export_id")
                End If
            End If
            If reader("name") Is DBNull.Value Then
                .Name = ""
            Else
                .Name = reader("name").ToString
            End If
            .LocationName = reader("location_name").ToString
            .Comments = reader("comments").ToString
            .MammalEncounters = reader("mammal_encounters").ToString
            .EnvironmentalConditions = reader("environmental_conditions").ToString
            .EcologicalConditions = reader("ecological_conditions").ToString
        End With

        Return NewTrip
    End Function
    ''' <summary>
    ''' The handheld overload reads only the lodge, device, times, guide, angler count and uploaded
    ''' flag. Trips from GetHandheldRecords keep Trip's defaults for the ID, export ID, name,
    ''' location and free-text fields.
    ''' </summary>
    Private Function GetTrip(ByVal reader As SqlCeDataReader) As Trip
        Dim NewTrip As New Trip

        With NewTrip
            .LodgeName = reader("lodge_name")
            .Device = reader("device").ToString
            .TripStartTime = reader("trip_start_time")
            .GuideName = reader("guide_name").ToString
            .TotalAnglers = reader("total_anglers")
            .Uploaded = reader("uploaded").ToString
            'Update trip end time we already wrote the SQL to the handheld device and it is not really going to be
            'possible to change it at this point.
            If reader("trip_end_time") Is DBNull.Value Then
                .TripEndTime = Nothing
            Else
                .TripEndTime = reader("trip_end_time")
            End If

        End With

        Return NewTrip
    End Function
    Public Function GetInsertCommand(ByVal Content() As String) As SQLiteCommand
        Dim InsertCommand As New SQLiteCommand
        Dim i As Integer
        Dim TripFields As String = "INSERT INTO trip("
        Dim TripFieldNames As String = ""
        Dim TripFieldNamesParams As String = ""
        Dim ColumnName As String = ""
        Dim ParameterName As String = ""
        Dim ParameterValue As Object = Nothing
        Dim Value As String = ""
        Dim TransactionAdd As Boolean = False
        Dim valLodge As String = ""
        For i = 1 To Content.Length - 1
            'skip transaction id fields
            ColumnName = Content(i).Remove(Content(i).IndexOf("="))
            ParameterName = ""
            If ColumnName = "transaction_id" OrElse ColumnName = "transaction_date" Then
                TransactionAdd = True
            ElseIf TripFieldNames = "" Then
                ' Parameter names come from the array index, so they stay unique even if a column
                ' repeats. NULLIF stores an empty string as SQL null.
                ParameterName = "insert_field_" & i
                TripFieldNames = QuoteIdentifier(ColumnName)
                TripFieldNamesParams = "NULLIF(@" & ParameterName & ", '')"
            Else
                ParameterName = "insert_field_" & i
                TripFieldNames = TripFieldNames & ", " & QuoteIdentifier(ColumnName)
                TripFieldNamesParams = TripFieldNamesParams & ", NULLIF(@" & ParameterName & ", '')"
            End If
            ' The value is everything after the first '=', trimmed, so a value may itself contain
            ' '='.
            Value = FormatForInsertion(Content(i).Remove(0, Content(i).IndexOf("=") + 1).Trim)
            If ColumnName = "lodge_name" Then
                valLodge = Value
            End If
            ' Only the exact lower-case text "null" becomes DBNull. TRUE and FALSE in any case
            ' become Booleans, and anything else is bound as a string.
            If Value = "null" Then
                ParameterValue = DBNull.Value
            ElseIf Value.ToUpper = "TRUE" Then
                ParameterValue = True
            ElseIf Value.ToUpper = "FALSE" Then
                ParameterValue = False
            Else
                ParameterValue = Value
            End If
            ' Every pair is also bound under its bare column name. The lodge and transaction
            ' statements below use these names: @lodge_name, @device, @trip_start_time,
            ' @transaction_id and @transaction_date.
            InsertCommand.Parameters.AddWithValue(ColumnName, ParameterValue)
            If ParameterName <> "" Then
                InsertCommand.Parameters.AddWithValue(ParameterName, ParameterValue)
            End If
        Next
        InsertCommand.CommandText = "INSERT INTO trip(" & TripFieldNames & ") Values (" & TripFieldNamesParams & ")"

        Dim strLodgeCommand As String = ""

        'update lodge if necessary
        If valLodge <> "" Then
            ' INSERT OR IGNORE makes sure the trip's lodge exists before the trip row is written,
            ' and leaves an existing lodge row unchanged.
            InsertCommand.CommandText = "INSERT OR IGNORE INTO lodge(lodge_name) VALUES (@lodge_name); " & InsertCommand.CommandText & ";"
        End If
        ' When transaction fields arrived, the command also records the transaction with status
        ' Successful.
        If TransactionAdd Then
            InsertCommand.CommandText = InsertCommand.CommandText & "INSERT INTO transaction_history(transaction_id, transaction_date, status) VALUES (@transaction_id, @transaction_date, @status);"
            InsertCommand.Parameters.AddWithValue("status", "Successful")
            ' The new trip is found again by lodge, device and start time, and datetime() compares
            ' both times in normalised form. This needs lodge_name, device and trip_start_time to
            ' be among the pairs, since those parameters come only from Content.
            InsertCommand.CommandText &= "INSERT INTO transaction_history_trip(trip_id, transaction_id) VALUES((SELECT trip_id FROM trip WHERE lodge_name = @lodge_name AND device = @device AND datetime(trip_start_time) = datetime(@trip_start_time)), @transaction_id);"
        End If

        Return InsertCommand
    End Function
    ''' <summary>
    ''' Wraps the name in double quotes and doubles any quotes inside it, so my"col becomes
    ''' "my""col".
    ''' </summary>
    Private Shared Function QuoteIdentifier(ByVal Name As String) As String
        Return """" & Name.Replace("""", """""") & """"
    End Function
    ''' <summary>
    ''' Returns a new, empty Trip when no row matches, while the natural-key overload returns
    ''' Nothing. If several rows were read, the last one wins.
    ''' </summary>
    Public Function GetRecord(ByVal TripID As Integer) As Trip
        Dim TripRecord As New Trip
        Dim Connection As SQLiteConnection = GetConnection()
        Dim Command As New SQLiteCommand

        Command.Connection = Connection
        Command.CommandText = "SELECT * FROM trip WHERE trip_id = @TripID"
        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("TripID", TripID)

        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = Command.ExecuteReader
            While reader.Read
                TripRecord = GetTrip(reader)
            End While
            reader.Close()
        Catch ex As SQLiteException
            ' Errors are logged and rethrown. The Finally closes the connection on both paths.
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try
        Return TripRecord
    End Function

    ''' <summary>
    ''' Looks a trip up by lodge, device and start time. The start time is compared with plain
    ''' equality, not through datetime() as in GetInsertCommand, so the stored value has to match
    ''' the bound Date exactly.
    ''' </summary>
    Public Function GetRecord(ByVal LodgeName As String, ByVal Device As String, ByVal TripStartTime As Date) As Trip
        Dim TripRecord As Trip = Nothing
        Dim Connection As SQLiteConnection = GetConnection()
        Dim Command As New SQLiteCommand

        Command.Connection = Connection
        Command.CommandText = "SELECT * FROM trip WHERE lodge_name = @LodgeName AND device = @Device AND trip_start_time = @TripStartTime"
        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("LodgeName", LodgeName)
        Command.Parameters.AddWithValue("Device", Device)
        Command.Parameters.AddWithValue("TripStartTime", TripStartTime)

        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = Command.ExecuteReader
            While reader.Read
                TripRecord = GetTrip(reader)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try
        Return TripRecord
    End Function

    ''' <summary>
    ''' Returns every trip, grouped by lodge, then device, then start time.
    ''' </summary>
    Public Function GetRecords() As List(Of Trip)
        Dim TripRecordList As New List(Of Trip)
        Dim Connection As SQLiteConnection = GetConnection()
        Dim Command As New SQLiteCommand

        Command.Connection = Connection
        Command.CommandText = "SELECT * FROM trip ORDER BY lodge_name, device, trip_start_time"

        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = Command.ExecuteReader
            While reader.Read
                TripRecordList.Add(GetTrip(reader))
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try
        Return TripRecordList
    End Function
    ''' <summary>
    ''' Returns every trip with the newest start time first.
    ''' </summary>
    Public Function GetRecordsByDate() As List(Of Trip)
        Dim TripRecordList As New List(Of Trip)
        Dim Connection As SQLiteConnection = GetConnection()
        Dim Command As New SQLiteCommand

        Command.Connection = Connection
        Command.CommandText = "SELECT * FROM trip ORDER BY trip_start_time desc"

        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = Command.ExecuteReader
            While reader.Read
                TripRecordList.Add(GetTrip(reader))
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try
        Return TripRecordList
    End Function
    ''' <summary>
    ''' Reads every handheld trip through the SqlCe overload of GetTrip. Unlike the SQLite readers,
    ''' errors here are rethrown without being logged.
    ''' </summary>
    Public Function GetHandheldRecords() As List(Of Trip)
        Dim TripRecordList As New List(Of Trip)
        Dim Connection As SqlCeConnection = GetHandheldConnection()
        Dim Command As New SqlCeCommand

        Command.Connection = Connection
        Command.CommandText = "SELECT * FROM trip"

        Try
            Connection.Open()
            Dim reader As SqlCeDataReader = Command.ExecuteReader
            While reader.Read
                TripRecordList.Add(GetTrip(reader))
            End While
            reader.Close()
        Catch ex As SqlCeException
            ' The Finally still closes the handheld connection after this rethrow.
            Throw ex
        Finally
            Connection.Close()
        End Try
        Return TripRecordList
    End Function
    Public Function GetRecords(ByVal Filter As String) As List(Of Trip)
        Dim TripRecordList As New List(Of Trip)
        Dim Connection As SQLiteConnection = GetConnection()
        Dim Command As New SQLiteCommand

        Command.Connection = Connection
        ' Filter is pasted in as raw SQL between FROM trip and ORDER BY. It must be empty or a
        ' complete clause such as WHERE uploaded = 0.
        Command.CommandText = "SELECT * FROM trip " & Filter & " ORDER BY lodge_name, device, trip_start_time"

        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = Command.ExecuteReader
            While reader.Read
                TripRecordList.Add(GetTrip(reader))
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try
        Return TripRecordList
    End Function
    ''' <summary>
    ''' Returns a command with no connection, so the caller must attach one before running it.
    ''' </summary>
    Public Function GetHandheldXML() As SqlCeCommand
        Dim SelectCommand As New SqlCeCommand

        SelectCommand.CommandText = "SELECT * FROM trip"

        Return SelectCommand
    End Function
    Public Function GetNotUploadedRecordCount() As System.Int32
        Dim Connection As SQLiteConnection = GetConnection()
        Dim Command As New SQLiteCommand

        Command.Connection = Connection
        ' Counts rows whose uploaded value differs from true. Rows with a null uploaded are not
        ' counted, because a comparison with NULL is never true in SQL.
        Command.CommandText = "SELECT COUNT(*) FROM trip WHERE uploaded <> @True"
        Command.Parameters.AddWithValue("True", True)
        Dim RecordCount As Integer

        Try
            Connection.Open()
            ' ExecuteScalar returns an Object, which is converted implicitly to Integer here.
            RecordCount = Command.ExecuteScalar

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try
        Return RecordCount
    End Function
    Public Function GetRecordCount() As System.Int32
        Dim Connection As SQLiteConnection = GetConnection()
        Dim Command As New SQLiteCommand

        Command.Connection = Connection
        Command.CommandText = "SELECT COUNT(*) FROM trip"
        Dim RecordCount As Integer

        Try
            Connection.Open()
            RecordCount = Command.ExecuteScalar

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try
        Return RecordCount
    End Function
    ''' <summary>
    ''' Builds a subquery that gives one position per trip: the trip's first fish (lowest fish_id),
    ''' falling back to its earliest fishery start. For example, trip 4 with fish 2 and 5 and
    ''' fishery starts at 08:00 and 10:00 uses fish 2's latitude. If that latitude is null, COALESCE
    ''' takes the 08:00 start latitude instead, and it does this column by column.
    ''' </summary>
    Private Shared Function GetLatitudeLongitudeForTrip() As String
        ' The LEFT JOIN followed by WHERE tmp.trip_id IS NOT NULL keeps only the earliest fishery
        ' row of each trip. It matches MIN(DATETIME(start_time)) against the raw start_time, so
        ' this works only when start_time is stored in datetime()'s own text format.
        Dim tfLatLong As String = "SELECT start_latitude, start_longitude, start_gps_read_time, start_horizontal_accuracy, trip_fishery.trip_id FROM trip_fishery LEFT JOIN (SELECT MIN(DATETIME(start_time)) AS start_time, trip_id FROM trip_fishery GROUP BY trip_id) tmp ON trip_fishery.trip_id = tmp.trip_id AND tmp.start_time = trip_fishery.start_time WHERE tmp.trip_id IS NOT NULL"
        ' Same pattern for fish: only the row with the smallest fish_id of each trip survives the
        ' filter.
        Dim fLatLong As String = "SELECT latitude, longitude, gps_read_time, horizontal_accuracy, fish.trip_id FROM fish LEFT JOIN (SELECT MIN(fish_id) fish_id, trip_id FROM fish GROUP BY trip_id) tmp ON fish.trip_id = tmp.trip_id AND fish.fish_id = tmp.fish_id WHERE tmp.trip_id IS NOT NULL"

        ' Trip is the left side of both joins, so a trip with neither fish nor fishery still gets
        ' a row, with null coordinates. The read time is formatted as day/month/year plus time.
        GetLatitudeLongitudeForTrip = "SELECT COALESCE(fish.latitude, trip_fishery.start_latitude) AS latitude, COALESCE(fish.longitude, trip_fishery.start_longitude) AS longitude, STRFTIME('%d/%m/%Y %H:%M:%S', COALESCE(fish.gps_read_time, trip_fishery.start_gps_read_time)) AS gps_read_time, COALESCE(fish.horizontal_accuracy, trip_fishery.start_horizontal_accuracy) AS pdop, trip.trip_id FROM trip LEFT JOIN (" & tfLatLong & ") trip_fishery ON trip.trip_id = trip_fishery.trip_id LEFT JOIN (" & fLatLong & ") fish ON trip.trip_id = fish.trip_id "
    End Function
    Public Function GetExportRecordsForXML(ByVal Filter As String) As SQLiteCommand
        Dim SelectCommand As New SQLiteCommand

        'unique key renamed to guid
        SelectCommand.CommandText = "SELECT COALESCE(export_id, trip.trip_id) AS trip_id, trip.trip_id AS trip_id_actual, lodge.lodge_name, lodge.unique_key AS guid, STRFTIME('%d/%m/%Y %H:%M', trip_start_time) AS when_inserted_timestamp, lodge.contact_name AS operators_name, NULL AS halibut_quota_license_category, NULL AS halibut_quota_license_number, NULL AS halibut_quota_license_year, STRFTIME('%d/%m/%Y', trip_start_time) AS trip_date, 'N' AS interviewed_at_dock, STRFTIME('%d/%m/%Y %H:%M', trip_start_time) AS trip_start_time, STRFTIME('%d/%m/%Y %H:%M', trip_end_time) AS trip_end_time, total_anglers, IsGuided(trip.guide_name) AS guided, lat_long.latitude, lat_long.longitude, lat_long.gps_read_time, lat_long.pdop, location.sub_area AS sub_area, location.location_name AS fishing_location, 'O' AS record_type, trip.comments, trip.mammal_encounters, trip.environmental_conditions, trip.ecological_conditions FROM trip LEFT JOIN lodge ON lodge.lodge_name = trip.lodge_name " &
        " LEFT JOIN (SELECT DISTINCT trip_id, location_name FROM fish GROUP BY trip_id) AS tmp ON tmp.trip_id = trip.trip_id LEFT JOIN location ON tmp.location_name = location.location_name LEFT JOIN (" & GetLatitudeLongitudeForTrip() & ") lat_long ON lat_long.trip_id = trip.trip_id WHERE uploaded = @False " & Filter & "ORDER BY trip_start_time"

        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("False", False)

        Return SelectCommand
    End Function
    ''' <summary>
    ''' Fills the caller's command with a one-row-per-trip query. Where is a raw comma-separated
    ''' list of trip IDs placed inside IN (...). GROUP_CONCAT joins the codes of the target species
    ''' with commas. Trips with no target species are removed by the WHERE clause.
    ''' </summary>
    Public Shared Sub GetCRESTSelectCommand(ByRef SelectCommand As SQLiteCommand, ByVal Where As String)
        ' ShellfishOnly is 1 when a trip has no target species of a type other than shellfish. A
        ' trip targeting halibut and a shellfish species counts 1 and gives 0. A trip with only
        ' shellfish gets no non_shellfish row, so NULLIF yields NULL and the result is 1.
        SelectCommand.CommandText = "SELECT trip.trip_id AS TripID, lodge.party_code AS Lodge, trip_start_time AS SurveyDate, total_anglers AS HarvestersCount, CRESTIsGuided(trip.guide_name) AS guided, ROUND(first_trip_fishery.start_longitude, 6) AS Longitude, ROUND(first_trip_fishery.start_latitude, 6) AS Latitude, area.crest_code AS StandardArea, NULL AS Operator, NULL AS HalibutLicenseNumber, trip_start_time AS StartDateTime, trip_end_time AS EndDateTime, HourDiff(1, trip_start_time, trip_end_time) AS HoursFished, 0 AS InterviewedAtDock, GROUP_CONCAT(species.species_code, ',') AS TargetSpecies, " & _
            "CASE WHEN NULLIF(non_shellfish.species_count, 0) IS NULL THEN 1 ELSE 0 END AS ShellfishOnly, " & _
            "trip_start_time AS EnteredOn, lodge.program_code AS ProgramCode FROM trip" & _
            " LEFT JOIN lodge ON lodge.lodge_name = trip.lodge_name " & _
            " LEFT JOIN location ON location.location_name = trip.location_name" & _
            " LEFT JOIN area ON location.stat_area = area.stat_area AND location.sub_area = area.sub_area" & _
            " LEFT JOIN trip_fishery ON trip_fishery.trip_id = trip.trip_id AND trip_fishery.target_species IS NOT NULL" & _
            " LEFT JOIN species ON trip_fishery.target_species = species.species_name" & _
            " LEFT JOIN (SELECT trip_id, start_latitude, start_longitude, MIN(start_time) FROM trip_fishery GROUP BY trip_id) first_trip_fishery ON first_trip_fishery.trip_id = trip.trip_id" & _
            " LEFT JOIN (SELECT trip_id, COUNT(*) AS species_count FROM trip_fishery LEFT JOIN species ON trip_fishery.target_species = species.species_name WHERE lower(species.species_type) <> 'shellfish' GROUP BY trip_id ) non_shellfish ON non_shellfish.trip_id = trip.trip_id" & _
            " WHERE trip.trip_id IN (" & Where & ") AND trip_fishery.target_species IS NOT NULL" & _
            " GROUP BY trip.trip_id ORDER BY trip_start_time"

        ' Clears any parameters left on the caller's command before adding this query's own.
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("False", False)
    End Sub
    ''' <summary>
    ''' Reuses the desktop query text with the literal [WHERE] in its IN list, then rewrites it by
    ''' exact string replacement. Each search string below must match GetCRESTSelectCommand
    ''' character for character, spaces included. If that text changes, Replace does nothing and
    ''' raises no error.
    ''' </summary>
    Public Shared Function GetCRESTMobileSelectQuery() As String
        Dim SelectCommand As New SQLiteCommand

        GetCRESTSelectCommand(SelectCommand, "[WHERE]")
        Dim FinalSQL As String = SelectCommand.CommandText

        'Dodgy as hell but it will have to do
        FinalSQL = FinalSQL.Replace("HourDiff(1, trip_start_time, trip_end_time) AS HoursFished, ", "trip_start_time, trip_end_time, ")
        ' The area lookup is swapped for location.crest_code, and the next line drops the area
        ' join, including its trailing space.
        FinalSQL = FinalSQL.Replace("area.crest_code AS StandardArea,", "location.crest_code AS StandardArea,")
        FinalSQL = FinalSQL.Replace("LEFT JOIN area ON location.stat_area = area.stat_area AND location.sub_area = area.sub_area ", "")
        FinalSQL = FinalSQL.Replace("CRESTIsGuided(trip.guide_name) AS guided, ", "trip.guide_name AS Guided, ")
        ' The species table is replaced by an inline list of literal rows from GetTempSpeciesList.
        ' The alias stays species, so the rest of the query is unchanged.
        FinalSQL = FinalSQL.Replace("LEFT JOIN species ON trip_fishery.target_species = species.species_name", "LEFT JOIN (" & GetTempSpeciesList() & ") species ON trip_fishery.target_species = species.species_name ")
        ' The location join is pointed at trip.location in place of trip.location_name.
        FinalSQL = FinalSQL.Replace("LEFT JOIN location ON location.location_name = trip.location_name", "LEFT JOIN location ON location.location_name = trip.location")
        ' This runs last, so it also catches the quotes added by the species list and the STRFTIME
        ' formats. Every single quote in the returned text gets a backslash in front of it.
        FinalSQL = FinalSQL.Replace("'", "\'")

        Return FinalSQL
    End Function
    ''' <summary>
    ''' Builds a SELECT ... UNION ALL SELECT ... with one row per species from
    ''' SpeciesBroker.GetRecords(False, ""). Two species give "SELECT 'A' AS species_name, 'a1' AS
    ''' species_code  UNION ALL SELECT 'B' ...". The result is an empty string when there are no
    ''' species.
    ''' </summary>
    Public Shared Function GetTempSpeciesList() As String
        Dim sbTemp As New System.Text.StringBuilder("")
        Dim bTemp As New SpeciesBroker
        Dim lstTemp As List(Of Species) = bTemp.GetRecords(False, "")
        Dim i As Integer
        With sbTemp
            For i = 0 To lstTemp.Count - 1
                If i <> 0 Then .Append(" UNION ALL ")
                ' Names and codes are placed between single quotes exactly as they come from the
                ' Species objects.
                .Append("SELECT '" & lstTemp.Item(i).SpeciesName & "' AS species_name, '" & lstTemp.Item(i).SpeciesCode & "' AS species_code ")
            Next
        End With
        Return sbTemp.ToString
    End Function
    ''' <summary>
    ''' Returns an unconnected command for the trip's identifying and effort columns, in the same
    ''' lodge, device and start-time order as GetRecords.
    ''' </summary>
    Public Function GetImportRecordsForXML() As SQLiteCommand
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.CommandText = "SELECT lodge_name, device, trip_start_time, guide_name, total_anglers, trip_end_time FROM trip " & _
        " ORDER BY lodge_name, device, trip_start_time"

        Return SelectCommand
    End Function
    ''' <summary>
    ''' Sorts by uploaded value first, then lodge, then newest start time, then device.
    ''' </summary>
    Public Function GetExportRecords() As List(Of Trip)
        Dim TripRecordList As New List(Of Trip)
        Dim Connection As SQLiteConnection = GetConnection()
        Dim Command As New SQLiteCommand

        Command.Connection = Connection
        Command.CommandText = "SELECT * FROM trip ORDER BY uploaded, lodge_name, trip_start_time desc, device"

        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = Command.ExecuteReader
            While reader.Read
                TripRecordList.Add(GetTrip(reader))
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try
        Return TripRecordList
    End Function
    ''' <summary>
    ''' Returns the default Date (Nothing) when the table is empty, because MIN then yields DBNull,
    ''' which this check filters out.
    ''' </summary>
    Public Function GetMinTripDate() As Date
        GetMinTripDate = Nothing
        Dim Connection As SQLiteConnection = GetConnection()
        Dim Command As New SQLiteCommand

        Command.Connection = Connection
        Command.CommandText = "SELECT MIN(trip_start_time) FROM trip"

        Try
            Connection.Open()
            Dim r As Object = Command.ExecuteScalar
            If Not r Is DBNull.Value Then
                GetMinTripDate = Command.ExecuteScalar
            End If
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try
    End Function
    ''' <summary>
    ''' Takes the latest end time, not the latest start time, so trips with a null end time are left
    ''' out of MAX.
    ''' </summary>
    Public Function GetMaxTripDate() As Date
        GetMaxTripDate = Nothing
        Dim Connection As SQLiteConnection = GetConnection()
        Dim Command As New SQLiteCommand

        Command.Connection = Connection
        Command.CommandText = "SELECT MAX(trip_end_time) FROM trip"

        Try
            Connection.Open()
            Dim r As Object = Command.ExecuteScalar
            If Not r Is DBNull.Value Then
                GetMaxTripDate = Command.ExecuteScalar
            End If
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try
    End Function

#Region "Update Methods"
    ''' <summary>
    ''' Marks every trip and every tablet_trip as uploaded in one SQLite transaction. Either both
    ''' updates commit or both roll back. Any error is logged and reported as False rather than
    ''' thrown.
    ''' </summary>
    Public Function ManageUpdates() As Boolean
        Dim success As Boolean = False
        Dim Connection As SQLiteConnection = GetConnection()

        Try
            ' StartTransaction has to assign TripCommand and TripTran through its ByRef arguments,
            ' because both are used next with no null check.
            StartTransaction(Connection, TripCommand, TripTran)
            UpdateTrip()
            UpdateTabletTrip()
            TripTran.Commit()
            success = True
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            ' TripTran may still be Nothing if StartTransaction failed, so the rollback is
            ' guarded.
            If TripTran IsNot Nothing Then TripTran.Rollback()
        Finally
            Connection.Close()
        End Try
        Return success
    End Function
    ''' <summary>
    ''' Has no WHERE clause, so every trip row is set to uploaded. It uses the shared TripCommand,
    ''' so it must run inside ManageUpdates.
    ''' </summary>
    Public Sub UpdateTrip()
        TripCommand.CommandText = "UPDATE trip SET uploaded = @True"
        TripCommand.Parameters.Clear()

        TripCommand.Parameters.AddWithValue("True", True)

        TripCommand.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Same as UpdateTrip but for tablet_trip, and it relies on the same shared command and
    ''' transaction.
    ''' </summary>
    Public Sub UpdateTabletTrip()
        TripCommand.CommandText = "UPDATE tablet_trip SET uploaded = @True"
        TripCommand.Parameters.Clear()

        TripCommand.Parameters.AddWithValue("True", True)

        TripCommand.ExecuteNonQuery()
    End Sub
#End Region


#Region "Handheld Delete Methods"
    ''' <summary>
    ''' Empties the handheld tables in one SqlCe transaction. Either every delete commits or the
    ''' rollback restores all of them. Errors are logged and reported as False.
    ''' </summary>
    Public Function ManageHandheldDeletes() As Boolean
        Dim success As Boolean = False
        Dim Connection As SqlCeConnection = GetHandheldConnection()

        Try
            Connection.Open()
            TripCeTran = Connection.BeginTransaction()
            TripCeCommand = New SqlCeCommand
            TripCeCommand.Connection = Connection
            TripCeCommand.Transaction = TripCeTran
            ' The fishery and fish rows, which carry trip_id, are deleted before trip, and guide
            ' and lodge are deleted last.
            DeleteHandheldTripFisheryRecords()
            DeleteHandheldFishRecords()
            DeleteHandheldTripRecords()
            DeleteGuideRecords()
            DeleteLodgeRecords()
            TripCeTran.Commit()
            success = True
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            If TripCeTran IsNot Nothing Then TripCeTran.Rollback()
        Finally
            Connection.Close()
        End Try
        Return success
    End Function
    ''' <summary>
    ''' Each delete method runs on TripCeCommand inside TripCeTran, so it only works between the
    ''' command's creation and the commit in ManageHandheldDeletes.
    ''' </summary>
    Public Function DeleteHandheldFishRecords() As Boolean
        TripCeCommand.CommandText = "DELETE FROM fish"
        TripCeCommand.ExecuteNonQuery()
    End Function
    Public Function DeleteHandheldTripFisheryRecords() As Boolean
        TripCeCommand.CommandText = "DELETE FROM trip_fishery"
        TripCeCommand.ExecuteNonQuery()
    End Function
    Public Function DeleteHandheldTripRecords() As Boolean
        TripCeCommand.CommandText = "DELETE FROM trip"
        TripCeCommand.ExecuteNonQuery()
    End Function
    Public Function DeleteGuideRecords() As Boolean
        TripCeCommand.CommandText = "DELETE FROM guide"
        TripCeCommand.ExecuteNonQuery()
    End Function
    Public Function DeleteShellfishEffortLocationRecords() As Boolean
        TripCeCommand.CommandText = "DELETE FROM shellfish_effort_location"
        TripCeCommand.ExecuteNonQuery()
    End Function
    Public Function DeleteShellfishEffortRecords() As Boolean
        TripCeCommand.CommandText = "DELETE FROM shellfish_effort"
        TripCeCommand.ExecuteNonQuery()
    End Function
    Public Function DeleteLodgeRecords() As Boolean
        TripCeCommand.CommandText = "DELETE FROM lodge"
        TripCeCommand.ExecuteNonQuery()
    End Function
#End Region


    ''' <summary>
    ''' Overwrites every editable column of the trip identified by TripIDOld. lodge_name is not in
    ''' the SET list, so it keeps its current value. SQLite errors are logged and give False, and
    ''' other exceptions reach the caller.
    ''' </summary>
    Public Function UpdateRecord(ByVal Device As String, ByVal TripStartTime As Date, ByVal GuideName As String, ByVal TotalAnglers As Int32, ByVal Uploaded As Boolean, ByVal TripEndTime As Date, ByVal ExportID As Integer, ByVal Name As String, ByVal LocationName As String, ByVal Comments As String, ByVal MammalEncounters As String, ByVal EnvironmentalConditions As String, ByVal EcologicalConditions As String, ByVal TripIDOld As Integer) As Boolean
        Dim Command As New SQLiteCommand

        Command.CommandText = "UPDATE trip SET device = @Device, trip_start_time = @TripStartTime, guide_name = @GuideName, total_anglers = @TotalAnglers, uploaded = @Uploaded, trip_end_time = @TripEndTime, export_id = @ExportID, name = @Name, location_name = @LocationName, comments = @Comments, mammal_encounters = @MammalEncounters, environmental_conditions = @EnvironmentalConditions, ecological_conditions = @EcologicalConditions WHERE trip_id = @TripIDOld"
        Command.Parameters.Clear()

        Command.Parameters.AddWithValue("Device", Device)
        Command.Parameters.AddWithValue("TripStartTime", TripStartTime)
        Command.Parameters.AddWithValue("GuideName", GuideName)
        Command.Parameters.AddWithValue("TotalAnglers", TotalAnglers)
        Command.Parameters.AddWithValue("Uploaded", Uploaded)
        Command.Parameters.AddWithValue("TripEndTime", TripEndTime)

        ' NullInt is the marker GetTrip uses for a missing export ID, and here it is stored back
        ' as SQL null.
        If ExportID = NullInt Then
            Command.Parameters.AddWithValue("ExportID", DBNull.Value)
        Else
            Command.Parameters.AddWithValue("ExportID", ExportID)
        End If

        Command.Parameters.AddWithValue("Name", Name)
        Command.Parameters.AddWithValue("LocationName", LocationName)
        Command.Parameters.AddWithValue("Comments", Comments)
        Command.Parameters.AddWithValue("MammalEncounters", MammalEncounters)
        Command.Parameters.AddWithValue("EnvironmentalConditions", EnvironmentalConditions)
        Command.Parameters.AddWithValue("EcologicalConditions", EcologicalConditions)
        Command.Parameters.AddWithValue("TripIDOld", TripIDOld)
        Dim success As Boolean = False
        Try
            ' The result is whatever ExecuteStatement reports for this command.
            success = ExecuteStatement(Command)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
        End Try
        Return success
    End Function
    ''' <summary>
    ''' Sets the uploaded flag for a list of trip IDs in a single UPDATE.
    ''' </summary>
    Public Function UpdateUploaded(ByVal Uploaded As Boolean, ByVal TripIDs As List(Of Integer)) As Boolean
        Dim Command As New SQLiteCommand
        Dim TripList As String = ""
        Dim i As Integer
        For i = 0 To TripIDs.Count - 1
            TripList = TripList & CStr(TripIDs(i)) & ","
        Next
        ' For IDs {3, 8} the loop builds "3,8,", and trimming gives IN (3,8). The values are
        ' integers formatted by CStr, so they need no quoting. An empty list gives IN (), which
        ' SQLite accepts and which matches no rows.
        TripList = TripList.Trim(","c)
        Command.CommandText = "UPDATE trip SET uploaded = @Uploaded WHERE trip_id IN (" & TripList & ")"
        Command.Parameters.Clear()

        Command.Parameters.AddWithValue("Uploaded", Uploaded)
        Dim success As Boolean = False
        Try
            success = ExecuteStatement(Command)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
        End Try
        Return success
    End Function
    ''' <summary>
    ''' Deletes only the trip row. Rows in other tables with the same trip_id are not touched here.
    ''' </summary>
    Public Function DeleteRecord(ByVal TripID As Integer) As Boolean
        Dim Command As New SQLiteCommand

        Command.CommandText = "DELETE FROM trip WHERE trip_id = @TripID"
        Command.Parameters.Clear()

        Command.Parameters.AddWithValue("TripID", TripID)

        Dim success As Boolean = False

        Try
            success = ExecuteStatement(Command)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
        End Try
        Return success
    End Function


    ''' <summary>
    ''' Writes a sample trip, one fishery and one fish in one transaction, timed relative to now.
    ''' With the time at 14:00, the trip and fishery run from 12:45 to 14:00 and the fish is logged
    ''' at 13:35.
    ''' </summary>
    Public Function InsertTestTrip() As Boolean
        Dim StarCommand As SQLiteCommand
        Dim StarConnection As SQLiteConnection
        Dim StarTransaction As SQLiteTransaction
        Dim success As Boolean = False

        StarConnection = GetConnection()
        StarTransaction = Nothing
        StarCommand = Nothing
        Dim dtTransaction As DateTime = Date.Now
        Dim LatitudeAverage As Decimal = Nothing
        Dim LongitudeAverage As Decimal = Nothing
        Try
            ' StartTransaction has to supply StarCommand and StarTransaction, because both are
            ' used without a null check. The Finally closes the connection whether the transaction
            ' commits or not.
            StartTransaction(StarConnection, StarCommand, StarTransaction)
            StarCommand.CommandText = "INSERT INTO trip(lodge_name, device, trip_start_time, guide_name, total_anglers, uploaded, trip_end_time) " & _
            "VALUES(@LodgeName, @Device, @TripStartTime, @GuideName, @TotalAnglers, @Uploaded, @TripEndTime)"

            StarCommand.Parameters.Clear()

            StarCommand.Parameters.AddWithValue("LodgeName", "Example Cove Resort")
            StarCommand.Parameters.AddWithValue("Device", "Test Device")
            StarCommand.Parameters.AddWithValue("TripStartTime", DateAdd(DateInterval.Minute, -75, dtTransaction))
            StarCommand.Parameters.AddWithValue("GuideName", "Sample Guide")
            StarCommand.Parameters.AddWithValue("TotalAnglers", 5)
            StarCommand.Parameters.AddWithValue("Uploaded", False)
            StarCommand.Parameters.AddWithValue("TripEndTime", dtTransaction)
            StarCommand.ExecuteNonQuery()

            'Get the Trip ID
            StarCommand.CommandText = "SELECT MAX(trip_id) FROM trip"
            StarCommand.Parameters.Clear()
            ' MAX(trip_id) is read inside the same transaction right after the insert, so it
            ' returns the new row's ID as long as IDs grow with each insert.
            Dim SavedTripID As Integer = StarCommand.ExecuteScalar

            StarCommand.CommandText = "INSERT INTO trip_fishery(trip_id, fishery, start_time, end_time, start_latitude, start_longitude, end_latitude, end_longitude, target_species, start_gps_read_time, end_gps_read_time) " & _
            "VALUES(@TripID, @Fishery, @StartTime, @EndTime, @StartLatitude, @StartLongitude, @EndLatitude, @EndLongitude, @TargetSpecies, @StartGPSReadTime, @EndGPSReadTime)"
            StarCommand.Parameters.Clear()

            StarCommand.Parameters.AddWithValue("TripID", SavedTripID)
            StarCommand.Parameters.AddWithValue("Fishery", "Groundfish")
            StarCommand.Parameters.AddWithValue("StartTime", DateAdd(DateInterval.Minute, -75, dtTransaction))
            StarCommand.Parameters.AddWithValue("EndTime", dtTransaction)
            ' LatitudeAverage and LongitudeAverage are Decimals set to Nothing, so every
            ' coordinate written here is 0.
            StarCommand.Parameters.AddWithValue("StartLatitude", LatitudeAverage)
            StarCommand.Parameters.AddWithValue("StartLongitude", LongitudeAverage)
            StarCommand.Parameters.AddWithValue("EndLatitude", LatitudeAverage)
            StarCommand.Parameters.AddWithValue("EndLongitude", LongitudeAverage)
            StarCommand.Parameters.AddWithValue("TargetSpecies", "Halibut")
            StarCommand.Parameters.AddWithValue("StartGPSReadTime", DateAdd(DateInterval.Minute, -75, dtTransaction))
            StarCommand.Parameters.AddWithValue("EndGPSReadTime", dtTransaction)
            StarCommand.ExecuteNonQuery()

            StarCommand.CommandText = "INSERT INTO fish(trip_id, fish_id, latitude, longitude, time, species_name, released, marked, weight)" & _
            "VALUES(@TripID, @FishID, @Latitude, @Longitude, @Time, @SpeciesName, @Released, @Marked, @Weight)"
            StarCommand.Parameters.Clear()

            StarCommand.Parameters.AddWithValue("TripID", SavedTripID)
            StarCommand.Parameters.AddWithValue("FishID", 1)
            StarCommand.Parameters.AddWithValue("Latitude", LatitudeAverage)
            StarCommand.Parameters.AddWithValue("Longitude", LongitudeAverage)
            ' The fish time falls 50 minutes after the fishery start, inside the fishery's
            ' 75-minute window.
            StarCommand.Parameters.AddWithValue("Time", DateAdd(DateInterval.Minute, -25, dtTransaction))
            StarCommand.Parameters.AddWithValue("SpeciesName", "Halibut")
            StarCommand.Parameters.AddWithValue("Released", False)
            StarCommand.Parameters.AddWithValue("Marked", "")
            StarCommand.Parameters.AddWithValue("Weight", 23)
            StarCommand.ExecuteNonQuery()

            StarTransaction.Commit()
            success = True
        Catch ex As SQLiteException
            Throw ex
        Finally
            StarConnection.Close()
        End Try
        Return success
    End Function

End Class
