Imports System.Data.SQLite
Imports System.Data

''' <summary>
''' Builds and runs the SQLite queries behind the tablet catch reports, the halibut summary and the
''' fish board. Most queries are assembled by string concatenation from a caller-supplied Filter
''' fragment plus the audience condition from GetWhere. Methods that return a reader leave it open
''' for the caller to iterate and close. Count methods wrap the matching report query in SELECT
''' COUNT(*) so a count always agrees with the rows its report returns.
''' </summary>
Public Class TabletReportBroker
    Inherits RelationalBroker

    ''' <summary>
    ''' Maps the CatchBy setting to a SQL condition with no leading WHERE or AND, so callers decide
    ''' how to join it. Each non-empty result starts and ends with a space, which lets it be
    ''' concatenated straight after a keyword. "By Lodge" returns an empty string, meaning no
    ''' restriction, and callers test for that before adding AND.
    ''' </summary>
    Public Shared Function GetWhere() As String
        ' A client row whose first name is the literal 'Client' and that has no trip or group name
        ' is treated as a guide placeholder; fish with no client_id at all are grouped with it.
        If CatchBy = "By Guide" Then
            Return " ((client.first_name = 'Client' AND client.trip_name IS NULL AND client.group_name IS NULL) OR tablet_fish.client_id IS NULL) "
        ElseIf CatchBy = "By Lodge" Then
            ' An empty condition lets every fish through, so callers must skip the AND joiner when
            ' they see it.
            Return ""
        ElseIf CatchBy = "By Room" Then
            ' Same placeholder test as "By Guide", narrowed to fish with a room number; NULLIF
            ' turns an empty room_number into NULL so '' and NULL are both rejected.
            Return " (((client.first_name = 'Client' AND client.trip_name IS NULL AND client.group_name IS NULL) OR tablet_fish.client_id IS NULL) AND NULLIF(room_number, '') IS NOT NULL) "
        Else
            ' The logical negation of the placeholder test, selecting real guests. Under the LEFT
            ' JOINs used by callers a fish with no client yields NULLs here, which makes every
            ' term NULL and drops the row.
            Return " (client.first_name <> 'Client' OR client.trip_name IS NOT NULL OR client.group_name IS NOT NULL) "
        End If
    End Function

    ''' <summary>
    ''' Builds a two-part UNION ALL of halibut weights and lengths: tablet_fish rows filtered by
    ''' both Filter and the audience condition, and tablet_bio_data rows filtered by Filter only,
    ''' since that half has no client join. Filter, when given, is expected to begin with WHERE.
    ''' </summary>
    Private Function GetTabletHalibutByYearQuery(Filter As String) As String
        Dim BioDataWhere As String
        Dim Where As String

        Where = GetWhere()

        ' Three cases: no Filter gives "WHERE <audience>", Filter plus audience gives "Filter AND
        ' <audience>", and Filter alone is used as is. The audience text's leading space is what
        ' separates it from AND.
        If Filter = "" Then
            Where = "WHERE " & Where
        ElseIf Where <> "" Then
            Where = Filter & " AND" & Where
        Else
            Where = Filter
        End If

        ' Under the LEFT JOIN a fish with no client has a NULL first_name, and NULL <> 'Client'
        ' evaluates to NULL rather than true. Rewriting the guest test to accept NULL keeps such
        ' fish in the guest result. Only the guest branch of GetWhere contains this text, so the
        ' other modes are unaffected.
        Where = Where.Replace("client.first_name <> 'Client'", "(client.first_name IS NULL OR client.first_name <> 'Client')")

        BioDataWhere = ""
        ' The bio-data half only gets Filter plus AND, with no audience condition, because it has
        ' no client table to test against.
        If Filter = "" Then
            BioDataWhere = "WHERE "
        Else
            BioDataWhere = Filter & " AND "
        End If

        ' The second half renames bio-data units to the tablet_fish vocabulary: 'lbs' becomes
        ' 'Pounds', 'in' becomes 'Inches', 'cm' becomes 'Centimeters'. Weight is preferred over
        ' fork length by COALESCE, and the unit by its own COALESCE. The final ORDER BY trip_date
        ' sorts the combined UNION ALL result, not only the second half.
        Return "SELECT tablet_trip.trip_date AS trip_date, tablet_fish.weigh_type AS weigh_type, tablet_fish.weight AS weight FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON client.client_id = tablet_fish.client_id " & _
            Where & " AND tablet_fish.species_name = 'Halibut' AND (weigh_type = '' OR weigh_type IS NULL OR weigh_type = 'Pounds' OR weigh_type = 'Inches' OR weigh_type = 'Centimeters') " & _
            "UNION ALL " & _
            "SELECT tablet_trip.trip_date AS trip_date, " & _
            "Replace(Replace(Replace(COALESCE(weight_unit, fork_length_unit), 'lbs', 'Pounds'), 'in', 'Inches'), 'cm', 'Centimeters') AS weigh_type, " & _
            "COALESCE(tablet_bio_data.weight, tablet_bio_data.fork_length) AS weight FROM tablet_bio_data LEFT JOIN tablet_trip ON tablet_bio_data.trip_id = tablet_trip.trip_id " & _
            BioDataWhere & " tablet_bio_data.species_name = 'Halibut' " & _
            "ORDER BY trip_date"
    End Function

    ''' <summary>
    ''' Runs the halibut query and hands the open reader to the caller. Because the reader is opened
    ''' with CloseConnection, closing the reader also closes the connection, so the caller is
    ''' responsible for that close.
    ''' </summary>
    Public Function GetTabletHalibutByYear(Filter As String) As SQLite.SQLiteDataReader
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection
        Command.CommandText = GetTabletHalibutByYearQuery(Filter)
        Command.Parameters.Clear()

        Try
            Connection.Open()
            ' On a SQLite error the message is logged and the exception rethrown, so the caller
            ' never receives a half-initialised reader.
            DataReader = Command.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    ''' <summary>
    ''' Reuses the exact query text so the count matches GetTabletHalibutByYear row for row; the
    ''' counting itself is delegated to ReportBroker.GetCount.
    ''' </summary>
    Public Function GetTabletHalibutByYearCount(Filter As String) As Integer
        Dim ReportBroker As New ReportBroker

        Return ReportBroker.GetCount(GetTabletHalibutByYearQuery(Filter), "")
    End Function

    ''' <summary>
    ''' Reduces the halibut rows to a single label. No rows gives "". The first non-empty weigh_type
    ''' seen is returned if it is the only one, and any later row turns the label into "Size". For
    ''' example, rows 'Pounds' then 'Pounds' give "Size", while rows '' then 'Inches' give "Inches".
    ''' </summary>
    Public Function GetTabletHalibutWeighType(Filter As String) As String
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader
        Dim WeighType As String

        WeighType = ""

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection
        ' Unlike the by-year query, Filter is inserted verbatim in both halves and must itself
        ' start with WHERE. The second half joins only tablet_trip, so a Filter naming client
        ' columns would not resolve there.
        Command.CommandText = "SELECT tablet_trip.trip_date AS trip_date, tablet_fish.weigh_type AS weigh_type, tablet_fish.weight AS weight FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON client.client_id = tablet_fish.client_id " & _
            Filter & " AND tablet_fish.species_name = 'Halibut' AND (weigh_type = '' OR weigh_type IS NULL OR weigh_type = 'Pounds' OR weigh_type = 'Inches' OR weigh_type = 'Centimeters') " & _
            "UNION ALL " & _
            "SELECT tablet_trip.trip_date AS trip_date, " & _
            "Replace(Replace(Replace(COALESCE(weight_unit, fork_length_unit), 'lbs', 'Pounds'), 'in', 'Inches'), 'cm', 'Centimeters') AS weigh_type, " & _
            "COALESCE(tablet_bio_data.weight, tablet_bio_data.fork_length) AS weight FROM tablet_bio_data LEFT JOIN tablet_trip ON tablet_bio_data.trip_id = tablet_trip.trip_id " & _
            Filter & " AND tablet_bio_data.species_name = 'Halibut' " & _
            "ORDER BY trip_date"

        Try
            Connection.Open()
            DataReader = Command.ExecuteReader()

            ' A DBNull weigh_type becomes "" through ToString, so leading rows without a type
            ' leave WeighType empty and the next row is read as the type instead of forcing
            ' "Size".
            While DataReader.Read()
                If WeighType <> "" Then
                    WeighType = "Size"
                Else
                    WeighType = DataReader("weigh_type").ToString
                End If
            End While

            DataReader.Close()

        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return WeighType
    End Function

    ''' <summary>
    ''' Lists one row per guest name per start day, joining fish to their client and trip. GROUP BY
    ''' DATE(start_date), name merges repeat fish for the same guest and stay into one line.
    ''' </summary>
    Private Function GetPrivelixGuestReportQuery(Filter As String) As String
        Dim Where As String

        Where = GetWhere()

        ' GetWhere's non-empty text begins with a space, which is what separates it from the bare
        ' "WHERE" here.
        If Filter = "" Then
            Filter = "WHERE" & Where
        ElseIf Where <> "" Then
            Filter = Filter & " AND " & Where
        End If

        ' The name is first name plus last name with COALESCE on the last name, so a missing
        ' surname yields "First " rather than NULL.
        Return "SELECT client.first_name || ' ' || COALESCE(client.last_name, '') AS 'name', client.license_number, client.start_date, client.tag_number, " & _
            "client.client_id, client.trip_name, tablet_trip.guide_name " & _
            "FROM tablet_fish " & _
            "LEFT JOIN client ON tablet_fish.client_id = client.client_id " & _
            "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
            Filter & " GROUP BY DATE(start_date), name"
    End Function

    ''' <summary>
    ''' Room variant of the guest report: an inner query lists each client per room, and the outer
    ''' query folds them into one row per room and stay.
    ''' </summary>
    Private Function GetPrivelixGuestReportRoomQuery(Filter As String) As String
        Dim Where As String
        Dim SubQuery As String

        Where = GetWhere()

        If Filter = "" Then
            Filter = "WHERE" & Where
        ElseIf Where <> "" Then
            Filter = Filter & " AND " & Where
        End If

        ' Column names are deliberately swapped in the inner query: client.tag_number is exposed
        ' as room_number and the full guest name as tag_number, so the outer GROUP_CONCAT over
        ' tag_number yields the occupant names. Because the inner query has no name column, a
        ' Filter term "(name = " is rewritten to the full-name expression.
        SubQuery = "SELECT DISTINCT client.tag_number AS room_number, client.license_number AS license_number, " & _
            "client.start_date, client.end_date, client.first_name || ' ' || COALESCE(client.last_name, '') AS tag_number, " & _
            "client.client_id, client.trip_name, tablet_trip.guide_name " & _
            DocksideReportBroker.GetRoomFrom & _
            Filter.Replace("(name = ", "(client.first_name || ' ' || COALESCE(client.last_name, '') = ") & _
            " GROUP BY client.start_date, client.end_date"

        ' One row per room_number, start_date and end_date. License numbers of '0' are blanked by
        ' NULLIF then COALESCE before joining, so licences '123' and '0' give "123, ".
        Return "SELECT room_number AS 'Room Number', GROUP_CONCAT(COALESCE(NULLIF(license_number, '0'), ''), ', ') AS license_number, start_date, end_date, GROUP_CONCAT(tag_number, ', ') AS tag_number, trip_name, guide_name FROM (" & _
            SubQuery & ") GROUP BY room_number, start_date, end_date"
    End Function

    ''' <summary>
    ''' Chooses the room or per-guest query from CatchBy and returns the open reader; closing it
    ''' closes the connection because of CloseConnection.
    ''' </summary>
    Public Function GetPrivelixGuestReport(Filter As String) As SQLite.SQLiteDataReader
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection
        ' Only "By Room" uses the room layout; every other mode uses the per-guest query with its
        ' own GetWhere condition.
        If CatchBy = "By Room" Then
            Command.CommandText = GetPrivelixGuestReportRoomQuery(Filter)
        Else
            Command.CommandText = GetPrivelixGuestReportQuery(Filter)
        End If

        Connection.Open()

        DataReader = Command.ExecuteReader(CommandBehavior.CloseConnection)

        Return DataReader
    End Function

    ''' <summary>
    ''' Counts the report rows using the same query choice as GetPrivelixGuestReport, so paging or
    ''' sizing based on this count matches the reader's rows.
    ''' </summary>
    Public Function GetPrivelixGuestReportCount(Filter As String) As Integer
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim Count As Integer

        Count = 0

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection
        If CatchBy = "By Room" Then
            ' Wrapping the grouped query in a subquery counts grouped rows rather than underlying
            ' fish.
            Command.CommandText = "SELECT COUNT(*) FROM (" & _
                GetPrivelixGuestReportRoomQuery(Filter) & ")"
        Else
            Command.CommandText = "SELECT COUNT(*) FROM (" & _
                GetPrivelixGuestReportQuery(Filter) & ")"
        End If

        Try
            Connection.Open()
            ' ExecuteScalar returns the COUNT as a 64-bit value; CInt narrows it to Integer.
            Count = CInt(Command.ExecuteScalar())
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Count
    End Function

    ''' <summary>
    ''' Per-day, per-species kept totals for one client's stay, matched on client id, trip name and
    ''' start day. Weighed or measured fish count one per fish via COUNT(weight), while 'Pieces'
    ''' rows store a count in weight and are summed. For example, two weighed halibut and a Pieces
    ''' row of 3 on one trip give a total of 5.
    ''' </summary>
    Public Function GetPrivelixGuestReportCatch(ClientID As Integer, TripName As String, StartDate As Date) As SQLite.SQLiteDataReader
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader

        Connection = GetConnection()

        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection

        ' The inner halves group per trip and species; the outer query sums them again per
        ' trip_date and species, so two trips sharing a trip_date value merge into one line. Fish
        ' with kept false are excluded by binding @True.
        Command.CommandText = "SELECT species_name, SUM(total_kept) AS total_kept, trip_date " & _
            "FROM (SELECT species_name, COUNT(weight) AS total_kept, tablet_trip.trip_date FROM tablet_fish LEFT JOIN client ON tablet_fish.client_id = client.client_id " & _
            "LEFT JOIN tablet_trip ON tablet_trip.trip_id = tablet_fish.trip_id " & _
            "WHERE client.client_id = @ClientID AND client.trip_name = @TripName AND DATE(client.start_date) = DATE(@StartDate) AND (weigh_type = 'Pounds' OR weigh_type = 'Inches' OR weigh_type = 'Centimeters') AND kept = @True " & _
            "GROUP BY tablet_trip.trip_id, DATE(tablet_trip.trip_date), species_name " & _
            "UNION ALL " & _
            "SELECT species_name, SUM(weight) AS total_kept, tablet_trip.trip_date FROM tablet_fish LEFT JOIN client ON tablet_fish.client_id = client.client_id " & _
            "LEFT JOIN tablet_trip ON tablet_trip.trip_id = tablet_fish.trip_id " & _
            "WHERE client.client_id = @ClientID AND client.trip_name = @TripName AND DATE(client.start_date) = DATE(@StartDate) AND (weigh_type = 'Pieces') AND kept = @True " & _
            "GROUP BY tablet_trip.trip_id, DATE(tablet_trip.trip_date), species_name " & _
          ") " & _
          "GROUP BY trip_date, species_name ORDER BY DATE(trip_date), species_name"

        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("ClientID", ClientID)
        Command.Parameters.AddWithValue("TripName", TripName)
        ' Passing StartDate.Date strips the time, and DATE() on both sides compares calendar days
        ' only.
        Command.Parameters.AddWithValue("StartDate", StartDate.Date)
        Command.Parameters.AddWithValue("True", True)

        Connection.Open()

        DataReader = Command.ExecuteReader(CommandBehavior.CloseConnection)

        Return DataReader
    End Function

    ''' <summary>
    ''' Same totals as GetPrivelixGuestReportCatch, but selected by room (client.tag_number) instead
    ''' of client id, with the FROM clause supplied by DocksideReportBroker.GetRoomFrom.
    ''' </summary>
    Public Function GetPrivelixGuestRoomReportCatch(RoomNumber As String, TripName As String, StartDate As Date) As SQLite.SQLiteDataReader
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader

        Connection = GetConnection()

        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection

        ' GetRoomFrom's text sits where the FROM clause belongs, and the WHERE and GROUP BY here
        ' refer to client, tablet_fish and tablet_trip columns through it.
        Command.CommandText = "SELECT species_name, SUM(total_kept) AS total_kept, trip_date " & _
            "FROM (SELECT species_name, COUNT(weight) AS total_kept, tablet_trip.trip_date " & _
            DocksideReportBroker.GetRoomFrom & _
            "WHERE client.tag_number = @RoomNumber AND client.trip_name = @TripName AND DATE(client.start_date) = DATE(@StartDate) AND (weigh_type = 'Pounds' OR weigh_type = 'Inches' OR weigh_type = 'Centimeters') AND kept = @True " & _
            "GROUP BY tablet_trip.trip_id, DATE(tablet_trip.trip_date), species_name " & _
            "UNION ALL " & _
            "SELECT species_name, SUM(weight) AS total_kept, tablet_trip.trip_date " & _
            DocksideReportBroker.GetRoomFrom & _
            "WHERE client.tag_number = @RoomNumber AND client.trip_name = @TripName AND DATE(client.start_date) = DATE(@StartDate) AND (weigh_type = 'Pieces') AND kept = @True " & _
            "GROUP BY tablet_trip.trip_id, DATE(tablet_trip.trip_date), species_name " & _
          ") " & _
          "GROUP BY trip_date, species_name ORDER BY DATE(trip_date), species_name"

        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("RoomNumber", RoomNumber)
        Command.Parameters.AddWithValue("TripName", TripName)
        Command.Parameters.AddWithValue("StartDate", StartDate)
        Command.Parameters.AddWithValue("True", True)

        Connection.Open()

        DataReader = Command.ExecuteReader()

        Return DataReader
    End Function

    ''' <summary>
    ''' Loads client rows for the fish board into Client objects, one per client row, excluding the
    ''' staff group.
    ''' </summary>
    Public Function GetFishBoardClients(Filter As String) As List(Of Client)
        Dim ClientList As List(Of Client)
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim Client As Client
        Dim DataReader As SQLite.SQLiteDataReader

        ClientList = New List(Of Client)
        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection
        ' A non-blank Filter must begin with WHERE for the appended AND to be valid. UPPER makes
        ' the staff test case-insensitive, and a NULL group_name also drops the row because the
        ' comparison yields NULL.
        If Filter.Trim = "" Then
            Filter = "WHERE UPPER(group_name) <> 'STAFF'"
        Else
            Filter = Filter + " AND UPPER(group_name) <> 'STAFF'"
        End If
        ' tag_number is compared as stored, so the ascending order follows the column's stored
        ' values.
        Command.CommandText = "SELECT * FROM client " & Filter & "ORDER BY tag_number asc"

        Try
            Connection.Open()
            DataReader = Command.ExecuteReader()

            While DataReader.Read()
                Client = New Client
                Client.ClientID = DataReader("client_id")
                Client.EndDate = DataReader("end_date")
                Client.FirstName = DataReader("first_name").ToString
                Client.LastName = DataReader("last_name").ToString
                Client.StartDate = DataReader("start_date")
                Client.TagNumber = DataReader("tag_number").ToString
                Client.LicenseNumber = DataReader("license_number").ToString
                Client.TripName = DataReader("trip_name").ToString

                ClientList.Add(Client)
            End While

            DataReader.Close()

        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return ClientList
    End Function

    ''' <summary>
    ''' Room variant of GetFishBoardClients: one Client per room and stay, built by
    ''' ClientBroker.GetClient from a grouped row.
    ''' </summary>
    Public Function GetFishBoardRoomClients(Filter As String) As List(Of Client)
        Dim ClientList As List(Of Client)
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim Client As Client
        Dim DataReader As SQLite.SQLiteDataReader

        ClientList = New List(Of Client)
        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection
        If Filter.Trim = "" Then
            Filter = "WHERE UPPER(group_name) <> 'STAFF'"
        Else
            Filter = Filter + " AND UPPER(group_name) <> 'STAFF'"
        End If
        ' Grouping by start_date, end_date and tag_number packs all occupants of a room stay into
        ' first_name as "Full Name, Full Name", with licences joined by commas and '0' licences
        ' blanked. client_id and last_name are bare columns, so SQLite takes them from one row of
        ' each group.
        Command.CommandText = "SELECT client_id, GROUP_CONCAT(first_name || ' ' || COALESCE(last_name, ''), ', ') AS first_name, last_name, tag_number, start_date, end_date, group_name, GROUP_CONCAT(COALESCE(NULLIF(license_number, '0'), ''), ',') AS license_number, trip_name FROM client " & Filter & "GROUP BY start_date, end_date, tag_number ORDER BY tag_number asc"

        Try
            Connection.Open()
            DataReader = Command.ExecuteReader()

            Client = Nothing
            While DataReader.Read()
                ' Mapping is left to ClientBroker.GetClient, which receives the reader positioned
                ' on the current row.
                Client = ClientBroker.GetClient(DataReader)
                ClientList.Add(Client)
            End While

            DataReader.Close()

        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return ClientList
    End Function

    ''' <summary>
    ''' Returns the distinct fish dates for a set of clients as compact day keys. ClientList is
    ''' inserted right after "IN (" and must contain the id list together with its closing
    ''' parenthesis, for example "3, 7)".
    ''' </summary>
    Public Function GetFishBoardDays(ClientList As String) As List(Of String)
        Dim Days As List(Of String)
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader
        Dim Value As String

        Days = New List(Of String)
        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection

        ' STRFTIME pads month and day to two digits, so a trip on day 4 of month 7 yields
        ' "YYYY0704". Fixed-width keys make the text ORDER BY chronological, and GetFishBoardData
        ' expects this same format.
        Command.CommandText = "SELECT DISTINCT LTRIM(STRFTIME('%Y', tablet_trip.trip_date)) || LTRIM(STRFTIME('%m', tablet_trip.trip_date)) || LTRIM(STRFTIME('%d', tablet_trip.trip_date)) AS day " & _
            "FROM tablet_trip tablet_trip INNER JOIN tablet_fish AS tablet_fish ON  tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON client.client_id = tablet_fish.client_id WHERE tablet_fish.client_id IN (" & ClientList & " " & " Order By day"

        Try
            Connection.Open()
            DataReader = Command.ExecuteReader()

            Value = ""
            While DataReader.Read()
                Value = DataReader("day").ToString
                Days.Add(Value)
            End While

            DataReader.Close()

        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Days
    End Function

    ''' <summary>
    ''' Room variant of GetFishBoardDays, with the same ClientList contract including its closing
    ''' parenthesis, matched on client.client_id through the room FROM clause.
    ''' </summary>
    Public Function GetFishBoardDaysRoom(ClientList As String) As List(Of String)
        Dim Days As List(Of String)
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader
        Dim Value As String

        Days = New List(Of String)
        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection

        ' The keys use the same YYYYMMDD format as GetFishBoardDays, so they can be passed on to
        ' GetFishBoardRoomData.
        Command.CommandText = "SELECT DISTINCT LTRIM(STRFTIME('%Y', tablet_trip.trip_date)) || LTRIM(STRFTIME('%m', tablet_trip.trip_date)) || LTRIM(STRFTIME('%d', tablet_trip.trip_date)) AS day " & _
            DocksideReportBroker.GetRoomFrom & _
            "WHERE client.client_id IN (" & ClientList & " ORDER BY day"

        Try
            Connection.Open()
            DataReader = Command.ExecuteReader()

            Value = ""
            While DataReader.Read()
                Value = DataReader("day").ToString
                Days.Add(Value)
            End While

            DataReader.Close()

        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Days
    End Function

    ''' <summary>
    ''' Sizes the board for one client from the busiest trip day's line count. A day counts each
    ''' distinct 'Pieces' species once plus every weighed or measured fish, and the largest daily
    ''' total is halved, rounding up, with 4 as the floor.
    ''' </summary>
    Public Function GetFishBoardRows(ClientID As Integer, Filter As String) As Integer
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim value As Object
        Dim Rows As Integer

        Rows = 0
        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection
        ' Even the default filter carries the client test, and the query below adds it again, so
        ' either form restricts to @ClientID. A supplied Filter must begin with WHERE.
        If Filter.Trim = "" Then
            Filter = "WHERE tablet_fish.client_id = @ClientID "
        End If
        ' DISTINCT applies only to the first SELECT, so Pieces species collapse per date while
        ' each weighed fish stays a separate line. Two Pieces species and five weighed fish on one
        ' date give 7 for that date.
        Command.CommandText = "SELECT MAX(tmpExpr) FROM (SELECT COUNT(different_species) AS tmpExpr, trip_date FROM (SELECT DISTINCT species_name AS different_species, tablet_trip.trip_date FROM tablet_fish AS tablet_fish INNER JOIN tablet_trip AS tablet_trip ON  tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON client.client_id = tablet_fish.client_id " & Filter & " AND tablet_fish.client_id = @ClientID" & " AND (weigh_type = 'Pieces') " & _
            "UNION ALL " & _
            "SELECT tablet_fish.species_name As different_species, tablet_trip.trip_date FROM tablet_fish INNER JOIN tablet_trip AS tablet_trip ON  tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON client.client_id = tablet_fish.client_id " & Filter & " AND tablet_fish.client_id = @ClientID" & " AND (weigh_type = 'Pounds' OR weigh_type = 'Inches' OR weigh_type = 'Centimeters')) AS tmp2 GROUP BY trip_date) AS derivedtable"

        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("ClientID", ClientID)

        Try
            Connection.Open()
            value = Command.ExecuteScalar()
            ' MAX over no dates returns NULL; Rows becomes 8, which the halving below turns into
            ' 4.
            If value Is DBNull.Value Then
                Rows = 8
            Else
                Rows = CInt(value)
            End If
        Catch ex As SQLite.SQLiteException
            ' Errors are logged but not rethrown here, leaving Rows at 0, which the clamp below
            ' raises to 4.
            LogManager.LogException(ex.Message)
        Finally
            Connection.Close()
        End Try

        ' Worked values: 5 becomes 4 (below 8), 8 becomes 4, 10 becomes 5, and 11 becomes (11+1)/2
        ' = 6.
        If Rows < 8 Then
            Rows = 4
        Else
            ' For odd counts the division is exact, so CInt never rounds a .5 here.
            If Rows Mod 2 = 1 Then
                Rows = CInt((Rows + 1) / 2)
            Else
                Rows = CInt(Rows / 2)
            End If
        End If

        Return Rows
    End Function

    ''' <summary>
    ''' Returns one client's fish for a single day key, sorted by species then weigh type. Day must
    ''' be a YYYYMMDD key as produced by GetFishBoardDays.
    ''' </summary>
    Public Function GetFishBoardData(ClientID As Integer, Day As String) As SQLite.SQLiteDataReader
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection
        ' The day key is rebuilt in the WHERE clause with the same STRFTIME expression, so both
        ' sides compare as identically formatted text.
        Command.CommandText = "SELECT LTRIM(STRFTIME('%Y', tablet_trip.trip_date)) || LTRIM(STRFTIME('%m', tablet_trip.trip_date)) || LTRIM(STRFTIME('%d', tablet_trip.trip_date)) AS day, species_name, weight, weigh_type FROM tablet_fish AS tablet_fish INNER JOIN tablet_trip AS tablet_trip ON  tablet_fish.trip_id = tablet_trip.trip_id WHERE client_id = @ClientID AND LTRIM(STRFTIME('%Y', tablet_trip.trip_date)) || LTRIM(STRFTIME('%m', tablet_trip.trip_date)) || LTRIM(STRFTIME('%d', tablet_trip.trip_date)) = @Day Order By day, species_name, weigh_type"
        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("ClientID", ClientID)
        Command.Parameters.AddWithValue("Day", Day)

        Try
            Connection.Open()
            DataReader = Command.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    ''' <summary>
    ''' Returns one room's fish for one day of a stay, matching the room on tablet_fish.room_number
    ''' and the stay on exact start and end values.
    ''' </summary>
    Public Function GetFishBoardRoomData(RoomNumber As String, Day As String, StartDate As Date, EndDate As Date) As SQLite.SQLiteDataReader
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader = Nothing

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection
        ' GROUP BY fish_id collapses the repeats the room FROM clause can produce, so each fish
        ' appears once.
        Command.CommandText = "SELECT LTRIM(STRFTIME('%Y', tablet_trip.trip_date)) || LTRIM(STRFTIME('%m', tablet_trip.trip_date)) || LTRIM(STRFTIME('%d', tablet_trip.trip_date)) AS day, species_name, weight, weigh_type " & _
            DocksideReportBroker.GetRoomFrom & _
            "WHERE tablet_fish.room_number = @RoomNumber AND client.start_date = @StartDate AND client.end_date = @EndDate " & _
            "AND LTRIM(STRFTIME('%Y', tablet_trip.trip_date)) || LTRIM(STRFTIME('%m', tablet_trip.trip_date)) || LTRIM(STRFTIME('%d', tablet_trip.trip_date)) = @Day " & _
            "GROUP BY tablet_fish.fish_id  Order By day, species_name, weigh_type"
        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("RoomNumber", RoomNumber)
        Command.Parameters.AddWithValue("Day", Day)
        Command.Parameters.AddWithValue("StartDate", StartDate)
        Command.Parameters.AddWithValue("EndDate", EndDate)

        Try
            Connection.Open()
            DataReader = Command.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    ''' <summary>
    ''' Lists clients with at least one fish, one row each. The audience test is chosen from
    ''' CatchBy: "By Guide" keeps placeholder clients, and every other mode, including "By Room" and
    ''' "By Lodge", keeps real guests.
    ''' </summary>
    Public Function GetGuestReport(Filter As String) As SQLite.SQLiteDataReader
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader = Nothing
        Dim GuestOrGuide As String

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand

        GuestOrGuide = ""

        ' Unlike GetWhere, these tests do not admit fish without a client, because the query
        ' starts from client and requires a matching fish.
        If CatchBy = "By Guide" Then
            GuestOrGuide = " AND (client.first_name = 'Client' AND client.trip_name IS NULL AND client.group_name IS NULL) "

        Else
            GuestOrGuide = " AND (client.first_name <> 'Client' OR client.trip_name IS NOT NULL OR client.group_name IS NOT NULL) "

        End If

        Command.Connection = Connection
        ' Filter is appended directly after the audience test and should start with " AND". The
        ' sort key does not COALESCE last_name, so a NULL surname makes the key NULL, and SQLite
        ' orders NULL before other values.
        Command.CommandText = "SELECT client.first_name || ' ' || COALESCE(client.last_name, '') AS [Client Name], client.client_id, " & _
            "tag_number, license_number, trip_name AS 'Trip Number/Trip Name', group_name " & _
            "FROM client LEFT JOIN tablet_fish ON client.client_id = tablet_fish.client_id WHERE tablet_fish.client_id IS NOT NULL " & GuestOrGuide & Filter & _
            "GROUP BY client.client_id  ORDER BY client.first_name || ' ' || client.last_name"

        Try
            Connection.Open()
            DataReader = Command.ExecuteReader()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    ''' <summary>
    ''' Builds the per-room guest list. The inner query gives each fish's client, and the outer
    ''' query folds occupants per room, stay, trip and group. "WHERE 1 = 1" lets Filter start with
    ''' AND, and its tablet_fish.client_id is rewritten to client.client_id.
    ''' </summary>
    Private Function GetGuestReportRoomQuery(Filter As String) As String
        Dim SubQuery As String

        ' GROUP BY fish_id yields one client row per fish; DISTINCT then removes identical client
        ' rows, so an occupant with many fish is listed once.
        SubQuery = "SELECT DISTINCT client.* " & _
            DocksideReportBroker.GetRoomFrom & _
            "WHERE 1 = 1 " & _
            Filter.Replace("tablet_fish.client_id", "client.client_id") & _
            "GROUP BY tablet_fish.fish_id ORDER BY tablet_fish.room_number"

        ' Occupant names are concatenated without COALESCE, so a NULL last name makes the whole
        ' name NULL, and GROUP_CONCAT skips NULL values.
        Return "SELECT tag_number AS room_number, GROUP_CONCAT(first_name || ' ' || last_name, ', ') AS Occupants, GROUP_CONCAT(license_number, ', ') AS license_numbers, trip_name AS 'Trip Number/Trip Name', group_name AS group_name, start_date, end_date " & _
            "FROM (" & _
            SubQuery & _
        ") GROUP BY tag_number, DATE(start_date), DATE(end_date), trip_name, group_name"
    End Function

    ''' <summary>
    ''' Runs GetGuestReportRoomQuery as is; unlike GetGuestReport, no guide or guest condition is
    ''' added.
    ''' </summary>
    Public Function GetGuestReportRoom(Filter As String) As SQLite.SQLiteDataReader
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader = Nothing
        Dim GuestOrGuide As String

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand

        GuestOrGuide = ""

        Command.Connection = Connection
        Command.CommandText = GetGuestReportRoomQuery(Filter)

        Try
            Connection.Open()
            DataReader = Command.ExecuteReader()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    ''' <summary>
    ''' Counts the rows GetGuestReport would return, using the same audience test, Filter and
    ''' per-client grouping.
    ''' </summary>
    Public Function GetGuestReportCount(Filter As String) As Integer
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim Count As Integer
        Dim GuestOrGuide As String

        Count = 0

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        GuestOrGuide = ""

        If CatchBy = "By Guide" Then
            GuestOrGuide = " AND (client.first_name = 'Client' AND client.trip_name IS NULL AND client.group_name IS NULL) "

        Else
            GuestOrGuide = " AND (client.first_name <> 'Client' OR client.trip_name IS NOT NULL OR client.group_name IS NOT NULL) "

        End If

        Command.Connection = Connection
        ' Filter is placed before GROUP BY, so it must consist only of WHERE conditions starting
        ' with AND.
        Command.CommandText = "SELECT COUNT(*) FROM (SELECT client.client_id FROM client LEFT JOIN tablet_fish ON client.client_id = tablet_fish.client_id WHERE tablet_fish.client_id IS NOT NULL " & GuestOrGuide & Filter + " GROUP BY client.client_id)"

        Try
            Connection.Open()

            Count = CType(Command.ExecuteScalar(), Integer)
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Count
    End Function

    ''' <summary>
    ''' Counts grouped room rows by wrapping the same room query.
    ''' </summary>
    Public Function GetGuestReportRoomCount(Filter As String) As Integer
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim Count As Integer

        Count = 0

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection
        Command.CommandText = "SELECT COUNT(*) FROM (" & GetGuestReportRoomQuery(Filter) & ")"

        Try
            Connection.Open()

            Count = CType(Command.ExecuteScalar(), Integer)
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Count
    End Function

    ''' <summary>
    ''' Lists one client's weighed fish with a dressed weight of 60 percent of the recorded pounds,
    ''' rounded to two places, so 25 lbs gives 15 and 12.37 gives 7.42. Only 'Pounds' rows appear.
    ''' </summary>
    Public Function GetGuestCatch(ClientID As Integer, Filter As String) As SQLite.SQLiteDataReader
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader = Nothing

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection
        ' Filter follows the fixed conditions and can add AND terms or an ORDER BY.
        Command.CommandText = "SELECT DATE(tablet_trip.trip_date) AS 'Catch Date', tablet_trip.guide_name, species_name, ROUND(weight * 0.6, 2) AS [Dressed Weight(lbs)] FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON client.client_id = tablet_fish.client_id WHERE tablet_fish.client_id = @ClientID AND weigh_type = 'Pounds' " & Filter
        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("ClientID", ClientID)

        Try
            Connection.Open()
            DataReader = Command.ExecuteReader()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    ''' <summary>
    ''' Room version of GetGuestCatch for one room and stay, with the same 0.6 dressed-weight factor
    ''' and 'Pounds'-only rule.
    ''' </summary>
    Public Function GetGuestCatchRoom(RoomNumber As String, StartDate As Date, EndDate As Date, Filter As String) As SQLite.SQLiteDataReader
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim DataReader As SQLite.SQLiteDataReader = Nothing

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection
        ' Filter's client id references are redirected to client.client_id, and GROUP BY fish_id
        ' keeps each fish to one row despite room joins.
        Command.CommandText = "SELECT DATE(tablet_trip.trip_date) AS 'Catch Date', tablet_trip.guide_name, species_name, ROUND(weight * 0.6, 2) AS [Dressed Weight(lbs)] " & _
            DocksideReportBroker.GetRoomFrom & _
            "WHERE tablet_fish.room_number = @RoomNumber AND weigh_type = 'Pounds' " & _
            Filter.Replace("tablet_fish.client_id", "client.client_id") & _
            " AND client.start_date = @StartDate AND client.end_date = @EndDate  " & _
            "GROUP BY tablet_fish.fish_id"
        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("RoomNumber", RoomNumber)
        Command.Parameters.AddWithValue("StartDate", StartDate)
        Command.Parameters.AddWithValue("EndDate", EndDate)

        Try
            Connection.Open()
            DataReader = Command.ExecuteReader()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return DataReader
    End Function

    ''' <summary>
    ''' Lists kept fish of every weigh type with the client's name, applying the GetWhere audience
    ''' condition and then Filter.
    ''' </summary>
    Public Function GetLodgeGuestFishReport(Filter As String) As SQLite.SQLiteDataReader
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim Where As String

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand

        Where = GetWhere()

        ' "By Lodge" returns an empty condition, so AND is only added when there is something to
        ' join.
        If Where <> "" Then
            Where = " AND " & Where
        End If

        Command.Connection = Connection
        ' The LEFT JOIN leaves client columns NULL for fish without a client, which the GetWhere
        ' conditions rely on to tell guide fish from guest fish.
        Command.CommandText = "SELECT fish_id, client.first_name || ' ' || COALESCE(client.last_name, '') AS 'name', species_name, weight, weigh_type " & _
            "FROM tablet_fish LEFT JOIN client ON tablet_fish.client_id = client.client_id WHERE (weigh_type = 'Pounds' OR weigh_type = 'Inches' OR weigh_type = 'Pieces' OR weigh_type = 'Centimeters') AND kept = @True " & Where & " " & Filter
        Command.Parameters.AddWithValue("True", True)

        Connection.Open()

        Return Command.ExecuteReader()
    End Function

    ''' <summary>
    ''' Room-based fish list: a fish is linked to whichever clients had its room on the trip date,
    ''' meaning the client's tag_number equals the fish's room_number and the stay spans the trip
    ''' day.
    ''' </summary>
    Private Function GetLodgeGuestFishReportByRoomQuery(Filter As String) As String
        Dim Where As String

        Where = GetWhere()

        If Where <> "" Then
            Where = " AND " & Where
        End If

        ' Rewrites filter terms written against the report's name into the full-name expression,
        ' since this query has no name column.
        Filter = Filter.Replace("name = ", "client.first_name || ' ' || COALESCE(client.last_name, '') = ")

        ' When several occupants share the room, the joined rows are identical in the selected
        ' columns, so DISTINCT leaves one row per fish.
        Return "SELECT DISTINCT fish_id, client.tag_number AS 'Room Number', species_name, weight, weigh_type " & _
            "FROM tablet_fish " & _
            "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
            "LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) AND tablet_fish.room_number = client.tag_number " & _
            "WHERE (weigh_type = 'Pounds' OR weigh_type = 'Inches' OR weigh_type = 'Pieces' OR weigh_type = 'Centimeters') AND kept = @True " & Where & " " & Filter
    End Function

    Public Function GetLodgeGuestFishReportByRoom(Filter As String) As SQLite.SQLiteDataReader
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim Where As String

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand

        Where = GetWhere()

        If Where <> "" Then
            Where = " AND " & Where
        End If

        Command.Connection = Connection
        Command.CommandText = GetLodgeGuestFishReportByRoomQuery(Filter)
        Command.Parameters.AddWithValue("True", True)

        Connection.Open()

        Return Command.ExecuteReader()
    End Function

    ''' <summary>
    ''' Counts the room fish list by wrapping the identical query, so the count matches the reader.
    ''' </summary>
    Public Function GetLodgeGuestFishReportByRoomCount(Filter As String) As Integer
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim Count As Integer

        Count = 0

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand
        Command.Connection = Connection
        ' The wrapped query still contains @True, so the parameter must be bound here as well.
        Command.CommandText = "SELECT COUNT(*) FROM (" & _
            GetLodgeGuestFishReportByRoomQuery(Filter) & ")"
        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("True", True)

        Try
            Connection.Open()

            Count = CInt(Command.ExecuteScalar())
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Count
    End Function

    ''' <summary>
    ''' Kept-fish list labelled by the guide name stored on each fish, with the same weigh-type,
    ''' kept and audience conditions as GetLodgeGuestFishReport.
    ''' </summary>
    Public Function GetLodgeGuestFishReportByGuide(Filter As String) As SQLite.SQLiteDataReader
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim Where As String

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand

        Where = GetWhere()

        If Where <> "" Then
            Where = " AND " & Where
        End If

        Command.Connection = Connection
        ' tablet_trip is joined without selecting its columns, which lets Filter refer to trip
        ' columns.
        Command.CommandText = "SELECT fish_id, tablet_fish.guide_name AS 'Guide Name', species_name, weight, weigh_type " & _
            "FROM tablet_fish LEFT JOIN client ON tablet_fish.client_id = client.client_id LEFT JOIN tablet_trip ON tablet_trip.trip_id = tablet_fish.trip_id WHERE (weigh_type = 'Pounds' OR weigh_type = 'Inches' OR weigh_type = 'Pieces' OR weigh_type = 'Centimeters') AND kept = @True " & Where & " " & Filter
        Command.Parameters.AddWithValue("True", True)

        Connection.Open()

        Return Command.ExecuteReader()
    End Function

    ''' <summary>
    ''' Counts the rows GetLodgeGuestFishReport returns, using the same joins, conditions and
    ''' Filter.
    ''' </summary>
    Public Function GetLodgeGuestFishReportCount(Filter As String) As Integer
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim Where As String
        Dim Count As Integer

        Count = 0

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand

        Where = GetWhere()

        If Where <> "" Then
            Where = " AND " & Where
        End If

        Command.Connection = Connection
        ' The name expression differs from the report's COALESCE version, but the selected columns
        ' do not change how many rows are counted.
        Command.CommandText = "SELECT COUNT(*) FROM (" & _
            "SELECT fish_id, client.first_name || ' ' || client.last_name AS 'name', species_name, weight, weigh_type " & _
            "FROM tablet_fish LEFT JOIN client ON tablet_fish.client_id = client.client_id WHERE (weigh_type = 'Pounds' OR weigh_type = 'Inches' OR weigh_type = 'Pieces' OR weigh_type = 'Centimeters') AND kept = @True " & Where & " " & Filter & ")"
        Command.Parameters.AddWithValue("True", True)

        Try
            Connection.Open()

            Count = CInt(Command.ExecuteScalar())
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Count
    End Function


    ''' <summary>
    ''' Counts the rows GetLodgeGuestFishReportByGuide returns, mirroring its joins, conditions and
    ''' Filter.
    ''' </summary>
    Public Function GetLodgeGuestFishReportByGuideCount(Filter As String) As Integer
        Dim Connection As SQLite.SQLiteConnection
        Dim Command As SQLite.SQLiteCommand
        Dim Where As String
        Dim Count As Integer

        Count = 0

        Connection = GetConnection()
        Command = New SQLite.SQLiteCommand

        Where = GetWhere()

        If Where <> "" Then
            Where = " AND " & Where
        End If

        Command.Connection = Connection
        ' The trip join is kept so a Filter that names tablet_trip columns works the same here as
        ' in the report.
        Command.CommandText = "SELECT COUNT(*) FROM (" & _
            "SELECT fish_id, tablet_fish.guide_name AS 'Guide Name', species_name, weight, weigh_type " & _
            "FROM tablet_fish LEFT JOIN client ON tablet_fish.client_id = client.client_id LEFT JOIN tablet_trip ON tablet_trip.trip_id = tablet_fish.trip_id WHERE (weigh_type = 'Pounds' OR weigh_type = 'Inches' OR weigh_type = 'Pieces' OR weigh_type = 'Centimeters') AND kept = @True " & Where & " " & Filter & ")"
        Command.Parameters.AddWithValue("True", True)

        Try
            Connection.Open()

            Count = CInt(Command.ExecuteScalar())
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Count
    End Function

End Class
