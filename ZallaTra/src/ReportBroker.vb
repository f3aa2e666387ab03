Imports System.Data.SQLite
Imports System.Text.RegularExpressions


Public Class ReportBroker
    Inherits RelationalBroker

    Private m_Connection As SQLite.SQLiteConnection
    Public Property Connection() As SQLite.SQLiteConnection
        Get
            Return m_Connection
        End Get
        Set(ByVal Value As SQLite.SQLiteConnection)
            m_Connection = Value
        End Set
    End Property

    Public Function GetHandHeldTrips(ByVal Filter As String) As Object
        m_Connection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand

        dataSelectCommand.Connection = Connection

        dataSelectCommand.CommandText = "SELECT trip.trip_id, lodge_name, device, COALESCE(location_name,'') AS location, trip_start_time, total_anglers, trip_end_time, tmp.has_location, tmp2.has_gps FROM trip LEFT JOIN (SELECT trip_id, COUNT(*) AS has_location FROM fish WHERE NULLIF(location_name, '') IS NOT NULL GROUP BY trip_id) tmp ON trip.trip_id = tmp.trip_id  LEFT JOIN (SELECT trip_id, COUNT(*) AS has_gps FROM fish WHERE latitude IS NOT NULL AND longitude IS NOT NULL GROUP BY trip_id) tmp2 ON trip.trip_id = tmp2.trip_id " & Filter & " ORDER BY lodge_name, trip_start_time desc, device"

        Dim DataReader As SQLite.SQLiteDataReader

        Try
            Connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try
        Return DataReader
    End Function

    Public Function GetHandHeldTripsNoAnglers(ByVal Filter As String) As Object
        m_Connection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim whereFilter As String = ""

        dataSelectCommand.Connection = Connection

        If Filter = "" Then
            whereFilter = "WHERE trip.name <> '' OR tmp3.num_mammals > 0 "
        Else
            whereFilter = Filter & " AND (trip.name <> '' OR tmp3.num_mammals > 0) "
        End If

        dataSelectCommand.CommandText = "SELECT trip.trip_id,lodge_name,trip.name, device, trip_start_time, trip_end_time, tmp.has_location, tmp2.has_gps FROM trip LEFT JOIN (SELECT trip_id, COUNT(*) AS has_location FROM fish WHERE NULLIF(location_name, '') IS NOT NULL GROUP BY trip_id) tmp ON trip.trip_id = tmp.trip_id  LEFT JOIN (SELECT trip_id, COUNT(*) AS has_gps FROM fish WHERE latitude IS NOT NULL AND longitude IS NOT NULL GROUP BY trip_id) tmp2 ON trip.trip_id = tmp2.trip_id LEFT JOIN (SELECT trip_id, COUNT(*) AS num_mammals FROM mammal GROUP BY trip_id) tmp3 ON trip.trip_id = tmp3.trip_id " & whereFilter & " ORDER BY lodge_name, trip_start_time desc, device"

        Dim DataReader As SQLite.SQLiteDataReader

        Try
            Connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try
        Return DataReader
    End Function

    Public Function GetHandheldTripRecordCount(ByVal Filter As String) As Integer
        Dim connection As SQLiteConnection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim Count As Integer

        dataSelectCommand.Connection = connection
        dataSelectCommand.CommandText = "SELECT COUNT(*) FROM trip " & Filter

        Try
            connection.Open()
            Count = dataSelectCommand.ExecuteScalar
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return Count
    End Function

    Public Function GetTabletTripRecordCount(ByVal Filter As String) As Integer
        Dim connection As SQLiteConnection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim Count As Integer
        Dim Where As String = Filter

        dataSelectCommand.Connection = connection
        dataSelectCommand.CommandText = "SELECT COUNT(*) FROM (SELECT DISTINCT lodge_name, tablet_trip.trip_id, STRFTIME('%d/%m/%Y', trip_date) AS trip_date, " & _
                    "GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) AS period, tablet_trip.guide_name, tablet_trip.date_entered FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
                    "LEFT JOIN client ON client.client_id = tablet_fish.client_id " & Where & " UNION SELECT DISTINCT lodge_name, tablet_trip.trip_id, STRFTIME('%d/%m/%Y', trip_date) AS trip_date, " & _
                    "GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) AS period, tablet_trip.guide_name, tablet_trip.date_entered FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id " & _
                    "LEFT JOIN client ON client.client_id = tablet_release.client_id " & Where & ")"

        Try
            connection.Open()
            Count = dataSelectCommand.ExecuteScalar
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return Count
    End Function

    Public Function GetHandHeldFish(ByVal TripID As Integer, ByVal Filter As String, ByVal HandheldSettings As HandheldSettings, ByVal HasLocation As Boolean, ByVal HasGPSPosition As Boolean) As Object
        m_Connection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim stQuery As String
        Dim extendedQuery As String
        Dim DataReader As SQLite.SQLiteDataReader
        Dim PositionColumns As String = ""

        dataSelectCommand.Connection = Connection

        If HasGPSPosition Then
            PositionColumns += " fish.latitude, fish.longitude, "
        End If

        If HasLocation Then
            PositionColumns += " fish.location_name, "
        End If

        stQuery = "SELECT fish.species_name, fish.length, fish.girth, COALESCE(COALESCE(NULLIF(ROUND(CAST(fish.weight AS DECIMAL), 1) || ' lbs', '0.0 lbs'), NULLIF(NULLIF(fish.pieces,0) || ' pcs', ' pcs')),'') as weight, fish.marked, fish.released as ""Kept/Rel"", fish.preditor as ""predator"", " & PositionColumns & " fish.time, trip_fishery.fishery FROM fish fish LEFT OUTER JOIN trip_fishery trip_fishery ON fish.time >= trip_fishery.start_time AND fish.time <= trip_fishery.end_time AND fish.trip_id = trip_fishery.trip_id WHERE (fish.trip_id = @TripID) " & Filter & " Order By fish.time desc "
        extendedQuery = "SELECT fish.species_name, fish.length, fish.girth,  COALESCE(COALESCE(NULLIF(ROUND(CAST(fish.weight AS DECIMAL), 1) || ' lbs', '0.0 lbs'), NULLIF(NULLIF(fish.pieces,0) || ' pcs', ' pcs')),'') as weight, fish.marked, fish.released as ""Kept/Rel"", fish.preditor as ""predator"", " & PositionColumns & " fish.time, fish.dna_sample as ""DNA Sample"", fish.condition_of_fish as ""Condition"", trip_fishery.fishery FROM fish fish LEFT OUTER JOIN trip_fishery trip_fishery ON fish.time >= trip_fishery.start_time AND fish.time <= trip_fishery.end_time AND fish.trip_id = trip_fishery.trip_id WHERE (fish.trip_id = @TripID) " & Filter & " Order By fish.time desc "

        If Not HandheldSettings Is Nothing Then
            If HandheldSettings.TrackDNA = "True" Or HandheldSettings.TrackCondition = "True" Then
                dataSelectCommand.CommandText = extendedQuery
            Else
                dataSelectCommand.CommandText = stQuery
            End If
        Else
            dataSelectCommand.CommandText = stQuery
        End If

        dataSelectCommand.Parameters.Clear()
        dataSelectCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            Connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    Public Function GetTabletFishKept(ByVal TripID As Integer, ByVal Filter As String) As Object
        m_Connection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader

        dataSelectCommand.Connection = Connection
        dataSelectCommand.CommandText = "SELECT first_name || ' ' || coalesce(last_name, '') AS client_name, species_name, weight, kept as ""Kept/Rel"", marked, location_name, weigh_type FROM tablet_fish AS tablet_fish " & _
                    "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client AS client ON tablet_fish.client_id = client.client_id WHERE (tablet_fish.trip_id = @TripID) " & Filter & " " & _
                    "UNION ALL SELECT first_name || ' ' || coalesce(last_name, '') AS client_name, species_name, quantity AS weight, 0 AS [Kept/Rel],  COALESCE(marked,''), location_name, 'Pieces' AS weigh_type FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id " & _
                    "LEFT JOIN client ON tablet_release.client_id = client.client_id WHERE (tablet_release.trip_id = @TripID) " & Filter.Replace("tablet_fish.", "tablet_release.").Replace("tablet_release.weight", "tablet_release.quantity") & _
                    " ORDER BY first_name || ' ' || coalesce(last_name, '') "
        dataSelectCommand.Parameters.Clear()
        dataSelectCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            Connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    Public Function GetTabletFishKeptByGuide(ByVal TripID As Integer, ByVal Filter As String) As SQLite.SQLiteDataReader
        Dim DataReader As SQLite.SQLiteDataReader = Nothing
        m_Connection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim WhereFilter As String

        dataSelectCommand.Connection = m_Connection

        WhereFilter = TabletReportBroker.GetWhere()

        If WhereFilter <> "" Then
            WhereFilter = " AND " & WhereFilter
        End If

        dataSelectCommand.CommandText = "SELECT tablet_fish.guide_name AS guide_name, species_name, weight, kept AS 'Kept/Rel', marked, location_name, weigh_type FROM tablet_fish LEFT JOIN " & _
            "client ON tablet_fish.client_id = client.client_id WHERE (tablet_fish.trip_id = @TripID) " & WhereFilter & " " & Filter & " " & _
            "UNION ALL SELECT tablet_release.guide_name AS guide_name, species_name, quantity AS weight, 0 AS 'Kept/Rel', COALESCE(marked,''), location_name, 'Pieces' AS weigh_type FROM tablet_release LEFT JOIN client ON tablet_release.client_id = client.client_id WHERE (tablet_release.trip_id = @TripID) " & _
            WhereFilter.Replace("tablet_fish", "tablet_release") & " " & Filter.Replace("tablet_fish.", "tablet_release.").Replace("tablet_release.weight", "tablet_release.quantity") & _
            " ORDER BY guide_name, species_name"
        dataSelectCommand.Parameters.Clear()
        dataSelectCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            m_Connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    Public Function GetTabletFishKeptByRoom(ByVal TripID As Integer, ByVal Filter As String) As SQLite.SQLiteDataReader
        Dim DataReader As SQLite.SQLiteDataReader = Nothing
        m_Connection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim WhereFilter As String

        dataSelectCommand.Connection = m_Connection

        WhereFilter = TabletReportBroker.GetWhere()

        If WhereFilter <> "" Then
            WhereFilter = " AND " & WhereFilter
        End If

        dataSelectCommand.CommandText = "SELECT COALESCE(NULLIF(tablet_fish.room_number, ''), client.tag_number) AS room_number, species_name, weight, kept AS 'Kept/Rel', marked, location_name, weigh_type FROM tablet_fish LEFT JOIN " & _
       "client ON tablet_fish.client_id = client.client_id WHERE (tablet_fish.trip_id = @TripID) " & WhereFilter & " " & Filter & " " & _
      "UNION ALL SELECT COALESCE(NULLIF(tablet_release.room_number, ''), client.tag_number) AS room_number, species_name, quantity AS weight, 0 AS 'Kept/Rel',  COALESCE(marked,''), location_name, 'Pieces' AS weigh_type FROM tablet_release LEFT JOIN client AS client ON tablet_release.client_id = client.client_id WHERE (tablet_release.trip_id = @TripID) " & _
       WhereFilter.Replace("tablet_fish", "tablet_release") & " " & Filter.Replace("tablet_fish.", "tablet_release.").Replace("tablet_release.weight", "tablet_release.quantity") & _
       " ORDER BY species_name "

        dataSelectCommand.Parameters.Clear()
        dataSelectCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            m_Connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function


    Public Function GetTabletFishByPoundsFilter() As String
        Dim connection As SQLiteConnection
        Dim trips As New List(Of TabletTrip)
        Dim dataSelect As SQLiteCommand
        Dim Filter As String = ""

        connection = GetConnection()
        dataSelect = New SQLiteCommand
        dataSelect.Connection = connection
        dataSelect.CommandText = "SELECT distinct species_name FROM tablet_fish WHERE weigh_type = 'Pounds' ORDER BY species_name"

        Try
            connection.Open()

            Dim DataReader As SQLite.SQLiteDataReader = dataSelect.ExecuteReader()
            While DataReader.Read()
                Filter = Filter & "species_name = '" & DataReader("species_name").ToString.Replace("'", "''") & "',"
            End While
            DataReader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return Filter
    End Function

    Private Function GetWeighTypePieces() As String
        Dim sWhere As String = ""
        Dim noWeighTypeFilter As String = "AND (weigh_type IS NULL OR weigh_type = '')"

        sWhere = "(species_name = 'Sole' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Skate' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Rockfish' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Quillback' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Black' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Copper' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'China' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Tiger' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Dusky' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Octopus' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Kelp Greenling' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Dogfish' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Opah' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Tuna' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Mackerel' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Salmon Shark' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Sablefish' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Other' " & noWeighTypeFilter & ") "

        Return sWhere
    End Function

    Private Function GetWeighTypePounds() As String
        Dim sWhere As String = ""
        Dim noWeighTypeFilter As String = "AND (weigh_type IS NULL or weigh_type = '')"

        sWhere = sWhere & "(species_name = 'Chinook' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Coho' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Halibut' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Lingcod' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Chum' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Pink' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Sockeye' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Steelhead' " & noWeighTypeFilter & ") OR "
        sWhere = sWhere & "(species_name = 'Yelloweye' " & noWeighTypeFilter & ") "

        Return sWhere
    End Function

    Public Function GetTabletFishPieces(ByVal TripID As Integer, ByVal Filter As String) As Object
        m_Connection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader
        Dim Where As String
        Dim LocalFilter As String

        dataSelectCommand.Connection = Connection

        Where = "trip_id = @TripID " & Filter
        LocalFilter = Where

        If LocalFilter.Contains("tablet_fish.marked") Or LocalFilter.Contains("tablet_fish.weight") Then
            LocalFilter = " species_name = 'Always false'"
        End If

        dataSelectCommand.CommandText = "SELECT species_name, CAST(SUM(COALESCE(total_kept, 0)) AS INTEGER) AS [Total Kept], " & _
            "SUM(COALESCE(total_released, 0)) + SUM(COALESCE(quantity_released, 0)) AS [Total Released] FROM (SELECT SUM(quantity) AS quantity_released, NULL AS total_released, NULL AS total_kept, species_name, date_entered " & _
            "FROM tablet_release LEFT JOIN client on client.client_id = tablet_release.client_id WHERE " & LocalFilter.Replace("tablet_fish", "tablet_release") & " " & _
            "AND ((client.first_name <> 'Client' OR client.first_name IS NULL) OR client.trip_name IS NOT NULL OR client.group_name IS NOT NULL) GROUP BY trip_id, " & _
            "species_name UNION ALL SELECT NULL AS quantity_released, COUNT(species_name) AS total_released, NULL AS total_kept, species_name, date_entered FROM " & _
            "tablet_fish AS tablet_fish LEFT JOIN client ON client.client_id = tablet_fish.client_id WHERE (kept = @False) AND ((client.first_name <> 'Client' " & _
            "OR client.first_name IS NULL) OR client.trip_name IS NOT NULL OR client.group_name IS NOT NULL) AND " & Where & " GROUP BY " & _
            "trip_id, species_name UNION ALL SELECT NULL AS quantity_released, NULL AS total_released, COUNT(species_name) AS total_kept, species_name, date_entered " & _
            "FROM tablet_fish AS tablet_fish LEFT JOIN client ON client.client_id = tablet_fish.client_id WHERE (kept = @True AND (weigh_type = 'Pounds' OR " & GetWeighTypePounds() & _
            ") OR weigh_type = 'Inches' OR weigh_type = 'Centimeters') AND ((client.first_name <> 'Client' OR client.first_name IS NULL) OR client.trip_name IS NOT NULL OR client.group_name IS NOT NULL) AND " & Where & _
            " GROUP BY trip_id, species_name UNION ALL SELECT NULL AS quantity_released, NULL AS total_released, SUM(weight) AS total_kept, species_name, date_entered " & _
            "FROM tablet_fish AS tablet_fish LEFT JOIN client ON client.client_id = tablet_fish.client_id WHERE (kept = @True AND (weigh_type = 'Pieces' OR " & _
            GetWeighTypePieces() & ")) AND ((client.first_name <> 'Client' OR client.first_name IS NULL) OR client.trip_name IS NOT NULL OR client.group_name IS NOT NULL) AND " & _
            Where & " GROUP BY trip_id, species_name) AS derivedtbl_1 GROUP BY species_name"

        dataSelectCommand.Parameters.Clear()
        dataSelectCommand.Parameters.AddWithValue("True", True)
        dataSelectCommand.Parameters.AddWithValue("False", False)
        dataSelectCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            Connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    Public Function GetTabletFishPiecesByGuide(ByVal TripID As Integer, ByVal Filter As String) As Object
        m_Connection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader
        Dim Where As String = ""
        Dim LocalFilter As String = ""

        dataSelectCommand.Connection = Connection

        Where = TabletReportBroker.GetWhere()

        If Where <> "" Then
            Where = " AND " & Where
        End If

        Where = Where & " AND trip_id = @TripID " & Filter
        LocalFilter = Where

        If LocalFilter.Contains("tablet_fish.marked") Or LocalFilter.Contains("tablet_fish.weight") Then
            LocalFilter = " species_name = 'Always false'"
        End If

        dataSelectCommand.CommandText = "SELECT species_name, CAST(SUM(COALESCE(total_kept, 0)) AS INTEGER) AS [Total Kept], " & _
           "SUM(COALESCE(total_released, 0)) + SUM(COALESCE(quantity_released, 0)) AS [Total Released] FROM (SELECT SUM(quantity) AS quantity_released, NULL AS total_released, NULL AS total_kept, species_name, date_entered " & _
           "FROM tablet_release LEFT JOIN client on client.client_id = tablet_release.client_id WHERE " & Replace(LocalFilter.Replace("tablet_fish", "tablet_release"), "AND", "", 1, 1) & Where.Replace("tablet_fish", "tablet_release").Replace("tablet_release.weight", "tablet_release.quantity") & "" & _
           " GROUP BY trip_id, " & _
           "species_name UNION ALL SELECT NULL AS quantity_released, COUNT(species_name) AS total_released, NULL AS total_kept, species_name, date_entered FROM " & _
           "tablet_fish AS tablet_fish LEFT JOIN client ON client.client_id = tablet_fish.client_id WHERE (kept = @False) " & Where & _
           " GROUP BY " & _
           "trip_id, species_name UNION ALL SELECT NULL AS quantity_released, NULL AS total_released, COUNT(species_name) AS total_kept, species_name, date_entered " & _
           "FROM tablet_fish AS tablet_fish LEFT JOIN client ON client.client_id = tablet_fish.client_id WHERE (kept = @True AND (weigh_type = 'Pounds' OR " & GetWeighTypePounds() & _
           ") OR weigh_type = 'Inches' OR weigh_type = 'Centimeters') " & Where & " GROUP BY trip_id, species_name UNION ALL SELECT NULL AS quantity_released, NULL AS total_released, SUM(weight) AS total_kept, species_name, date_entered " & _
           "FROM tablet_fish AS tablet_fish LEFT JOIN client ON client.client_id = tablet_fish.client_id WHERE (kept = @True AND (weigh_type = 'Pieces' OR " & _
           GetWeighTypePieces() & ")) " & Where & " GROUP BY trip_id, species_name) AS derivedtbl_1 GROUP BY species_name"

        dataSelectCommand.Parameters.Clear()
        dataSelectCommand.Parameters.AddWithValue("True", True)
        dataSelectCommand.Parameters.AddWithValue("False", False)
        dataSelectCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            Connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    Public Function GetHandheldFishPieces(ByVal TripID As Integer, ByVal Filter As String) As Object
        m_Connection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader
        Dim whereFilterFish As String
        Dim whereFilterShellFish As String


        dataSelectCommand.Connection = Connection

        whereFilterFish = "trip_id = @TripID AND (fish_type <> 'SHELLFISH' OR fish_type IS NULL) " & Filter
        whereFilterShellFish = "trip_id = @TripID AND fish_type = 'SHELLFISH' " & Filter

        dataSelectCommand.CommandText = "SELECT species_name, SUM(COALESCE(total_kept, 0)) AS [Total Kept], " & _
            "SUM(COALESCE(total_released, 0)) AS [Total Released] FROM (SELECT COUNT(species_name) AS total_released, NULL AS total_kept, species_name, " & _
            "trip_id FROM fish AS fish WHERE (released = @True) AND " & whereFilterFish & _
            "GROUP BY trip_id, species_name UNION ALL SELECT NULL AS total_released, COUNT(species_name) AS total_kept, species_name, trip_id " & _
            "FROM fish AS fish WHERE (released = @False) AND " & whereFilterFish & _
            "GROUP BY trip_id, species_name UNION ALL SELECT SUM(pieces) AS total_released, NULL AS total_kept, species_name, trip_id FROM " & _
            "fish AS fish WHERE (released = @True) AND " & whereFilterShellFish & _
            "GROUP BY trip_id, species_name, pieces UNION ALL " & _
            "SELECT NULL AS total_released, SUM(pieces) AS total_kept, species_name, trip_id FROM fish AS fish WHERE (released = @False) " & _
            "AND " & whereFilterShellFish & _
            "GROUP BY trip_id, species_name, pieces) AS derivedtbl_1 GROUP BY species_name"

        dataSelectCommand.Parameters.Clear()
        dataSelectCommand.Parameters.AddWithValue("True", True)
        dataSelectCommand.Parameters.AddWithValue("False", False)
        dataSelectCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            Connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    Public Function GetTabletFishReleased(ByVal TripID As Integer, ByVal Filter As String) As Object
        m_Connection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader

        dataSelectCommand.Connection = Connection
        dataSelectCommand.CommandText = "SELECT first_name || ' ' || coalesce(last_name, '') AS client_name, species_name, quantity, location_name FROM tablet_release AS tablet_release LEFT OUTER JOIN client AS client " & _
            "ON tablet_release.client_id = client.client_id WHERE (tablet_release.trip_id = @TripID) " & Filter & " " & _
            "Order By first_name "

        dataSelectCommand.Parameters.Clear()
        dataSelectCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            Connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    Public Function GetTabletTrips(ByVal Filter As String) As Object
        m_Connection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader
        Dim WhereFilter As String
        Dim union As String

        dataSelectCommand.Connection = Connection

        WhereFilter = Filter

        union = "SELECT DISTINCT lodge_name, tablet_trip.trip_id, STRFTIME('%d/%m/%Y', trip_date) AS trip_date, " & _
       "GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) AS period, tablet_trip.guide_name, tablet_trip.date_entered, tablet_trip.total_boats AS '# of Boats' FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
       "LEFT JOIN client ON client.client_id = tablet_fish.client_id " & WhereFilter & _
                    " UNION " & _
                    "SELECT DISTINCT lodge_name, tablet_trip.trip_id, STRFTIME('%d/%m/%Y', trip_date) AS trip_date, " & _
        "GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) AS period, tablet_trip.guide_name, tablet_trip.date_entered, tablet_trip.total_boats AS '# of Boats' FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id " & _
        "LEFT JOIN client ON client.client_id = tablet_release.client_id " & WhereFilter

        dataSelectCommand.CommandText = "SELECT DISTINCT * FROM (" & union & ") " & _
                   " ORDER BY date_entered desc, trip_id desc"

        Try
            Connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try
        Return DataReader
    End Function

    Public Function GetTabletTripsByGuide(ByVal Filter As String) As SQLite.SQLiteDataReader
        Dim DataReader As SQLite.SQLiteDataReader = Nothing
        m_Connection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim union As String
        Dim WhereFilter As String

        dataSelectCommand.Connection = m_Connection

        WhereFilter = TabletReportBroker.GetWhere()

        If Filter = "" And WhereFilter <> "" Then
            WhereFilter = "WHERE " & WhereFilter
        ElseIf Filter <> "" And WhereFilter = "" Then
            WhereFilter = Filter
        ElseIf Filter <> "" And WhereFilter <> "" Then
            WhereFilter = Filter & " AND " & WhereFilter
        End If

        union = "SELECT DISTINCT lodge_name, tablet_trip.trip_id, STRFTIME('%d/%m/%Y', trip_date) AS trip_date, " & _
       "GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) AS period, STRFTIME('%d/%m/%Y %H:%M:%S', tablet_trip.date_entered) AS date_entered, tablet_trip.total_boats AS '# of Boats'" & _
       " FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
       "LEFT JOIN client ON tablet_fish.client_id = client.client_id " & WhereFilter & _
                    " UNION " & _
                    "SELECT DISTINCT lodge_name, tablet_trip.trip_id, STRFTIME('%d/%m/%Y', trip_date) AS trip_date, " & _
        "GetPeriod(tablet_trip.start_time,tablet_trip.stop_time) AS period, STRFTIME('%d/%m/%Y %H:%M:%S', tablet_trip.date_entered) AS date_entered, tablet_trip.total_boats AS '# of Boats'" & _
        " FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id " & _
        "LEFT JOIN client ON tablet_release.client_id = client.client_id " & WhereFilter.Replace("tablet_fish", "tablet_release")

        dataSelectCommand.CommandText = "SELECT * FROM (" & union & ") ORDER BY trip_date desc, date_entered desc, trip_id desc "

        Try
            Connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try
        Return DataReader
    End Function


    Public Function GetTabletTripRecordCountByGuide(ByVal Filter As String) As Integer
        Dim Count As Integer = 0
        m_Connection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim union As String
        Dim WhereFilter As String

        dataSelectCommand.Connection = Connection

        WhereFilter = TabletReportBroker.GetWhere()

        If Filter = "" And WhereFilter <> "" Then
            WhereFilter = "WHERE " & WhereFilter
        ElseIf Filter <> "" And WhereFilter = "" Then
            WhereFilter = Filter
        ElseIf Filter <> "" And WhereFilter <> "" Then
            WhereFilter = Filter & " AND " & WhereFilter
        End If

        union = "SELECT DISTINCT lodge_name, tablet_trip.trip_id, STRFTIME('%d/%m/%Y', trip_date) AS trip_date, " & _
       "GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) AS period, tablet_trip.date_entered FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
       "LEFT JOIN client ON tablet_fish.client_id = client.client_id " & WhereFilter & _
                    " UNION " & _
                    "SELECT DISTINCT lodge_name, tablet_trip.trip_id, STRFTIME('%d/%m/%Y', trip_date) AS trip_date, " & _
        "GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) AS period, tablet_trip.date_entered FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id " & _
        "LEFT JOIN client ON tablet_release.client_id = client.client_id " & WhereFilter.Replace("tablet_fish", "tablet_release")

        dataSelectCommand.CommandText = "SELECT COUNT(*) FROM (" & union & ")"

        Try
            Connection.Open()
            Count = dataSelectCommand.ExecuteScalar
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return Count
    End Function

    Public Function GetColumnHeaders(ByVal TableName As String) As SQLite.SQLiteDataReader
        m_Connection = GetConnection()
        Dim dataSelect As SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader
        Dim columns As String

        columns = "*"

        dataSelect = New SQLiteCommand
        dataSelect.Connection = Connection
        dataSelect.CommandText = "SELECT " & columns & " FROM " & TableName

        Try
            Connection.Open()
            DataReader = dataSelect.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    Public Function GetHandheldHalibutByYear(ByVal Filter As String) As SQLiteDataReader
        m_Connection = GetConnection()
        Dim dataSelectCommand As New SQLiteCommand
        Dim dataReader As SQLiteDataReader

        dataSelectCommand.Connection = Connection

        dataSelectCommand.CommandText = "SELECT trip.trip_start_time AS trip_date, fish.weight, NULL AS trip_name FROM fish LEFT JOIN trip ON trip.trip_id = fish.trip_id " & Filter & " AND (fish.species_name = 'Halibut') ORDER BY trip.trip_start_time, fish.fish_id"
        dataSelectCommand.Parameters.Clear()

        Try
            Connection.Open()
            dataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return dataReader
    End Function

    Public Function GetHandheldHalibutByYearCount(ByVal Filter As String) As Integer
        Dim connection As SQLiteConnection
        Dim dataSelectCommand As New SQLiteCommand
        Dim Count As Object
        Dim returnValue As Integer = 0

        connection = GetConnection()

        dataSelectCommand.Connection = connection

        dataSelectCommand.CommandText = "SELECT COUNT(*) FROM fish LEFT JOIN trip ON trip.trip_id = fish.trip_id " & Filter & " AND (fish.species_name = 'Halibut') "

        Try
            connection.Open()
            Count = dataSelectCommand.ExecuteScalar
            If Count Is Nothing Then
                returnValue = 0
            Else
                returnValue = CInt(Count)
            End If

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return returnValue
    End Function

    Public Function GetTabletSportfishCatch(ByVal SeasonStart As Date, SeasonEnd As Date) As SQLiteDataReader
        Dim dataSelectCommand As New SQLiteCommand
        Dim dataReader As SQLiteDataReader = Nothing
        Dim catchSelect As String
        Dim counter As Integer
        Dim Where As String = ""
        Dim WhereAnglers As String = ""
        Dim WhereFilter As String
        Dim day As String = ""
        Dim totalAnglers As String = ""
        Dim recordByWhere As String

        m_Connection = GetConnection()

        dataSelectCommand.Connection = Connection
        Where = " WHERE COALESCE(client.group_name, '') <> @Staff AND "
        WhereAnglers = Where

        If WhereAnglers.Contains("tablet_fish.marked") Or WhereAnglers.Contains("tablet_fish.weight") Then
            WhereAnglers = " species_name = 'Always false'"
        End If

        WhereFilter = ""

        WhereFilter = TabletReportBroker.GetWhere()

        If WhereFilter <> "" Then
            WhereFilter = " AND " & WhereFilter
        Else
            WhereAnglers = WhereAnglers.Replace("AND", "")
        End If

        For counter = 0 To DateDiff(DateInterval.Day, SeasonStart.Date, SeasonEnd.Date)

            If day = "" Then
                day = "SELECT DATE('" & SeasonStart.ToString("yyyy-MM-dd") & "') AS day"
            Else
                day = day & " UNION SELECT DATE('" & SeasonStart.ToString("yyyy-MM-dd") & "') AS day"
            End If
            SeasonStart = DateAdd(DateInterval.Day, 1, SeasonStart.Date)
        Next

        If Globals.CatchBy = "By Guide" Or Globals.CatchBy = "By Lodge" Then
            totalAnglers = "SELECT SUM(tmp2.total_fishers) AS anglers, tmp.day, tmp2.guide_name, tmp2.sub_area FROM (" & day & ") tmp " & _
                "LEFT JOIN (SELECT DISTINCT trip_id, day, COALESCE(guide_name, '') AS guide_name, sub_area, total_fishers FROM " & _
                "(SELECT tablet_fish.trip_id, DATE(trip_date) AS day, tablet_fish.guide_name, location.sub_area, total_fishers " & _
                "FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_fish.location_name = location.location_name GROUP BY tablet_fish.trip_id, tablet_fish.guide_name, location.sub_area " & _
                "UNION ALL SELECT " & _
                "tablet_release.trip_id, DATE(trip_date) AS day, tablet_release.guide_name, location.sub_area, total_fishers FROM tablet_release LEFT JOIN " & _
                "tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_release.location_name = location.location_name " & _
                "GROUP BY tablet_release.trip_id, tablet_release.guide_name, location.sub_area UNION ALL SELECT tablet_trip.trip_id, DATE(trip_date) AS day, NULL AS guide_name, location.sub_area, total_fishers FROM tablet_trip " & _
                "LEFT JOIN location ON location.location_name = tablet_trip.area1 LEFT JOIN tablet_fish ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN tablet_release ON tablet_release.trip_id = tablet_trip.trip_id " & _
                "WHERE tablet_fish.fish_id IS NULL AND tablet_release.release_id IS NULL AND tablet_trip.no_catch = @True)) tmp2 " & _
                " ON tmp.day = tmp2.day GROUP BY tmp.day, tmp2.guide_name, tmp2.sub_area"
        Else
            totalAnglers = "SELECT COUNT(client_id) AS anglers, tmp.day, tmp2.guide_name, tmp2.sub_area FROM (" & day & ") tmp LEFT JOIN client ON tmp.day >= DATE(client.start_date) AND tmp.day <= DATE(client.end_date) LEFT JOIN (SELECT DISTINCT day, COALESCE(guide_name, '') AS guide_name, sub_area FROM " & _
                "(SELECT DATE(trip_date) AS day, tablet_trip.guide_name, location.sub_area FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_fish.location_name = location.location_name GROUP BY tablet_fish.trip_id, tablet_fish.guide_name, location.sub_area UNION ALL " & _
                "SELECT DATE(trip_date) AS day, tablet_trip.guide_name, location.sub_area FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_release.location_name = location.location_name GROUP BY tablet_release.trip_id, tablet_release.guide_name, location.sub_area)) tmp2 " & _
                "ON tmp.day = tmp2.day WHERE client.group_name <> @Staff GROUP BY tmp.day, tmp2.guide_name, tmp2.sub_area"
        End If

        recordByWhere = ""

        If Globals.CatchBy = "By Client" Then
            recordByWhere = " WHERE tablet_trip.record_by = 'client' "
        ElseIf Globals.CatchBy = "By Guide" Then
            recordByWhere = " WHERE tablet_trip.record_by = 'guide' "
        ElseIf Globals.CatchBy = "By Lodge" Then
            recordByWhere = " WHERE tablet_trip.record_by = 'lodge' "
        Else
            recordByWhere = " WHERE tablet_trip.record_by = 'room' "
        End If


        catchSelect = ""

        If Globals.CatchBy = "By Room" Then
            catchSelect = "SELECT species_name, SUM(COALESCE(total_kept, 0)) AS [Total Kept], " & _
            "SUM(COALESCE(total_released, 0)) + SUM(COALESCE(quantity_released, 0)) AS [Total Released], marked, trip_date, guide_name, sub_area FROM (SELECT SUM(quantity) AS quantity_released, 0 AS total_released, " & _
            "0 AS total_kept, species_name, lodge_name, date_entered, marked, trip_date, trip_guide_name AS guide_name, sub_area FROM (" & _
            "SELECT DISTINCT tablet_release.*, tablet_trip.lodge_name, 'Unknown' AS marked, tablet_trip.trip_date, tablet_trip.guide_name AS trip_guide_name, location.sub_area FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) AND client.tag_number = tablet_release.room_number LEFT JOIN location ON location.location_name = tablet_release.location_name " & WhereAnglers.Replace("tablet_fish", "tablet_release") & Replace(WhereFilter.Replace("tablet_fish", "tablet_release"), "AND", "", 1, 1) & ") GROUP BY trip_id, trip_guide_name, sub_area, species_name, marked UNION ALL SELECT 0 AS quantity_released, COUNT(species_name) AS total_released, " & _
            "0 AS total_kept, species_name, lodge_name, date_entered, marked, trip_date, trip_guide_name AS guide_name, sub_area FROM (" & _
            "SELECT DISTINCT tablet_fish.*, tablet_trip.lodge_name, tablet_trip.trip_date, tablet_trip.guide_name AS trip_guide_name, location.sub_area FROM tablet_fish AS tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) AND client.tag_number = tablet_fish.room_number LEFT JOIN location ON location.location_name = tablet_fish.location_name " & Where & " (kept = @False) " & WhereFilter & _
            ") GROUP BY trip_id, trip_guide_name, sub_area, species_name, marked UNION ALL SELECT 0 AS quantity_released, 0 AS total_released, " & _
            "COUNT(species_name) AS total_kept, species_name, lodge_name, date_entered, marked, trip_date, trip_guide_name AS guide_name, sub_area FROM (" & _
            "SELECT DISTINCT tablet_fish.*, tablet_trip.lodge_name, tablet_trip.trip_date, tablet_trip.guide_name AS trip_guide_name, location.sub_area FROM tablet_fish AS tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) AND client.tag_number = tablet_fish.room_number" & " LEFT JOIN location ON location.location_name = tablet_fish.location_name " & Where & " (kept = @True AND (weigh_type = 'Pounds' OR weigh_type = 'Inches' OR weigh_type = 'Centimeters' OR " & GetWeighTypePounds() & ")) " & WhereFilter & ") GROUP BY trip_id, trip_guide_name, sub_area, species_name, marked UNION ALL SELECT 0 AS quantity_released, " & _
            "0 AS total_released, SUM(weight) AS total_kept, species_name, lodge_name, date_entered, marked, trip_date, trip_guide_name AS guide_name, sub_area FROM (" & _
            "SELECT DISTINCT tablet_fish.*, tablet_trip.lodge_name, tablet_trip.trip_date, tablet_trip.guide_name AS trip_guide_name, location.sub_area FROM tablet_fish AS tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) AND client.tag_number = tablet_fish.room_number" & " LEFT JOIN location ON location.location_name = tablet_fish.location_name " & Where & " (kept = @True AND (weigh_type = 'Pieces' OR " & GetWeighTypePieces() & ")) " & WhereFilter & ") GROUP BY trip_id, trip_guide_name, sub_area, species_name, marked) AS derivedtbl_1 GROUP BY DATE(trip_date), guide_name, sub_area, species_name, COALESCE(NULLIF(marked, ''), 'Unknown')"

        Else
            Dim guideField As String
            guideField = "COALESCE(tablet_fish.guide_name, '')"
            If Globals.CatchBy = "By Client" Then
                guideField = "tablet_trip.guide_name"
            End If

            catchSelect = "SELECT species_name, SUM(COALESCE(total_kept, 0)) AS [Total Kept], " & _
            "SUM(COALESCE(total_released, 0)) + SUM(COALESCE(quantity_released, 0)) AS [Total Released], marked, trip_date, guide_name, sub_area FROM (SELECT " & _
            "SUM(quantity) AS quantity_released, 0 AS total_released, 0 AS total_kept, species_name, tablet_trip.lodge_name, tablet_release.date_entered, " & _
            "tablet_release.marked AS marked, tablet_trip.trip_date, " & guideField.Replace("tablet_fish", "tablet_release") & " AS guide_name, location.sub_area FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id " & _
            "LEFT JOIN client ON client.client_id = tablet_release.client_id LEFT JOIN location ON location.location_name = tablet_release.location_name " & WhereAnglers.Replace("tablet_fish", "tablet_release") & Replace(WhereFilter.Replace("tablet_fish", "tablet_release"), "AND", "", 1, 1) & " " & _
            "GROUP BY tablet_release.trip_id, " & guideField.Replace("tablet_fish", "tablet_release") & ", location.sub_area, species_name, marked UNION ALL SELECT 0 AS quantity_released, COUNT(species_name) AS total_released, " & _
            "0 AS total_kept, tablet_fish.species_name, tablet_trip.lodge_name, tablet_fish.date_entered, tablet_fish.marked, tablet_trip.trip_date, " & guideField & " AS guide_name, location.sub_area FROM tablet_fish AS tablet_fish LEFT JOIN tablet_trip " & _
            "ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON client.client_id = tablet_fish.client_id LEFT JOIN location ON location.location_name = tablet_fish.location_name " & Where & " (kept = @False) " & WhereFilter & " GROUP BY tablet_fish.trip_id, " & guideField & ", location.sub_area, species_name, marked UNION ALL SELECT " & _
            "0 AS quantity_released, 0 AS total_released, COUNT(species_name) AS total_kept, species_name, tablet_trip.lodge_name, tablet_fish.date_entered, " & _
            "tablet_fish.marked, tablet_trip.trip_date, " & guideField & " AS guide_name, location.sub_area FROM tablet_fish AS tablet_fish " & _
            "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON client.client_id = tablet_fish.client_id LEFT JOIN location ON location.location_name = tablet_fish.location_name " & Where & " (kept = @True AND (weigh_type = 'Pounds' OR weigh_type = 'Inches' OR weigh_type = 'Centimeters' OR " & GetWeighTypePounds() & ")) " & _
            WhereFilter & " GROUP BY tablet_fish.trip_id, " & guideField & ", location.sub_area, species_name, marked UNION ALL SELECT 0 AS quantity_released, " & _
            "0 AS total_released, SUM(weight) AS total_kept, species_name, tablet_trip.lodge_name, tablet_fish.date_entered, tablet_fish.marked, tablet_trip.trip_date, " & guideField & _
            " AS guide_name, location.sub_area FROM tablet_fish AS tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client " & _
            "ON client.client_id = tablet_fish.client_id LEFT JOIN location ON location.location_name = tablet_fish.location_name " & Where & " (kept = @True AND " & _
            "(weigh_type = 'Pieces' OR " & GetWeighTypePieces() & ")) " & WhereFilter & " GROUP BY tablet_fish.trip_id, " & guideField & _
            ", location.sub_area, species_name, marked UNION ALL SELECT 0 AS quantity_released, 0 AS total_released, 0 AS total_kept, " & _
            "NULL AS species_name, tablet_trip.lodge_name, tablet_trip.date_entered, NULL AS marked, tablet_trip.trip_date, '' AS guide_name, location.sub_area FROM tablet_trip " & _
            "LEFT JOIN location ON location.location_name = tablet_trip.area1 " & _
            "LEFT JOIN tablet_fish ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN tablet_release ON tablet_release.trip_id = tablet_trip.trip_id WHERE tablet_fish.fish_id IS NULL AND tablet_release.release_id IS NULL AND tablet_trip.no_catch = @True) AS derivedtbl_1 GROUP BY DATE(trip_date), guide_name, sub_area, species_name, COALESCE(NULLIF(marked, ''), 'Unknown')"

        End If

        dataSelectCommand.CommandText = "SELECT catch.species_name, [Total Kept], [Total Released], marked, dq.day As trip_date, ang.anglers, catch.sub_area AS sub_area, area.stat_area AS stat_area, catch.guide_name  FROM (" & day & _
            ") dq LEFT JOIN (" & _
            catchSelect & _
            ") catch ON DATE(catch.trip_date) = DATE(dq.day)  LEFT JOIN (" & _
             totalAnglers & _
            ") ang ON DATE(dq.day) = DATE(ang.day) AND COALESCE(ang.guide_name, '') = COALESCE(catch.guide_name, '') AND catch.sub_area = ang.sub_area " & _
             " LEFT JOIN area ON catch.sub_area = area.sub_area ORDER BY DATE(dq.day), catch.guide_name, area.stat_area, catch.sub_area"


        dataSelectCommand.Parameters.Clear()

        dataSelectCommand.Parameters.AddWithValue("True", True)
        dataSelectCommand.Parameters.AddWithValue("False", False)
        dataSelectCommand.Parameters.AddWithValue("Staff", "STAFF")
        dataSelectCommand.Parameters.AddWithValue("Chinook", "Chinook")
        dataSelectCommand.Parameters.AddWithValue("Coho", "Coho")

        Try
            Connection.Open()
            dataReader = dataSelectCommand.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return dataReader
    End Function

    Public Function GetTabletSportfishCatchStaff(ByVal SeasonStart As Date, SeasonEnd As Date) As SQLiteDataReader
        Dim dataSelectCommand As New SQLiteCommand
        Dim dataReader As SQLiteDataReader = Nothing
        Dim catchSelect As String
        Dim counter As Integer
        Dim Where As String = ""
        Dim WhereAnglersStaff As String = ""
        Dim WhereFilter As String
        Dim day As String = ""
        Dim totalAnglersStaff As String = ""

        m_Connection = GetConnection()
        dataSelectCommand.Connection = Connection
        Where = " WHERE client.group_name = @Staff AND "
        WhereAnglersStaff = Where

        If WhereAnglersStaff.Contains("tablet_fish.marked") Or WhereAnglersStaff.Contains("tablet_fish.weight") Then
            WhereAnglersStaff = " species_name = 'Always false'"
        End If

        WhereFilter = ""

        WhereFilter = TabletReportBroker.GetWhere()

        If WhereFilter <> "" Then
            WhereFilter = " AND " & WhereFilter
        Else
            WhereAnglersStaff = WhereAnglersStaff.Replace("AND", "")
        End If

        For counter = 0 To DateDiff(DateInterval.Day, SeasonStart.Date, SeasonEnd.Date)

            If day = "" Then
                day = "SELECT DATE('" & SeasonStart.ToString("yyyy-MM-dd") & "') AS day"
            Else
                day = day & " UNION SELECT DATE('" & SeasonStart.ToString("yyyy-MM-dd") & "') AS day"
            End If
            SeasonStart = DateAdd(DateInterval.Day, 1, SeasonStart.Date)
        Next

        totalAnglersStaff = "SELECT COUNT(client_id) AS anglers, tmp.day, tmp2.guide_name, tmp2.sub_area FROM (" & day & ") tmp LEFT JOIN client ON tmp.day >= DATE(client.start_date) AND tmp.day <= DATE(client.end_date) LEFT JOIN (SELECT DISTINCT day, guide_name, sub_area FROM " & _
                "(SELECT DATE(trip_date) AS day, tablet_trip.guide_name, location.sub_area FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_fish.location_name = location.location_name GROUP BY tablet_fish.trip_id, tablet_fish.guide_name, location.sub_area UNION " & _
                "SELECT DATE(trip_date) AS day, tablet_trip.guide_name, location.sub_area FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_release.location_name = location.location_name GROUP BY tablet_release.trip_id, tablet_release.guide_name, location.sub_area)) tmp2 " & _
                "ON tmp.day = tmp2.day WHERE client.group_name  = @Staff GROUP BY tmp.day, tmp2.guide_name, tmp2.sub_area"

        catchSelect = ""
        If Globals.CatchBy = "By Room" Then
            catchSelect = "SELECT species_name, SUM(COALESCE(total_kept, 0)) AS [Total Kept], " & _
            "SUM(COALESCE(total_released, 0)) + SUM(COALESCE(quantity_released, 0)) AS [Total Released], marked, trip_date, trip_guide_name AS guide_name, sub_area FROM (SELECT SUM(quantity) AS quantity_released, 0 AS total_released, " & _
            "0 AS total_kept, species_name, lodge_name, date_entered, marked, trip_date, trip_guide_name, sub_area FROM (" & _
            "SELECT DISTINCT tablet_release.*, tablet_trip.lodge_name, 'Unknown' AS marked, tablet_trip.trip_date, tablet_trip.guide_name AS trip_guide_name, location.sub_area FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) AND client.tag_number = tablet_release.room_number LEFT JOIN location ON location.location_name = tablet_release.location_name " & WhereAnglersStaff.Replace("tablet_fish", "tablet_release") & Replace(WhereFilter.Replace("tablet_fish", "tablet_release"), "AND", "", 1, 1) & ") GROUP BY trip_id, trip_guide_name, sub_area, species_name, marked UNION ALL SELECT 0 AS quantity_released, COUNT(species_name) AS total_released, " & _
            "0 AS total_kept, species_name, lodge_name, date_entered, marked, trip_date, trip_guide_name AS guide_name, sub_area FROM (" & _
            "SELECT DISTINCT tablet_fish.*, tablet_trip.lodge_name, tablet_trip.trip_date, tablet_trip.guide_name AS trip_guide_name, location.sub_area FROM tablet_fish AS tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) AND client.tag_number = tablet_fish.room_number LEFT JOIN location ON location.location_name = tablet_fish.location_name " & Where & " (kept = @False) " & WhereFilter & _
            ") GROUP BY trip_id, trip_guide_name, sub_area, species_name, marked UNION ALL SELECT 0 AS quantity_released, 0 AS total_released, " & _
            "COUNT(species_name) AS total_kept, species_name, lodge_name, date_entered, marked, trip_date, trip_guide_name AS guide_name, sub_area FROM (" & _
            "SELECT DISTINCT tablet_fish.*, tablet_trip.lodge_name, tablet_trip.trip_date, tablet_trip.guide_name AS trip_guide_name, location.sub_area FROM tablet_fish AS tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) AND client.tag_number = tablet_fish.room_number LEFT JOIN location ON location.location_name = tablet_fish.location_name " & Where & " (kept = @True AND (weigh_type = 'Pounds' OR weigh_type = 'Inches' OR weigh_type = 'Centimeters' OR " & GetWeighTypePounds() & ")) " & WhereFilter & ") GROUP BY trip_id, trip_guide_name, sub_area, species_name, marked UNION ALL SELECT 0 AS quantity_released, " & _
            "0 AS total_released, SUM(weight) AS total_kept, species_name, lodge_name, date_entered, marked, trip_date, trip_guide_name AS guide_name, sub_area FROM (" & _
            "SELECT DISTINCT tablet_fish.*, tablet_trip.lodge_name, tablet_trip.trip_date, tablet_trip.guide_name AS trip_guide_name, location.sub_area FROM tablet_fish AS tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) AND client.tag_number = tablet_fish.room_number LEFT JOIN location ON location.location_name = tablet_fish.location_name " & Where & " (kept = @True AND (weigh_type = 'Pieces' OR " & GetWeighTypePieces() & ")) " & WhereFilter & ") GROUP BY trip_id, trip_guide_name, sub_area, species_name, marked) AS derivedtbl_1 GROUP BY DATE(trip_date), guide_name, sub_area, species_name, COALESCE(NULLIF(marked, ''), 'Unknown')"

        Else
            catchSelect = "SELECT species_name, SUM(COALESCE(total_kept, 0)) AS [Total Kept], " & _
           "SUM(COALESCE(total_released, 0)) + SUM(COALESCE(quantity_released, 0)) AS [Total Released], marked, trip_date, guide_name, sub_area FROM (SELECT " & _
           "SUM(quantity) AS quantity_released, 0 AS total_released, 0 AS total_kept, species_name, tablet_trip.lodge_name, tablet_release.date_entered, " & _
           "'Unknown' AS marked, tablet_trip.trip_date, tablet_trip.guide_name, location.sub_area FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id " & _
           "LEFT JOIN client ON client.client_id = tablet_release.client_id LEFT JOIN location ON tablet_release.location_name = location.location_name " & WhereAnglersStaff.Replace("tablet_fish", "tablet_release") & Replace(WhereFilter.Replace("tablet_fish", "tablet_release"), "AND", "", 1, 1) & " " & _
           "GROUP BY tablet_release.trip_id, tablet_trip.guide_name, location.sub_area, species_name, marked UNION ALL SELECT 0 AS quantity_released, COUNT(species_name) AS total_released, " & _
           "0 AS total_kept, tablet_fish.species_name, tablet_trip.lodge_name, tablet_fish.date_entered, tablet_fish.marked, tablet_trip.trip_date, " & _
           "tablet_trip.guide_name, location.sub_area FROM tablet_fish AS tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
           "LEFT JOIN client ON client.client_id = tablet_fish.client_id LEFT JOIN location ON location.location_name = tablet_fish.location_name " & Where & " (kept = @False) " & WhereFilter & " GROUP BY tablet_fish.trip_id, " & _
           "tablet_trip.guide_name, location.sub_area, species_name, marked UNION ALL SELECT 0 AS quantity_released, 0 AS total_released, " & _
           "COUNT(species_name) AS total_kept, species_name, tablet_trip.lodge_name, tablet_fish.date_entered, tablet_fish.marked, " & _
           "tablet_trip.trip_date, tablet_trip.guide_name, location.sub_area FROM tablet_fish AS tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON client.client_id = tablet_fish.client_id LEFT JOIN location ON location.location_name = tablet_fish.location_name " & Where & " (kept = @True AND (weigh_type = 'Pounds' OR weigh_type = 'Inches' OR weigh_type = 'Centimeters' OR " & _
           GetWeighTypePounds() & ")) " & WhereFilter & " GROUP BY tablet_fish.trip_id, tablet_trip.guide_name, " & _
           "location.sub_area, species_name, marked UNION ALL SELECT 0 AS quantity_released, 0 AS total_released, SUM(weight) AS total_kept, " & _
           "species_name, tablet_trip.lodge_name, tablet_fish.date_entered, tablet_fish.marked, tablet_trip.trip_date, tablet_trip.guide_name, location.sub_area FROM tablet_fish AS tablet_fish " & _
           "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON client.client_id = tablet_fish.client_id LEFT JOIN location ON location.location_name = tablet_fish.location_name " & Where & " (kept = @True AND (weigh_type = 'Pieces' OR " & _
           GetWeighTypePieces() & ")) " & WhereFilter & " GROUP BY " & _
           "tablet_fish.trip_id, tablet_trip.guide_name, location.sub_area, species_name, marked) AS derivedtbl_1 GROUP BY DATE(trip_date), guide_name, sub_area, species_name, COALESCE(NULLIF(marked, ''), 'Unknown')"

        End If


        dataSelectCommand.CommandText = "SELECT catch.species_name, [Total Kept], [Total Released], marked, dq.day As trip_date, ang.anglers, ang.guide_name, area.stat_area, ang.sub_area  FROM (" & day & _
            ") dq LEFT JOIN (" & _
            catchSelect & _
            ") catch ON DATE(catch.trip_date) = DATE(dq.day) LEFT JOIN (" & _
            totalAnglersStaff & _
            ") ang ON DATE(dq.day) = DATE(ang.day) AND ang.guide_name = catch.guide_name AND ang.sub_area = catch.sub_area " & _
            "LEFT JOIN area ON catch.sub_area = area.sub_area ORDER BY DATE(dq.day), ang.guide_name, area.stat_area, ang.sub_area"


        dataSelectCommand.Parameters.Clear()

        dataSelectCommand.Parameters.AddWithValue("True", True)
        dataSelectCommand.Parameters.AddWithValue("False", False)
        dataSelectCommand.Parameters.AddWithValue("Staff", "STAFF")
        dataSelectCommand.Parameters.AddWithValue("Chinook", "Chinook")
        dataSelectCommand.Parameters.AddWithValue("Coho", "Coho")

        Try
            Connection.Open()
            dataReader = dataSelectCommand.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return dataReader
    End Function

    Public Function GetHandheldSportfishCatch(ByVal SeasonStart As Date, SeasonEnd As Date) As SQLiteDataReader
        Dim dataSelectCommand As New SQLiteCommand
        Dim dataReader As SQLiteDataReader = Nothing
        Dim catchSelect As String
        Dim counter As Integer
        Dim day As String = ""
        Dim totalAnglers As String = ""

        m_Connection = GetConnection()
        dataSelectCommand.Connection = Connection

        For counter = 0 To DateDiff(DateInterval.Day, SeasonStart.Date, SeasonEnd.Date)

            If day = "" Then
                day = "SELECT DATE('" & SeasonStart.ToString("yyyy-MM-dd") & "') AS day"
            Else
                day = day & " UNION SELECT DATE('" & SeasonStart.ToString("yyyy-MM-dd") & "') AS day"
            End If
            SeasonStart = DateAdd(DateInterval.Day, 1, SeasonStart.Date)
        Next

        totalAnglers = "SELECT SUM(total_anglers) AS anglers, tmp.day, guide_name FROM (" & day & _
                ") tmp LEFT JOIN trip ON DATE(trip_start_time) = tmp.day GROUP BY tmp.day, trip.guide_name"

        catchSelect = "SELECT species_name, SUM(COALESCE(total_kept, 0)) AS [Total Kept], " & _
                "SUM(COALESCE(total_released, 0)) AS [Total Released], marked, DATE(trip_start_time) AS trip_start_time, guide_name FROM (SELECT COUNT(species_name) AS total_released, " & _
                "0 AS total_kept, species_name, Replace(marked, ' Legal', '') AS marked, trip_start_time, guide_name " & _
                "FROM fish AS fish LEFT JOIN trip ON trip.trip_id = fish.trip_id WHERE (released = @True) GROUP BY fish.trip_id, " & _
                "species_name, Replace(marked, ' Legal', '') UNION ALL SELECT 0 AS total_released, COUNT(species_name) AS total_kept, species_name, Replace(marked, ' Legal', '') AS marked, trip_start_time, guide_name " & _
                "FROM fish AS fish LEFT JOIN trip ON trip.trip_id = fish.trip_id WHERE (released = @False) GROUP BY fish.trip_id, " & _
                "species_name, Replace(marked, ' Legal', '') UNION ALL SELECT SUM(pieces) AS total_released, " & _
                "0 AS total_kept, species_name, Replace(marked, ' Legal', '') AS marked, trip_start_time, guide_name FROM fish AS fish LEFT JOIN trip ON trip.trip_id = fish.trip_id WHERE (released = @True) GROUP BY fish.trip_id, " & _
                "species_name, pieces, Replace(marked, ' Legal', '') UNION ALL SELECT 0 AS total_released, SUM(pieces) AS total_kept, species_name, Replace(marked, ' Legal', '') AS marked, trip_start_time, guide_name FROM " & _
                "fish AS fish LEFT JOIN trip ON trip.trip_id = fish.trip_id WHERE (released = @False) " & _
                "GROUP BY fish.trip_id, " & _
                "species_name, pieces, Replace(marked, ' Legal', '')) AS derivedtbl_1 GROUP BY DATE(trip_start_time), guide_name, species_name, marked"

        dataSelectCommand.CommandText = "SELECT species_name, [Total Kept], [Total Released], marked, trip_start_time AS trip_date, ang.anglers, '' AS stat_area, '' AS sub_area, catch.guide_name FROM (" & day & _
            ") dq LEFT JOIN (" & _
            catchSelect & _
            ") catch ON DATE(dq.day) = DATE(catch.trip_start_time) LEFT JOIN (" & _
            totalAnglers & _
            ") ang ON DATE(ang.day) = DATE(dq.day) AND catch.guide_name = ang.guide_name WHERE NULLIF(trip_start_time, '') IS NOT NULL ORDER BY dq.day, catch.guide_name"

        dataSelectCommand.Parameters.Clear()

        dataSelectCommand.Parameters.AddWithValue("True", True)
        dataSelectCommand.Parameters.AddWithValue("False", False)

        Try
            Connection.Open()
            dataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return dataReader
    End Function

    Public Function GetTripWeight(ByVal Filter As String) As SQLiteDataReader
        Dim connection As SQLiteConnection
        Dim DataReader As SQLiteDataReader = Nothing
        Dim dataSelectCommand As New SQLiteCommand

        connection = GetConnection()
        dataSelectCommand.Connection = connection
        dataSelectCommand.CommandText = "SELECT client.trip_name AS [Trip Number/Name], tablet_fish.species_name, SUM(weight) AS [Total Weight (lbs)], ROUND(SUM(weight) * 0.6, 2) AS [Dressed Weight (lbs)] FROM tablet_fish LEFT JOIN tablet_trip " & _
            "ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON tablet_fish.client_id = client.client_id WHERE weigh_type = 'Pounds' AND (client.first_name <> 'Client' OR client.trip_name IS NOT NULL OR client.group_name IS NOT NULL) " & Filter & "GROUP BY client.trip_name, tablet_fish.species_name " & _
            "UNION ALL SELECT client.trip_name AS [Trip Number/Name], tablet_bio_data.species_name, SUM(ConvertWeight(weight, weight_unit, 'lbs', 2)) AS [Total Weight (lbs)], ROUND(SUM(ConvertWeight(weight, weight_unit, 'lbs', 2)) * 0.6, 2) AS [Dressed Weight (lbs)] FROM tablet_bio_data " & _
            "LEFT JOIN tablet_trip ON tablet_bio_data.trip_id = tablet_trip.trip_id LEFT JOIN (SELECT GROUP_CONCAT(trip_name, ', ') AS trip_name, tablet_fish.trip_id FROM tablet_fish " & _
            "LEFT JOIN client ON tablet_fish.client_id = client.client_id WHERE (client.first_name <> 'Client' OR client.trip_name IS NOT NULL OR client.group_name IS NOT NULL) " & _
            "GROUP BY tablet_fish.trip_id) client ON client.trip_id = tablet_bio_data.trip_id WHERE weight IS NOT NULL AND client.trip_name IS NOT NULL " & Filter & "GROUP BY client.trip_name, tablet_bio_data.species_name"

        Try
            connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try
        Return DataReader
    End Function

    Public Function GetTripWeightByGuide(ByVal Filter As String) As SQLiteDataReader
        Dim connection As SQLiteConnection
        Dim DataReader As SQLiteDataReader = Nothing
        Dim dataSelectCommand As New SQLiteCommand
        Dim Where As String

        connection = GetConnection()
        Where = TabletReportBroker.GetWhere()
        If Where <> "" Then
            Where = " AND " & Where
        End If
        Where = Where & " " & Filter
        dataSelectCommand.Connection = connection
        dataSelectCommand.CommandText = "SELECT STRFTIME('%d/%m/%Y', trip_date) AS trip_date, COALESCE(NULLIF(tablet_trip.guide_name, ''), tablet_fish.guide_name) AS guide_name, tablet_fish.species_name, SUM(weight) AS [Total Weight (lbs)], ROUND(SUM(weight) * 0.6, 2) AS [Dressed Weight (lbs)] FROM tablet_fish LEFT JOIN tablet_trip " & _
            "ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON tablet_fish.client_id = client.client_id WHERE weigh_type = 'Pounds' " & Where & "GROUP BY trip_date, COALESCE(NULLIF(tablet_trip.guide_name, ''), tablet_fish.guide_name), tablet_fish.species_name " & _
            "UNION ALL SELECT STRFTIME('%d/%m/%Y', trip_date) AS trip_date, COALESCE(NULLIF(tablet_trip.guide_name, ''), '') AS guide_name, tablet_bio_data.species_name, SUM(ConvertWeight(weight, weight_unit, 'lbs', 2)) AS [Total Weight (lbs)], ROUND(SUM(ConvertWeight(weight, weight_unit, 'lbs', 2)) * 0.6, 2) AS [Dressed Weight (lbs)] FROM tablet_bio_data " & _
            "LEFT JOIN tablet_trip ON tablet_bio_data.trip_id = tablet_trip.trip_id where weight IS NOT NULL GROUP BY trip_date, COALESCE(NULLIF(tablet_trip.guide_name, ''), ''), tablet_bio_data.species_name"

        Try
            connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try
        Return DataReader
    End Function

    Public Function GetTripWeightByLodge(ByVal Filter As String) As SQLiteDataReader
        Dim connection As SQLiteConnection
        Dim DataReader As SQLiteDataReader = Nothing
        Dim dataSelectCommand As New SQLiteCommand

        connection = GetConnection()
        dataSelectCommand.Connection = connection
        dataSelectCommand.CommandText = "SELECT STRFTIME('%d/%m/%Y', trip_date) AS trip_date, tablet_trip.guide_name, tablet_fish.species_name, SUM(weight) AS [Total Weight (lbs)], ROUND(SUM(weight) * 0.6, 2) AS [Dressed Weight (lbs)] FROM tablet_fish LEFT JOIN tablet_trip " & _
            "ON tablet_fish.trip_id = tablet_trip.trip_id WHERE weigh_type = @Pounds " & Filter & "GROUP BY lodge_name, tablet_trip.trip_id, tablet_fish.species_name " & _
            "UNION ALL SELECT STRFTIME('%d/%m/%Y', trip_date) AS trip_date, tablet_trip.guide_name, tablet_bio_data.species_name, SUM(ConvertWeight(weight, weight_unit, 'lbs', 2)) AS [Total Weight (lbs)], ROUND(SUM(ConvertWeight(weight, weight_unit, 'lbs', 2)) * 0.6, 2) AS [Dressed Weight (lbs)] FROM tablet_bio_data " & _
            "LEFT JOIN tablet_trip ON tablet_bio_data.trip_id = tablet_trip.trip_id WHERE weight IS NOT NULL " & Filter & "GROUP BY lodge_name, tablet_trip.trip_id, tablet_bio_data.species_name"
        dataSelectCommand.Parameters.Clear()
        dataSelectCommand.Parameters.AddWithValue("Pounds", "Pounds")

        Try
            connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try
        Return DataReader
    End Function

    Public Function GetTripWeightByLodgeCount(ByVal Filter As String) As Integer
        Dim connection As SQLiteConnection
        Dim dataSelectCommand As New SQLiteCommand
        Dim Count As Integer = 0

        connection = GetConnection()
        dataSelectCommand.Connection = connection
        dataSelectCommand.CommandText = "SELECT STRFTIME('%d/%m/%Y', trip_date) AS trip_date, tablet_trip.guide_name, SUM(weight) AS [Total Weight (lbs)], ROUND(SUM(weight) * 0.6, 2) AS [Dressed Weight (lbs)] FROM tablet_fish LEFT JOIN tablet_trip " & _
            "ON tablet_fish.trip_id = tablet_trip.trip_id WHERE weigh_type = @Pounds " & Filter & "GROUP BY lodge_name, tablet_trip.trip_id " & _
            "UNION ALL SELECT STRFTIME('%d/%m/%Y', trip_date) AS trip_date, tablet_trip.guide_name, SUM(ConvertWeight(weight, weight_unit, 'lbs', 2)) AS [Total Weight (lbs)], ROUND(SUM(ConvertWeight(weight, weight_unit, 'lbs', 2)) * 0.6, 2) AS [Dressed Weight (lbs)] FROM tablet_bio_data " & _
            "LEFT JOIN tablet_trip ON tablet_bio_data.trip_id = tablet_trip.trip_id WHERE weight IS NOT NULL " & Filter & "GROUP BY lodge_name, tablet_trip.trip_id"
        dataSelectCommand.CommandText = "SELECT COUNT(*) FROM (" & dataSelectCommand.CommandText & ")"
        dataSelectCommand.Parameters.Clear()
        dataSelectCommand.Parameters.AddWithValue("Pounds", "Pounds")

        Try
            connection.Open()
            Count = dataSelectCommand.ExecuteScalar

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return Count

    End Function

    Public Function GetTripWeightCountByGuide(ByVal Filter As String) As Integer
        Dim connection As SQLiteConnection
        Dim dataSelectCommand As New SQLiteCommand
        Dim Where As String

        Dim Count As Integer = 0

        connection = GetConnection()
        Where = TabletReportBroker.GetWhere()
        If Where <> "" Then
            Where = " AND " & Where
        End If
        Where = Where & " " & Filter
        dataSelectCommand.Connection = connection
        dataSelectCommand.CommandText = "SELECT STRFTIME('%d/%m/%Y', trip_date) AS trip_date, COALESCE(NULLIF(tablet_trip.guide_name, ''), tablet_fish.guide_name) AS guide_name, SUM(weight) AS [Total Weight (lbs)], ROUND(SUM(weight) * 0.6, 2) AS [Dressed Weight (lbs)] FROM tablet_fish LEFT JOIN tablet_trip " & _
           "ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON tablet_fish.client_id = client.client_id WHERE weigh_type = 'Pounds' " & Where & "GROUP BY trip_date, COALESCE(NULLIF(tablet_trip.guide_name, ''), tablet_fish.guide_name) " & _
           "UNION ALL SELECT STRFTIME('%d/%m/%Y', trip_date) AS trip_date, COALESCE(NULLIF(tablet_trip.guide_name, ''), '') AS guide_name, SUM(ConvertWeight(weight, weight_unit, 'lbs', 2)) AS [Total Weight (lbs)], ROUND(SUM(ConvertWeight(weight, weight_unit, 'lbs', 2)) * 0.6, 2) AS [Dressed Weight (lbs)] FROM tablet_bio_data " & _
           "LEFT JOIN tablet_trip ON tablet_bio_data.trip_id = tablet_trip.trip_id where weight IS NOT NULL GROUP BY trip_date, COALESCE(NULLIF(tablet_trip.guide_name, ''), '')"
        dataSelectCommand.CommandText = "SELECT COUNT(*) FROM (" & dataSelectCommand.CommandText & ")"

        Try
            connection.Open()
            Count = dataSelectCommand.ExecuteScalar

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return Count

    End Function


    Public Function GetTripWeightCount(ByVal Filter As String) As Integer
        Dim connection As SQLiteConnection
        Dim dataSelectCommand As New SQLiteCommand

        Dim Count As Integer = 0

        connection = GetConnection()
        dataSelectCommand.Connection = connection
        dataSelectCommand.CommandText = "SELECT client.trip_name AS [Trip Number/Name], SUM(weight) AS [Total Weight (lbs)], ROUND(SUM(weight) * 0.6, 2) AS [Dressed Weight (lbs)] FROM tablet_fish LEFT JOIN tablet_trip " & _
            "ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON tablet_fish.client_id = client.client_id WHERE weigh_type = 'Pounds' AND (client.first_name <> 'Client' OR client.trip_name IS NOT NULL OR client.group_name IS NOT NULL) " & Filter & "GROUP BY client.trip_name " & _
            "UNION ALL SELECT client.trip_name AS [Trip Number/Name], SUM(ConvertWeight(weight, weight_unit, 'lbs', 2)) AS [Total Weight (lbs)], ROUND(SUM(ConvertWeight(weight, weight_unit, 'lbs', 2)) * 0.6, 2) AS [Dressed Weight (lbs)] FROM tablet_bio_data " & _
            "LEFT JOIN tablet_trip ON tablet_bio_data.trip_id = tablet_trip.trip_id LEFT JOIN (SELECT GROUP_CONCAT(trip_name, ', ') AS trip_name, tablet_fish.trip_id FROM tablet_fish " & _
            "LEFT JOIN client ON tablet_fish.client_id = client.client_id WHERE (client.first_name <> 'Client' OR client.trip_name IS NOT NULL OR client.group_name IS NOT NULL) " & _
            "GROUP BY tablet_fish.trip_id) client ON client.trip_id = tablet_bio_data.trip_id WHERE weight IS NOT NULL AND client.trip_name IS NOT NULL " & Filter & "GROUP BY client.trip_name"
        dataSelectCommand.CommandText = "SELECT COUNT(*) FROM (" & dataSelectCommand.CommandText & ")"

        Try
            connection.Open()
            Count = dataSelectCommand.ExecuteScalar

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return Count

    End Function

    Public Function GetMammalReport(ByVal TripID As Integer, ByVal Filter As String) As SQLiteDataReader
        Dim DataReader As SQLiteDataReader = Nothing
        Dim dataSelectCommand As New SQLiteCommand
        Dim WhereFilter As String

        WhereFilter = Filter

        If WhereFilter <> "" Then
            WhereFilter = "AND " & Filter
        End If

        m_Connection = GetConnection()
        dataSelectCommand.Connection = Connection

        dataSelectCommand.CommandText = "SELECT species_name || COALESCE(NULLIF(' - ' || COALESCE(sub_type, ''), ' - '), '') AS species_name, num_seen AS number_seen, latitude, longitude, STRFTIME('%d/%m/%Y %H:%M', time) AS 'Date/Time', Replace(Replace(alive, '1', 'Alive'), '0', 'Dead') AS 'Dead/Alive', " & _
            "certainty, behaviour, type_of_incident, comments FROM mammal WHERE trip_id = @TripID " & WhereFilter
        dataSelectCommand.Parameters.Clear()
        dataSelectCommand.Parameters.AddWithValue("TripID", TripID)


        Try
            Connection.Open()
            DataReader = dataSelectCommand.ExecuteReader()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    Public Function GetReport(ByVal SelectCommand As SQLiteCommand) As SQLiteDataReader
        Dim connection As SQLiteConnection

        connection = GetConnection()
        SelectCommand.Connection = connection

        connection.Open()
        Return SelectCommand.ExecuteReader(CommandBehavior.CloseConnection)

    End Function

    Public Function GetReport(ByVal SelectCommand As SQLiteCommand, ByVal OrderBy As String, ByVal Filter As String) As SQLiteDataReader
        Dim connection As SQLiteConnection
        Dim DataReader As SQLiteDataReader = Nothing

        connection = GetConnection()
        SelectCommand.Connection = connection

        SelectCommand.CommandText = "SELECT * FROM (" & SelectCommand.CommandText & ")"
        If Filter <> "" Then
            SelectCommand.CommandText = SelectCommand.CommandText & " WHERE " & Filter
        End If
        If OrderBy <> "" Then
            SelectCommand.CommandText = SelectCommand.CommandText & " ORDER BY " & OrderBy
        End If

        Try
            connection.Open()
            DataReader = SelectCommand.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function


    Public Function GetTotals(ByVal SelectCommand As SQLiteCommand, ByVal OrderBy As String, ByVal Filter As String, ByVal TotalColumns As String) As SQLiteDataReader
        Dim connection As SQLiteConnection
        Dim DataReader As SQLiteDataReader = Nothing

        connection = GetConnection()
        SelectCommand.Connection = connection

        SelectCommand.CommandText = "SELECT " & TotalColumns & " FROM (" & SelectCommand.CommandText & ")"

        If Filter <> "" Then
            SelectCommand.CommandText = SelectCommand.CommandText & "WHERE " & Filter
        End If
        If OrderBy <> "" Then
            SelectCommand.CommandText = SelectCommand.CommandText & " ORDER BY " & OrderBy
        End If

        Try
            connection.Open()
            DataReader = SelectCommand.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader

    End Function

    Public Function GetOrderByColumnNames(ByVal TableName As String, ByVal FormattedColumnNames As Boolean) As List(Of VariableStructure)
        Dim columnsVarList As New List(Of VariableStructure)
        Dim connection As SQLiteConnection
        Dim dataSelect As New SQLiteCommand

        connection = GetConnection()

        dataSelect.Connection = connection
        dataSelect.CommandText = "SELECT * FROM " & TableName

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = dataSelect.ExecuteReader(CommandBehavior.SchemaOnly)
            Dim columnInfo As VariableStructure = Nothing
            Dim i As Integer
            For i = 0 To reader.FieldCount - 1
                If FormattedColumnNames Then
                    columnInfo = New VariableStructure(ReportGlobals.FormatColumnNames(reader.GetName(i)), i + 1)
                Else
                    columnInfo = New VariableStructure(reader.GetName(i), i + 1)
                End If
                columnsVarList.Add(columnInfo)
            Next
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return columnsVarList

    End Function

    Public Function GetOrderByColumnNames(ByVal SelectCommand As SQLiteCommand, ByVal FormattedColumnNames As Boolean) As List(Of VariableStructure)
        Dim columnsVarList As New List(Of VariableStructure)
        Dim connection As SQLiteConnection

        connection = GetConnection()

        SelectCommand.Connection = connection
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader(CommandBehavior.SchemaOnly)
            Dim columnInfo As VariableStructure = Nothing
            Dim i As Integer
            For i = 0 To reader.FieldCount - 1
                If FormattedColumnNames Then
                    columnInfo = New VariableStructure(ReportGlobals.FormatColumnNames(reader.GetName(i)), i + 1)
                Else
                    columnInfo = New VariableStructure(reader.GetName(i), i + 1)
                End If
                columnsVarList.Add(columnInfo)
            Next
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return columnsVarList
    End Function

    Public Function GetFilterColumnNames(ByVal SelectCommand As SQLiteCommand, FormatColumnNames As Boolean) As List(Of VariableStructure)
        Dim columnsVarList As New List(Of VariableStructure)
        Dim connection As SQLiteConnection
        Dim reader As SQLiteDataReader
        Dim columnInfo As VariableStructure = Nothing
        Dim columnSchema As DataTable

        connection = GetConnection()

        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT * FROM (" & SelectCommand.CommandText & ")"

        Try
            connection.Open()
            reader = SelectCommand.ExecuteReader(CommandBehavior.SchemaOnly)
            columnSchema = reader.GetSchemaTable()
            columnInfo = Nothing
            For Each dataRow As DataRow In columnSchema.Rows
                columnInfo = New VariableStructure()
                If FormatColumnNames Then
                    columnInfo.SetText(ReportGlobals.FormatColumnNames(dataRow.Item("ColumnName")))
                Else
                    columnInfo.SetText(dataRow.Item("ColumnName"))
                End If
                columnInfo.SetValue(dataRow.Item("ColumnName"))
                columnsVarList.Add(columnInfo)
            Next
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return columnsVarList
    End Function

    Public Function GetFilterColumnNames(ByVal TableName As String, FormatColumnNames As Boolean) As List(Of VariableStructure)
        Dim columnsList As New List(Of VariableStructure)
        Dim connection As SQLiteConnection
        Dim dataSelect As New SQLiteCommand

        connection = GetConnection()
        dataSelect.Connection = connection
        dataSelect.CommandText = "SELECT * FROM " & TableName

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = dataSelect.ExecuteReader(CommandBehavior.SchemaOnly)
            Dim columnInfo As VariableStructure = Nothing
            Dim i As Integer
            For i = 0 To reader.FieldCount - 1
                If FormatColumnNames Then
                    columnInfo = New VariableStructure(ReportGlobals.FormatColumnNames(reader.GetName(i)), reader.GetName(i))
                Else
                    columnInfo = New VariableStructure(reader.GetName(i), reader.GetName(i))
                End If
                columnsList.Add(columnInfo)
            Next
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return columnsList

    End Function

    Public Function GetColumnInfo(ByVal SelectCommand As SQLiteCommand, ByVal ColumnName As String) As VariableStructure
        Dim columnInfo As VariableStructure = Nothing
        Dim connection As SQLiteConnection
        Dim baseColumnName As String = ""
        Dim baseTableName As String = ""

        connection = GetConnection()
        SelectCommand.Connection = connection

        If ColumnName.Contains(".") Then
            ColumnName = ColumnName.Remove(0, ColumnName.IndexOf(".") + 1)
        End If

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader(CommandBehavior.SchemaOnly)
            Dim columnSchema As DataTable = reader.GetSchemaTable()
            For Each dataRow As DataRow In columnSchema.Rows
                If (dataRow.Item("ColumnName").ToString.ToUpper = ColumnName.ToUpper Or dataRow.Item("BaseColumnName").ToString.ToUpper = ColumnName.ToUpper) AndAlso columnInfo Is Nothing Then
                    If dataRow.Item("BaseColumnName") IsNot System.DBNull.Value Then baseColumnName = dataRow.Item("BaseColumnName")
                    If dataRow.Item("BaseTableName") IsNot System.DBNull.Value Then baseTableName = dataRow.Item("BaseTableName")
                    If Not baseColumnName = "" And Not baseTableName = "" Then
                        columnInfo = New VariableStructure(baseTableName, baseColumnName)
                    End If
                End If
            Next
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return columnInfo

    End Function

    Public Function GetFKTable(ByVal SelectCommand As SQLiteCommand, ByVal ColumnName As String) As VariableStructure
        Dim columnInfo As VariableStructure = Nothing
        Dim connection As SQLiteConnection
        Dim baseColumnName As String = ""
        Dim baseTableName As String = ""

        connection = GetConnection()
        SelectCommand.Connection = connection

        If ColumnName.Contains(".") Then
            ColumnName = ColumnName.Remove(0, ColumnName.IndexOf(".") + 1)
        End If

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader(CommandBehavior.SchemaOnly)
            Dim columnSchema As DataTable = reader.GetSchemaTable()
            For Each dataRow As DataRow In columnSchema.Rows
                If dataRow.Item("ColumnName") = ColumnName AndAlso CBool(dataRow.Item("IsKey")) AndAlso columnInfo Is Nothing Then
                    baseColumnName = dataRow.Item("BaseColumnName")
                    baseTableName = dataRow.Item("BaseTableName")
                    columnInfo = GetFKTable(baseTableName, baseColumnName)
                End If
            Next
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return columnInfo

    End Function

    Public Function GetFKTable(ByVal TableName As String, ByVal ColumnName As String) As VariableStructure
        Dim columnInfo As VariableStructure = Nothing
        Dim connection As SQLiteConnection
        Dim dataSelect As New SQLiteCommand

        connection = GetConnection()
        dataSelect.Connection = connection

        dataSelect.CommandText = "PRAGMA foreign_key_list(" & TableName & ")"

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = dataSelect.ExecuteReader
            Do While reader.Read
                If reader("from") = ColumnName Then
                    columnInfo = New VariableStructure()
                    columnInfo.SetText(CStr(reader("table")))
                    columnInfo.SetValue(CStr(reader("to")))
                End If
            Loop
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return columnInfo

    End Function

    Public Function GetDataType(ByVal SelectCommand As SQLiteCommand, ByVal ColumnName As String) As String
        Dim dataType As String = ""
        Dim connection As SQLiteConnection

        connection = GetConnection()
        SelectCommand.Connection = connection

        Try
            connection.Open()

            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader(CommandBehavior.SchemaOnly)
            Dim columnSchema As DataTable = reader.GetSchemaTable()
            Dim myRegEx As New Regex("(^|\s|_)DATE(\s|$|_)")
            For Each dataRow As DataRow In columnSchema.Rows

                If dataRow.Item("ColumnName") = ColumnName Then
                    If dataRow.Item("DataTypeName") Is System.DBNull.Value AndAlso Not myRegEx.IsMatch(ColumnName.ToUpper) Then
                        dataType = "VARCHAR"
                    ElseIf myRegEx.IsMatch(ColumnName.ToUpper) Then
                        dataType = "DATETIME"
                    Else
                        dataType = dataRow.Item("DataTypeName")
                    End If
                    reader.Close()
                    connection.Close()
                    Return dataType
                End If
            Next
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return dataType

    End Function

    Public Function GetColumnsAndDataTypes(ByVal SelectCommand As SQLiteCommand) As List(Of VariableStructure)
        Dim columnsVarList As New List(Of VariableStructure)
        Dim connection As SQLiteConnection

        connection = GetConnection()
        SelectCommand.Connection = connection
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader(CommandBehavior.SchemaOnly)
            Dim columnSchema As DataTable = reader.GetSchemaTable()
            Dim columnInfo As VariableStructure = Nothing
            For Each dataRow As DataRow In columnSchema.Rows
                columnInfo = New VariableStructure()
                columnInfo.SetText(dataRow.Item("ColumnName"))
                If dataRow.Item("DataTypeName") Is System.DBNull.Value Then
                    columnInfo.SetValue("VARCHAR")
                Else
                    columnInfo.SetValue(dataRow.Item("DataTypeName"))
                End If
                columnsVarList.Add(columnInfo)
            Next
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return columnsVarList
    End Function

    Public Function GetCount(ByVal SQLQuery As String, ByVal Filter As String) As Integer
        Dim connection As SQLiteConnection
        Dim dataSelectCommand As New SQLiteCommand
        Dim Count As Integer = 0

        connection = GetConnection()
        dataSelectCommand.Connection = connection

        dataSelectCommand.CommandText = "SELECT COUNT(*) FROM (" & SQLQuery & ")"

        If Not Filter = "" Then
            If Not dataSelectCommand.CommandText.ToUpper.Contains("WHERE") Then
                dataSelectCommand.CommandText = dataSelectCommand.CommandText & " WHERE " & Filter
            Else
                dataSelectCommand.CommandText = dataSelectCommand.CommandText & " AND " & Filter
            End If

        End If

        Try
            connection.Open()
            Count = dataSelectCommand.ExecuteScalar
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return Count
    End Function

    Public Function GetCount(ByVal SelectCommand As SQLiteCommand, ByVal Filter As String) As Integer
        Dim connection As SQLiteConnection
        Dim Count As Integer = 0
        Dim CommandText As String

        connection = GetConnection()

        CommandText = SelectCommand.CommandText
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT * FROM (" & SelectCommand.CommandText & ")"
        If Not Filter = "" Then
            SelectCommand.CommandText = SelectCommand.CommandText & " WHERE " & Filter
        End If

        Try
            connection.Open()
            Dim DataReader As SQLiteDataReader = SelectCommand.ExecuteReader(CommandBehavior.SequentialAccess)
            While DataReader.Read
                Count = Count + 1
            End While
            DataReader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
            SelectCommand.CommandText = CommandText
        End Try

        Return Count
    End Function

    Public Function GetLookupList(ByVal TableName As String, ByVal ColumnName As String) As List(Of String)
        Dim list As New List(Of String)
        Dim connection As SQLiteConnection
        Dim dataSelect As New SQLiteCommand

        connection = GetConnection()
        dataSelect.Connection = connection
        dataSelect.CommandText = "SELECT DISTINCT(" & ColumnName & ") FROM " & TableName

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = dataSelect.ExecuteReader
            Dim item As String = ""
            Do While reader.Read
                item = reader.Item(ColumnName).ToString
                list.Add(item)
            Loop
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return list
    End Function

End Class
