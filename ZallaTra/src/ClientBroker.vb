' Reads and writes rows of the SQLite client table, and joins it with tablet_fish and tablet_trip
' to find the clients or rooms tied to recorded fish. Each query method follows one pattern: take
' a connection from GetConnection, bind parameters, open, read, close the reader, and close the
' connection in Finally. A caught exception is logged through LogManager and thrown again. Row
' results all pass through the shared GetClient, so each query feeding it must return the nine
' client columns by name, even synthetic ones such as 0 AS client_id. Insert, update and delete
' hand a command with no connection to ExecuteStatement, and the two XML methods return commands
' without running them.
Imports System.Data.SqlServerCe
Imports System.Data.SQLite

''' <summary>
''' Holds no fields of its own, and each method builds a fresh command and connection. Calls
''' therefore share no state between them and can be made in any order.
''' </summary>
Public Class ClientBroker
    Inherits RelationalBroker

    ''' <summary>
    ''' Maps the current reader row to a new Client by column name, not by position, so extra
    ''' columns in a query are ignored. A missing one of the nine named columns makes the indexer
    ''' fail. Text columns go through ToString, so a NULL text value becomes an empty string rather
    ''' than Nothing.
    ''' </summary>
    Public Shared Function GetClient(ByVal reader As SQLiteDataReader) As Client
        Dim record As New Client
        record.ClientID = CType(reader("client_id"), Integer)
        ' A NULL date is kept apart from a real one by setting Nothing, which for a DateTime is
        ' its default value. Callers can then test EndDate = Nothing instead of catching a cast
        ' failure on DBNull.
        If reader("end_date") Is System.DBNull.Value Then
            record.EndDate = Nothing
        Else
            record.EndDate = CType(reader("end_date"), DateTime)
        End If
        record.FirstName = reader("first_name").ToString()
        record.LastName = reader("last_name").ToString()
        If reader("start_date") Is System.DBNull.Value Then
            record.StartDate = Nothing
        Else
            record.StartDate = CType(reader("start_date"), DateTime)
        End If
        record.TagNumber = reader("tag_number").ToString()
        record.GroupName = reader("group_name").ToString()
        record.LicenseNumber = reader("license_number").ToString()
        record.TripName = reader("trip_name").ToString()
        Return record
    End Function

    ''' <summary>
    ''' Returns a new, empty Client rather than Nothing when no row has the given id, so callers get
    ''' an object with default fields instead of a null check. If several rows matched, the loop
    ''' would keep only the last one.
    ''' </summary>
    Public Function GetRecord(ByVal ClientID As Integer) As Client
        Dim record As New Client
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT * FROM client WHERE client_id = @ClientID"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("ClientID", ClientID)
        Try
            Dim reader As SQLiteDataReader
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                record = GetClient(reader)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return record
    End Function

    ''' <summary>
    ''' Builds one combined Client for every client who was in the given room on the day of the trip
    ''' that logged the given fish. The real client rows are not returned; the id is always 0 and
    ''' the names and licenses are joined into single strings.
    ''' </summary>
    Public Function GetRecordByRoomFishID(ByVal RoomNumber As String, ByVal FishID As Integer) As Client
        Dim record As New Client
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        ' Each fish row is joined to its trip, then to every client whose start to end date range
        ' covers the trip date and whose tag_number equals the fish's room_number. GROUP_CONCAT
        ' skips NULLs but keeps empty strings. So two clients "Ann Lee" with license '0' and "Bo"
        ' with no last name and license '123' give first_name "Ann Lee, Bo " and license_number ",
        ' 123", though the concatenation order is not fixed.
        cmd.CommandText = "SELECT 0 AS client_id, GROUP_CONCAT(first_name || ' ' || COALESCE(last_name, ''), ', ') AS first_name, '' AS last_name, tag_number, start_date, end_date, group_name, GROUP_CONCAT(COALESCE(NULLIF(license_number, '0'), ''), ', ') AS license_number, trip_name FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) AND client.tag_number = tablet_fish.room_number WHERE tablet_fish.room_number = @RoomNumber AND tablet_fish.fish_id = @FishID"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("RoomNumber", RoomNumber)
        cmd.Parameters.AddWithValue("FishID", FishID)
        Try
            Dim reader As SQLiteDataReader
            conn.Open()
            reader = cmd.ExecuteReader
            ' The SELECT uses aggregates without GROUP BY, so SQLite returns exactly one row even
            ' when nothing matches. In that case GetClient gives a Client with id 0, empty names
            ' and default dates, not an empty record from the New Client above.
            While reader.Read()
                record = GetClient(reader)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return record
    End Function

    ''' <summary>
    ''' Returns the start_date of a client row with the given trip_name, optionally narrowed to one
    ''' client. Both "no matching row" and "NULL start_date" come back as the default DateTime.
    ''' </summary>
    Public Function GetTripStartDate(ByVal TripName As String, ByVal ClientID As Integer) As DateTime
        Dim rec As DateTime = Nothing
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        Dim WhereClause As String = "WHERE trip_name = @TripName "
        ' NullInt acts as the "no client" marker. When ClientID equals it, both the clause and the
        ' parameter are left out, and the first row with that trip name in any client decides the
        ' result.
        If ClientID <> NullInt Then
            WhereClause = WhereClause & " AND client_id = @ClientID"
            cmd.Parameters.AddWithValue("ClientID", ClientID)
        End If
        cmd.Connection = conn
        cmd.CommandText = "SELECT start_date FROM client " & WhereClause
        cmd.Parameters.AddWithValue("TripName", TripName)

        Try
            conn.Open()
            ' ExecuteScalar reads only the first column of the first row, in no fixed order when
            ' several rows match. With no rows it returns Nothing, which passes the DBNull test
            ' and converts to the default DateTime.
            Dim tmp As Object = cmd.ExecuteScalar
            If tmp IsNot System.DBNull.Value Then
                rec = CType(tmp, DateTime)
            End If
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return rec
    End Function

    ''' <summary>
    ''' Selects the placeholder rows whose first_name is exactly 'Client' and whose group, license
    ''' and trip are all NULL. The same test forms the "By Guide" filter in GetMinStartTrip and
    ''' GetMaxEndTrip. A row with an empty string instead of NULL in any of those columns is not
    ''' included.
    ''' </summary>
    Public Function GetTrackByGuideClients() As List(Of Client)
        Dim clientList As List(Of Client) = New List(Of Client)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT * FROM client WHERE first_name = 'Client' AND group_name IS NULL AND license_number IS NULL AND trip_name IS NULL"
        Try
            Dim reader As SQLiteDataReader
            Dim record As Client = Nothing
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                record = GetClient(reader)
                clientList.Add(record)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return clientList
    End Function

    ''' <summary>
    ''' Mirrors GetTripStartDate but reads end_date. The same NullInt rule applies, the first
    ''' matching row decides, and a missing row or a NULL yields the default DateTime.
    ''' </summary>
    Public Function GetTripEndDate(ByVal TripName As String, ByVal ClientID As Integer) As DateTime
        Dim rec As DateTime = Nothing
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        Dim WhereClause As String = "WHERE trip_name = @TripName "
        If ClientID <> NullInt Then
            WhereClause = WhereClause & " AND client_id = @ClientID"
            cmd.Parameters.AddWithValue("ClientID", ClientID)
        End If
        cmd.Connection = conn
        cmd.CommandText = "SELECT end_date FROM client " & WhereClause
        cmd.Parameters.AddWithValue("TripName", TripName)

        Try
            conn.Open()
            Dim tmp As Object = cmd.ExecuteScalar
            If tmp IsNot System.DBNull.Value Then
                rec = CType(tmp, DateTime)
            End If
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return rec
    End Function

    ''' <summary>
    ''' Reads the trip_name of one client. A NULL trip_name is returned as an empty string, because
    ''' DBNull.ToString gives "".
    ''' </summary>
    Public Function GetTripName(ByVal ClientID As Integer) As String
        Dim rec As String = ""
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT trip_name FROM client WHERE client_id = @ClientID"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("ClientID", ClientID)
        Try
            conn.Open()
            rec = cmd.ExecuteScalar.ToString
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return rec
    End Function

    ''' <summary>
    ''' Lists each distinct group_name, sorted. A NULL group comes back as one "" entry, and SQLite
    ''' sorts NULL first, so that entry leads the list.
    ''' </summary>
    Public Function GetLookupRecords() As List(Of String)
        Dim reclist As New List(Of String)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT DISTINCT group_name FROM client ORDER BY group_name"
        Try
            Dim reader As SQLiteDataReader
            Dim rec As String
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                rec = reader("group_name").ToString()
                reclist.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return reclist
    End Function

    ''' <summary>
    ''' The test trip_name &lt;&gt; '' drops empty names and also NULLs, since a comparison with
    ''' NULL is not true. That makes the direct cast to String below free of DBNull.
    ''' </summary>
    Public Function GetTripLookupRecords() As List(Of String)
        Dim reclist As New List(Of String)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT DISTINCT trip_name FROM client WHERE trip_name <> '' ORDER BY trip_name"
        Try
            Dim reader As SQLiteDataReader
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                Dim rec As String = CType(reader("trip_name"), String)
                reclist.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return reclist
    End Function

    ''' <summary>
    ''' MAX over an empty table returns a single NULL row, which is turned into the default
    ''' DateTime. Because the Return sits inside the Try, the Finally still closes the connection.
    ''' </summary>
    Public Function GetMaxStartTrip() As DateTime
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT MAX(start_date) FROM client"
        Try
            conn.Open()
            Dim tmp As Object = cmd.ExecuteScalar
            If tmp Is System.DBNull.Value Then
                Return Nothing
            Else
                Return CType(tmp, DateTime)
            End If
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Finds the earliest start_date in the calendar year among either guide placeholder rows or
    ''' regular client rows, depending on the global CatchBy mode. Returns the default DateTime when
    ''' no row qualifies.
    ''' </summary>
    Public Function GetMinStartTrip(ByVal Year As Integer) As DateTime
        Dim rec As DateTime = Nothing
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand

        Dim clientWhere As String = ""
        ' In "By Guide" mode only the placeholder rows are counted, using the same test as
        ' GetTrackByGuideClients. Any other CatchBy value takes the opposite branch.
        If Globals.CatchBy = "By Guide" Then
            clientWhere = " AND (client.first_name = 'Client' AND client.trip_name IS NULL AND client.group_name IS NULL) "
        Else
            ' This keeps a row if it is not a placeholder by name, has a trip, or has a group
            ' other than STAFF. So a row named 'Client' with no trip and group 'STAFF' is dropped.
            ' A row for Ann with no group at all is kept because first_name <> 'Client' holds.
            clientWhere = " AND (client.first_name <> 'Client' OR client.trip_name IS NOT NULL OR (client.group_name IS NOT NULL AND client.group_name <> @Staff)) "
        End If

        cmd.Connection = conn
        ' The year window is half-open. For Year 2023, @Year is 2023-01-01 and @NextYear is
        ' 2024-01-01, so any start on 31 December 2023 counts and 1 January 2024 does not. Only
        ' the lower bound is wrapped in DATE(); the upper bound compares the stored value
        ' directly.
        cmd.CommandText = "SELECT MIN(start_date) FROM client WHERE DATE(start_date) >= DATE(@Year) AND start_date < @NextYear " + clientWhere
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("NextYear", New DateTime(Year + 1, 1, 1))
        cmd.Parameters.AddWithValue("Year", New DateTime(Year, 1, 1))
        cmd.Parameters.AddWithValue("Staff", "STAFF")
        Try
            conn.Open()
            Dim tmp As Object = cmd.ExecuteScalar
            If tmp IsNot System.DBNull.Value Then
                rec = CType(tmp, DateTime)
            End If
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return rec
    End Function

    ''' <summary>
    ''' Earliest start_date in the year among rows whose group_name is exactly 'STAFF'. Both bounds
    ''' compare the raw stored value, with no DATE() wrapping. A lowercase 'staff' group is not
    ''' matched.
    ''' </summary>
    Public Function GetMinStartTripStaff(ByVal Year As Integer) As DateTime
        Dim rec As DateTime = Nothing
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT MIN(start_date) FROM client WHERE start_date >= @Year AND start_date < @NextYear AND group_name = @Staff"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("NextYear", New DateTime(Year + 1, 1, 1))
        cmd.Parameters.AddWithValue("Year", New DateTime(Year, 1, 1))
        cmd.Parameters.AddWithValue("Staff", "STAFF")
        Try
            conn.Open()
            Dim tmp As Object = cmd.ExecuteScalar
            If tmp IsNot System.DBNull.Value Then
                rec = CType(tmp, DateTime)
            End If
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return rec
    End Function

    Public Function GetMinStartTrip(ByVal Year As Integer, ByVal TripName As String) As DateTime
        Dim rec As DateTime = Nothing
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT MIN(start_date) FROM client WHERE start_date >= @Year AND start_date < @NextYear AND trip_name = @TripName AND group_name <> @Staff"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("NextYear", New DateTime(Year + 1, 1, 1))
        cmd.Parameters.AddWithValue("Year", New DateTime(Year, 1, 1))
        cmd.Parameters.AddWithValue("TripName", TripName)
        cmd.Parameters.AddWithValue("Staff", "STAFF")
        Try
            conn.Open()
            Dim tmp As Object = cmd.ExecuteScalar
            If tmp IsNot System.DBNull.Value Then
                rec = CType(tmp, DateTime)
            End If
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return rec
    End Function

    ''' <summary>
    ''' Latest end_date falling inside the calendar year, limited by the same CatchBy split as
    ''' GetMinStartTrip(Year). Here the window tests end_date rather than start_date, so a stay that
    ''' begins in December and ends in January counts for the later year.
    ''' </summary>
    Public Function GetMaxEndTrip(ByVal Year As Integer) As DateTime
        Dim rec As DateTime = Nothing
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand

        Dim clientWhere As String = ""
        If Globals.CatchBy = "By Guide" Then
            clientWhere = " AND (client.first_name = 'Client' AND client.trip_name IS NULL AND client.group_name IS NULL) "
        Else
            clientWhere = " AND (client.first_name <> 'Client' OR client.trip_name IS NOT NULL OR (client.group_name IS NOT NULL AND client.group_name <> @Staff)) "
        End If

        cmd.Connection = conn
        ' Unlike GetMinStartTrip, both bounds compare end_date without DATE(). For Year 2023 that
        ' is end_date >= 2023-01-01 and end_date < 2024-01-01.
        cmd.CommandText = "SELECT MAX(end_date) FROM client WHERE end_date >= @Year AND end_date < @NextYear " + clientWhere
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("NextYear", New DateTime(Year + 1, 1, 1))
        cmd.Parameters.AddWithValue("Year", New DateTime(Year, 1, 1))
        cmd.Parameters.AddWithValue("Staff", "STAFF")
        Try
            conn.Open()
            Dim tmp As Object = cmd.ExecuteScalar
            If tmp IsNot System.DBNull.Value Then
                rec = CType(tmp, DateTime)
            End If
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return rec
    End Function

    ''' <summary>
    ''' Latest end_date in the year among rows with group_name exactly 'STAFF'. Returns the default
    ''' DateTime when there are none.
    ''' </summary>
    Public Function GetMaxEndTripStaff(ByVal Year As Integer) As DateTime
        Dim rec As DateTime = Nothing
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT MAX(end_date) FROM client WHERE end_date >= @Year AND end_date < @NextYear AND group_name = @Staff"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("NextYear", New DateTime(Year + 1, 1, 1))
        cmd.Parameters.AddWithValue("Year", New DateTime(Year, 1, 1))
        cmd.Parameters.AddWithValue("Staff", "STAFF")
        Try
            conn.Open()
            Dim tmp As Object = cmd.ExecuteScalar
            If tmp IsNot System.DBNull.Value Then
                rec = CType(tmp, DateTime)
            End If
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return rec
    End Function

    ''' <summary>
    ''' Latest end_date in the year for one trip name, leaving out STAFF rows and rows with a NULL
    ''' group.
    ''' </summary>
    Public Function GetMaxEndTrip(ByVal Year As Integer, ByVal TripName As String) As DateTime
        Dim rec As DateTime = Nothing
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT MAX(end_date) FROM client WHERE end_date >= @Year AND end_date < @NextYear AND trip_name = @TripName AND group_name <> @Staff"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("NextYear", New DateTime(Year + 1, 1, 1))
        cmd.Parameters.AddWithValue("Year", New DateTime(Year, 1, 1))
        cmd.Parameters.AddWithValue("TripName", TripName)
        cmd.Parameters.AddWithValue("Staff", "STAFF")
        Try
            conn.Open()
            Dim tmp As Object = cmd.ExecuteScalar
            If tmp IsNot System.DBNull.Value Then
                rec = CType(tmp, DateTime)
            End If
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return rec
    End Function

    ''' <summary>
    ''' Returns the highest client_id currently stored. InsertRecord takes its id from the caller,
    ''' and this value gives the current top of the range.
    ''' </summary>
    Public Function GetMaxClientID() As Integer
        Dim maxNum As Integer
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT MAX(client_id) FROM client"
        Try
            conn.Open()
            maxNum = CInt(cmd.ExecuteScalar)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return maxNum
    End Function

    ''' <summary>
    ''' Lists the clients present on a trip date for a given part of the day, non-staff first and
    ''' then tagged staff. Period narrows only the non-staff half.
    ''' </summary>
    Public Function GetTabletClients(ByVal TripDate As DateTime, ByVal Period As String) As List(Of Client)
        Dim clientList As New List(Of Client)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand

        Dim DateWhere As String = ""
        ' The four date windows differ only in whether the start and end days themselves count.
        ' For a client staying from the 5th to the 8th with a trip on the 5th, "AM" leaves them
        ' out (start must be before the day), "PM" includes them, "All Day" leaves them out, and
        ' any other Period includes them. A trip on the 8th flips "AM" and "PM".
        If (Period = "AM") Then
            DateWhere = "WHERE DATE(client.start_date) < DATE(@TripDate) AND DATE(client.end_date) >= DATE(@TripDate) "
        ElseIf (Period = "PM") Then
            DateWhere = "WHERE DATE(client.start_date) <= DATE(@TripDate) AND DATE(client.end_date) > DATE(@TripDate) "
        ElseIf (Period = "All Day") Then
            DateWhere = "WHERE DATE(client.start_date) < DATE(@TripDate) AND DATE(client.end_date) > DATE(@TripDate) "
        Else
            DateWhere = "WHERE DATE(client.start_date) <= DATE(@TripDate) AND DATE(client.end_date) >= DATE(@TripDate)"
        End If


        cmd.Connection = conn
        ' Each half sorts inside its own subquery, and the non-staff half comes first in the UNION
        ' ALL. Tags sort by CAST to INTEGER, then as text, and a non-numeric tag casts to 0, so
        ' tags "10", "2" and "B" order as B, 2, 10. A NULL group_name fails both <> 'STAFF' and =
        ' 'STAFF', so such rows appear in neither half.
        cmd.CommandText = "SELECT * FROM (SELECT client.* FROM client " & DateWhere & " AND group_name <> 'STAFF' ORDER BY CAST(tag_number AS INTEGER), CAST(tag_number AS VARCHAR), first_name, last_name ) UNION ALL SELECT * FROM(SELECT client.* FROM client WHERE DATE(client.start_date) <= DATE(@TripDate) AND DATE(client.end_date) >= DATE(@TripDate) AND group_name = 'STAFF'  AND NULLIF(tag_number, '') IS NOT NULL ORDER BY first_name, CAST(tag_number AS INTEGER), CAST(tag_number AS VARCHAR), last_name )"
        cmd.Parameters.Clear()
        ' Passing only the Date part drops any time of day before DATE() is applied in SQL. The
        ' staff half always uses the inclusive window, whatever Period is.
        cmd.Parameters.AddWithValue("TripDate", TripDate.Date)
        Try
            Dim reader As SQLiteDataReader
            Dim rec As Client = Nothing
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                rec = GetClient(reader)
                clientList.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return clientList
    End Function

    ''' <summary>
    ''' Same query as the Period overload with the inclusive window on both halves. The result
    ''' matches a call with any Period other than "AM", "PM" or "All Day".
    ''' </summary>
    Public Function GetTabletClients(ByVal TripDate As DateTime) As List(Of Client)
        Dim clientList As New List(Of Client)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        Dim DateWhere As String = "WHERE DATE(client.start_date) <= DATE(@TripDate) AND DATE(client.end_date) >= DATE(@TripDate)"
        cmd.Connection = conn
        cmd.CommandText = "SELECT * FROM (SELECT client.* FROM client " & DateWhere & " AND group_name <> 'STAFF' ORDER BY CAST(tag_number AS INTEGER), CAST(tag_number AS VARCHAR), first_name, last_name ) UNION ALL SELECT * FROM(SELECT client.* FROM client WHERE DATE(client.start_date) <= DATE(@TripDate) AND DATE(client.end_date) >= DATE(@TripDate) AND group_name = 'STAFF'  AND NULLIF(tag_number, '') IS NOT NULL ORDER BY first_name, CAST(tag_number AS INTEGER), CAST(tag_number AS VARCHAR), last_name )"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("TripDate", TripDate.Date)
        Try
            Dim reader As SQLiteDataReader
            Dim rec As Client = Nothing
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                rec = GetClient(reader)
                clientList.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return clientList
    End Function

    ''' <summary>
    ''' Returns the distinct non-empty tag numbers of clients present on the date, plus those of
    ''' STAFF rows present that day. Unlike GetTabletClients, the first half does not exclude STAFF,
    ''' and duplicates from both halves are removed by the outer DISTINCT.
    ''' </summary>
    Public Function GetTabletRooms(ByVal TripDate As DateTime, ByVal Period As String) As List(Of String)
        Dim reclist As New List(Of String)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand

        Dim DateWhere As String = ""
        ' And, unlike AndAlso, evaluates both sides, which does no harm here because both are
        ' plain comparisons. A TripDate equal to Nothing skips every dated branch.
        If (TripDate <> Nothing And Period = "AM") Then
            DateWhere = "WHERE DATE(client.start_date) < DATE(@TripDate) AND DATE(client.end_date) >= DATE(@TripDate) "
        ElseIf (TripDate <> Nothing And Period = "PM") Then
            DateWhere = "WHERE DATE(client.start_date) <= DATE(@TripDate) AND DATE(client.end_date) > DATE(@TripDate) "
        ElseIf (TripDate <> Nothing And Period = "All Day") Then
            DateWhere = "WHERE DATE(client.start_date) < DATE(@TripDate) AND DATE(client.end_date) > DATE(@TripDate) "
        ElseIf (TripDate <> Nothing) Then
            DateWhere = "WHERE DATE(client.start_date) <= DATE(@TripDate) AND DATE(client.end_date) >= DATE(@TripDate)"
        Else
            ' With no date, the first half has no WHERE and takes every client row. The staff half
            ' still binds @TripDate, which becomes the default date, so it matches only rows whose
            ' range covers that day.
            DateWhere = ""
        End If
        cmd.Connection = conn
        ' The final WHERE removes both empty and NULL tags. Only the tag_number column is read
        ' back, by position, with reader(0).
        cmd.CommandText = "SELECT DISTINCT tag_number FROM (SELECT * FROM (SELECT client.* FROM client " & DateWhere & "  ORDER BY CAST(tag_number AS INTEGER), CAST(tag_number AS VARCHAR), first_name, last_name ) UNION ALL SELECT * FROM(SELECT client.* FROM client WHERE DATE(client.start_date) <= DATE(@TripDate) AND DATE(client.end_date) >= DATE(@TripDate) AND group_name = 'STAFF' ORDER BY first_name, CAST(tag_number AS INTEGER), CAST(tag_number AS VARCHAR), last_name )) WHERE tag_number <> '' AND tag_number IS NOT NULL "
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("TripDate", TripDate.Date)
        Try
            Dim reader As SQLiteDataReader
            Dim rec As String = ""
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                rec = reader(0).ToString()
                reclist.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return reclist
    End Function

    ''' <summary>
    ''' Same as the Period overload with the inclusive date window: both the start day and the end
    ''' day count.
    ''' </summary>
    Public Function GetTabletRooms(ByVal TripDate As DateTime) As List(Of String)
        Dim reclist As New List(Of String)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        Dim DateWhere As String = "WHERE DATE(client.start_date) <= DATE(@TripDate) AND DATE(client.end_date) >= DATE(@TripDate)"
        cmd.Connection = conn
        cmd.CommandText = "SELECT DISTINCT tag_number FROM (SELECT * FROM (SELECT client.* FROM client " & DateWhere & "  ORDER BY CAST(tag_number AS INTEGER), CAST(tag_number AS VARCHAR), first_name, last_name ) UNION ALL SELECT * FROM(SELECT client.* FROM client WHERE DATE(client.start_date) <= DATE(@TripDate) AND DATE(client.end_date) >= DATE(@TripDate) AND group_name = 'STAFF' ORDER BY first_name, CAST(tag_number AS INTEGER), CAST(tag_number AS VARCHAR), last_name )) WHERE tag_number <> '' AND tag_number IS NOT NULL "
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("TripDate", TripDate.Date)
        Try
            Dim reader As SQLiteDataReader
            Dim rec As String = ""
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                rec = reader(0).ToString()
                reclist.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return reclist
    End Function

    ''' <summary>
    ''' Lists all clients, non-staff first and then STAFF rows that have a tag, without any date
    ''' filter. The Distinct flag switches every SELECT to an explicit column list headed by
    ''' NULLIF(tag_number, '').
    ''' </summary>
    Public Function GetTabletClients(ByVal Distinct As Boolean) As List(Of Client)
        Dim clientList As New List(Of Client)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        Dim SelectStr As String = ""
        If (Distinct = True) Then
            ' The leading NULLIF column is an extra, unnamed column. GetClient reads by name, so
            ' it is not mapped. The nine named columns still come through for the mapping.
            SelectStr = "SELECT DISTINCT NULLIF(tag_number, ''), client_id, first_name, last_name, tag_number, start_date, end_date, group_name, license_number, trip_name "
        Else
            SelectStr = "SELECT * "
        End If
        ' SelectStr is placed four times, on both the outer and the inner SELECT of each half, so
        ' the column lists of the two UNION ALL branches match. The inner ORDER BY clauses give
        ' the same tag-then-name ordering as the dated GetTabletClients.
        cmd.CommandText = SelectStr & " FROM (" & SelectStr & "FROM client WHERE group_name <> 'STAFF' ORDER BY CAST(tag_number AS INTEGER), CAST(tag_number AS VARCHAR), first_name, last_name ) UNION ALL " & SelectStr & " FROM(" & SelectStr & "FROM client WHERE group_name = 'STAFF' AND NULLIF(tag_number, '') IS NOT NULL ORDER BY first_name, CAST(tag_number AS INTEGER), CAST(tag_number AS VARCHAR), last_name )"
        Try
            Dim reader As SQLiteDataReader
            Dim rec As Client = Nothing
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                rec = GetClient(reader)
                clientList.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return clientList
    End Function

    ''' <summary>
    ''' Finds the clients on a trip who have at least one fish, either linked directly by client_id
    ''' or by being in the fish's room on the trip date. Results are sorted by first name, last name
    ''' and tag.
    ''' </summary>
    Public Function GetRecordsByTripWithFish(ByVal TripName As String) As List(Of Client)
        Dim clientList As New List(Of Client)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        ' The LEFT JOIN followed by fish_id IS NOT NULL keeps only clients with at least one
        ' matching fish. The GROUP BY reduces a client with several fish to one row.
        Dim ClientsByIDQuery As String = "SELECT client.* FROM client LEFT JOIN tablet_fish ON client.client_id = tablet_fish.client_id WHERE trip_name = @TripName AND tablet_fish.fish_id IS NOT NULL GROUP BY client.client_id"
        ' This second route matches fish to clients through the trip date and room_number =
        ' tag_number, the same rule GetRecordByRoomFishID uses. Requiring client_id IS NOT NULL
        ' drops fish whose room had no client in range.
        Dim ClientsByRoomQuery As String = "SELECT client.* FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) AND tablet_fish.room_number = client.tag_number WHERE trip_name = @TripName AND client.client_id IS NOT NULL GROUP BY client.client_id "
        Dim ClientsUnionQuery As String = ClientsByIDQuery & " UNION " & ClientsByRoomQuery
        ' UNION already removes rows found by both routes, so a client linked both ways appears
        ' once. The outer DISTINCT and ORDER BY then act on the combined set.
        cmd.CommandText = "SELECT DISTINCT * FROM (" & ClientsUnionQuery & ") ORDER BY first_name, last_name, tag_number"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("TripName", TripName)
        Try
            Dim reader As SQLiteDataReader
            Dim rec As Client = Nothing
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                rec = GetClient(reader)
                clientList.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return clientList
    End Function

    ''' <summary>
    ''' Returns each client with at least one fish linked by client_id, one row per client, ordered
    ''' by name and tag. Only the direct client_id link is used, not room matching.
    ''' </summary>
    Public Function GetRecordsWithFish() As List(Of Client)
        Dim clientList As New List(Of Client)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        ' SELECT * also brings back the tablet_fish columns. GetClient picks only the client
        ' column names it knows. GROUP BY client.client_id collapses the several fish of one
        ' client into one row.
        cmd.CommandText = "SELECT * FROM client LEFT JOIN tablet_fish ON client.client_id = tablet_fish.client_id WHERE tablet_fish.fish_id IS NOT NULL GROUP BY client.client_id ORDER BY first_name, last_name, tag_number"
        Try
            Dim reader As SQLiteDataReader
            Dim rec As Client = Nothing
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                rec = GetClient(reader)
                clientList.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return clientList
    End Function

    ''' <summary>
    ''' Returns one synthetic Client per stay and room: rows sharing start_date and tag_number are
    ''' merged, names joined by commas, with id 0 and empty license. Rows named 'Client' are left
    ''' out.
    ''' </summary>
    Public Function GetRoomsWithFish() As List(Of Client)
        Dim clientList As New List(Of Client)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        ' The FROM and JOIN text comes from DocksideReportBroker.GetRoomFrom and is placed right
        ' before "WHERE" with no space added. That string must therefore end in whitespace.
        Dim SubQuery As String = "SELECT DISTINCT client.* " & DocksideReportBroker.GetRoomFrom & "WHERE client.first_name <> 'Client'"
        ' Two guests in room 12 from the same start date, Ann Lee and Bo Ray, become one row with
        ' first_name "Ann Lee,Bo Ray". A guest with a NULL last_name gives a NULL pair, because
        ' there is no COALESCE here, and GROUP_CONCAT skips it.
        cmd.CommandText = "SELECT DISTINCT 0 AS client_id, GROUP_CONCAT(first_name || ' ' || last_name, ',') AS first_name, '' AS last_name, tag_number, start_date, end_date, group_name, '' AS license_number, trip_name FROM (" & SubQuery & ") tmp GROUP BY tmp.start_date, tmp.tag_number"
        Try
            Dim reader As SQLiteDataReader
            Dim rec As Client = Nothing
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                rec = GetClient(reader)
                clientList.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return clientList
    End Function

    ''' <summary>
    ''' Same merge as GetRoomsWithFish() for a single trip. Rows from other trips are dropped before
    ''' grouping, so they never join the name list.
    ''' </summary>
    Public Function GetRoomsWithFish(ByVal TripName As String) As List(Of Client)
        Dim clientList As New List(Of Client)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        Dim SubQuery As String = "SELECT DISTINCT client.* " & DocksideReportBroker.GetRoomFrom & "WHERE client.first_name <> 'Client'"
        cmd.CommandText = "SELECT DISTINCT 0 AS client_id, GROUP_CONCAT(first_name || ' ' || last_name, ',') AS first_name, '' AS last_name, tag_number, start_date, end_date, group_name, '' AS license_number, trip_name FROM (" & SubQuery & ") tmp WHERE trip_name = @TripName GROUP BY tmp.start_date, tmp.tag_number "
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("TripName", TripName)
        Try
            Dim reader As SQLiteDataReader
            Dim rec As Client = Nothing
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                rec = GetClient(reader)
                clientList.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return clientList
    End Function

    ''' <summary>
    ''' Counts client rows matching the stay dates, trip, full name and, when given, tag. A result
    ''' above 0 means the client already exists. The dates are strings compared against the date
    ''' part only, so they must be in yyyy-MM-dd form, such as "2023-06-05".
    ''' </summary>
    Public Function ClientExists(ByVal StartDate As String, ByVal EndDate As String, ByVal TripName As String, ByVal FirstName As String, ByVal LastName As String, ByVal TagNumber As String) As Integer
        Dim existingnum As Integer = 0
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn

        Dim tagCheck As String = ""
        cmd.Parameters.Clear()
        ' An empty TagNumber leaves out both the clause and its parameter, so any tag matches. The
        ' Clear above must run first, or it would remove the TagNumber parameter added here.
        If Not TagNumber = "" Then
            tagCheck = "   AND tag_number = @TagNumber"
            cmd.Parameters.Add(New SQLiteParameter("TagNumber", TagNumber))
        End If

        cmd.CommandText = _
         "SELECT COUNT(client_id) FROM client " & _
         " WHERE STRFTIME('%Y-%m-%d', start_date) = @StartDate " & _
         "   AND STRFTIME('%Y-%m-%d', end_date) = @EndDate " & _
         "   AND trip_name = @TripName " & _
         "   AND first_name = @FirstName " & _
         "   AND last_name = @LastName " & _
         tagCheck

        cmd.Parameters.Add(New SQLiteParameter("StartDate", StartDate))
        cmd.Parameters.Add(New SQLiteParameter("EndDate", EndDate))
        cmd.Parameters.Add(New SQLiteParameter("TripName", TripName))
        cmd.Parameters.Add(New SQLiteParameter("FirstName", FirstName))
        cmd.Parameters.Add(New SQLiteParameter("LastName", LastName))

        Try
            conn.Open()
            existingnum = CInt(cmd.ExecuteScalar)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return existingnum
    End Function

    ''' <summary>
    ''' Variant without the trip name and with a required tag. Here start_date and end_date are
    ''' compared whole, with no STRFTIME, so the strings must equal the stored values exactly,
    ''' including any time part.
    ''' </summary>
    Public Function ClientExists(ByVal StartDate As String, ByVal EndDate As String, ByVal FirstName As String, ByVal LastName As String, ByVal TagNumber As String) As Integer
        Dim existingnum As Integer = 0
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = _
         "SELECT COUNT(client_id) FROM client " & _
         " WHERE start_date = @StartDate " & _
         "   AND end_date = @EndDate " & _
         "   AND first_name = @FirstName " & _
         "   AND last_name = @LastName " & _
         "   AND tag_number = @TagNumber"

        cmd.Parameters.Clear()
        cmd.Parameters.Add(New SQLiteParameter("StartDate", StartDate))
        cmd.Parameters.Add(New SQLiteParameter("EndDate", EndDate))
        cmd.Parameters.Add(New SQLiteParameter("FirstName", FirstName))
        cmd.Parameters.Add(New SQLiteParameter("LastName", LastName))
        cmd.Parameters.Add(New SQLiteParameter("TagNumber", TagNumber))
        Try
            conn.Open()
            existingnum = CInt(cmd.ExecuteScalar)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return existingnum
    End Function

    ''' <summary>
    ''' Counts STAFF rows with exactly this first and last name. Any value above 0 means the person
    ''' is already listed as staff.
    ''' </summary>
    Public Function StaffExists(ByVal FirstName As String, ByVal LastName As String) As Integer
        Dim existingnum As Integer = 0
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT COUNT(*) FROM client WHERE first_name = @FirstName AND last_name = @LastName AND group_name = 'STAFF'"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("FirstName", FirstName)
        cmd.Parameters.AddWithValue("LastName", LastName)
        Try
            conn.Open()
            existingnum = CInt(cmd.ExecuteScalar)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return existingnum
    End Function

    ''' <summary>
    ''' Counts rows using the given tag on exactly these stay dates and trip. A result above 0 means
    ''' the tag is already taken. Dates are compared as stored, as in the five-argument
    ''' ClientExists.
    ''' </summary>
    Public Function TagNumberExists(ByVal StartDate As String, ByVal EndDate As String, ByVal TripName As String, ByVal TagNumber As String) As Integer
        Dim existingnum As Integer
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = _
         "SELECT COUNT(client_id) FROM client " & _
         " WHERE start_date = @StartDate " & _
         "   AND end_date = @EndDate " & _
         "   AND trip_name = @TripName " & _
         "   AND tag_number = @TagNumber"
        cmd.Parameters.Clear()
        cmd.Parameters.Add(New SQLiteParameter("StartDate", StartDate))
        cmd.Parameters.Add(New SQLiteParameter("EndDate", EndDate))
        cmd.Parameters.Add(New SQLiteParameter("TripName", TripName))
        cmd.Parameters.Add(New SQLiteParameter("TagNumber", TagNumber))
        Try
            conn.Open()
            existingnum = CInt(cmd.ExecuteScalar)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return existingnum
    End Function

    ''' <summary>
    ''' Same tag check without the trip name, so a tag used by any trip with the same dates counts.
    ''' </summary>
    Public Function TagNumberExists(ByVal StartDate As String, ByVal EndDate As String, ByVal TagNumber As String) As Integer
        Dim existingnum As Integer
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = _
         "SELECT COUNT(client_id) FROM client " & _
         " WHERE start_date = @StartDate " & _
         "   AND end_date = @EndDate " & _
         "   AND tag_number = @TagNumber"
        cmd.Parameters.Clear()
        cmd.Parameters.Add(New SQLiteParameter("StartDate", StartDate))
        cmd.Parameters.Add(New SQLiteParameter("EndDate", EndDate))
        cmd.Parameters.Add(New SQLiteParameter("TagNumber", TagNumber))
        Try
            conn.Open()
            existingnum = CInt(cmd.ExecuteScalar)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return existingnum
    End Function

    ''' <summary>
    ''' Returns the non-staff rows, newest start first, then by first name. The OR branch is needed
    ''' because a NULL group_name makes group_name &lt;&gt; 'STAFF' not true. Without it, clients
    ''' with no group would vanish, so Ann with no group is kept while a NULL-group row named
    ''' 'Client' is not.
    ''' </summary>
    Public Function GetRecords() As List(Of Client)
        Dim clientList As New List(Of Client)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT * FROM client WHERE group_name <> UPPER('STAFF') OR (group_name IS NULL AND first_name <> 'Client') ORDER BY start_date desc, first_name"
        Try
            Dim reader As SQLiteDataReader
            Dim rec As Client
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                rec = GetClient(reader)
                clientList.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return clientList
    End Function

    ''' <summary>
    ''' Returns rows whose group is exactly 'STAFF', newest start first. SQLite's = is
    ''' case-sensitive here by default, so 'staff' is not matched, unlike GetAvailableDockHands.
    ''' </summary>
    Public Function GetStaffRecords() As List(Of Client)
        Dim clientList As New List(Of Client)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT * FROM client WHERE group_name = UPPER('STAFF') ORDER BY start_date desc, first_name"
        Try
            Dim reader As SQLiteDataReader
            Dim rec As Client
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                rec = GetClient(reader)
                clientList.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return clientList
    End Function

    ''' <summary>
    ''' Counts every row in client, staff and placeholder rows included.
    ''' </summary>
    Public Function GetRecordCount() As Integer
        Dim count As Integer
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT COUNT(*) FROM client"
        Try
            conn.Open()
            count = CInt(cmd.ExecuteScalar)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return count
    End Function

    ''' <summary>
    ''' Returns every client whose stay covers the given day, with both the start and the end day
    ''' counted. Staff and placeholder rows are not excluded.
    ''' </summary>
    Public Function GetRecordsByDate(ByVal TripDate As DateTime) As List(Of Client)
        Dim clientList As New List(Of Client)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT * FROM client WHERE DATE(start_date) <= DATE(@TripDate) AND DATE(end_date) >= DATE(@TripDate)"
        cmd.Parameters.Clear()
        ' Rebuilding the DateTime from year, month and day drops the time of day, the same effect
        ' as TripDate.Date elsewhere.
        cmd.Parameters.AddWithValue("TripDate", New DateTime(TripDate.Year, TripDate.Month, TripDate.Day))
        Try
            Dim reader As SQLiteDataReader
            Dim rec As Client = Nothing
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                rec = GetClient(reader)
                clientList.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return clientList
    End Function

    ''' <summary>
    ''' Returns the clients in a given room on a given tablet trip, using the shared room join from
    ''' DocksideReportBroker.GetRoomFrom. DISTINCT removes copies that the join would produce when
    ''' several fish or rows line up with the same client.
    ''' </summary>
    Public Function GetRecordsByTripIDRoom(ByVal TripID As Integer, ByVal RoomNumber As String) As List(Of Client)
        Dim clientList As New List(Of Client)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        ' As in GetRoomsWithFish, the text from GetRoomFrom() is followed directly by "WHERE", so
        ' it must end in whitespace. tag_number is matched against the room number string.
        cmd.CommandText = "SELECT DISTINCT client.* " & DocksideReportBroker.GetRoomFrom() & "WHERE tablet_trip.trip_id = @TripID " & _
            " AND tag_number = @RoomNumber "
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("TripID", TripID)
        cmd.Parameters.AddWithValue("RoomNumber", RoomNumber)
        Try
            Dim reader As SQLiteDataReader
            Dim rec As Client = Nothing
            conn.Open()
            reader = cmd.ExecuteReader
            While reader.Read()
                rec = GetClient(reader)
                clientList.Add(rec)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return clientList
    End Function

    ''' <summary>
    ''' Lists every distinct tag_number in the table, with no date or group filter. A NULL or empty
    ''' tag comes back as an "" entry.
    ''' </summary>
    Public Function GetAvailableTagNumbers() As List(Of String)
        Dim TagNumbers As New List(Of String)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT DISTINCT tag_number FROM client "

        Try
            conn.Open()
            Dim reader As SQLiteDataReader = cmd.ExecuteReader()
            Dim rec As String = ""
            While reader.Read()
                rec = reader("tag_number").ToString()
                TagNumbers.Add(rec)
            End While
            reader.Close()
        Catch ex As Exception
            ' This method catches any Exception, not only SQLiteException, so cast or reader
            ' failures are also logged before being thrown again.
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return TagNumbers
    End Function

    Public Function GetExportRecordsForXML(ByVal Filter As String) As SQLiteCommand
        Dim cmd As New SQLiteCommand
        cmd.CommandText = "SELECT * FROM client " & Filter & "ORDER BY start_date desc, first_name"
        Return cmd
    End Function

    ''' <summary>
    ''' Returns an unexecuted, connectionless command reading all client rows in client_id order.
    ''' The caller supplies the connection.
    ''' </summary>
    Public Function GetImportRecordsForXML() As SQLiteCommand
        Dim cmd As New SQLiteCommand
        cmd.CommandText = "SELECT * FROM client ORDER BY client_id"
        Return cmd
    End Function

    ''' <summary>
    ''' Adds one client row with a caller-chosen client_id, since no id is generated here. A clash
    ''' with an existing id surfaces as an SQLiteException, which is logged and thrown again.
    ''' </summary>
    Public Function InsertRecord(ByVal ClientID As Integer, ByVal FirstName As String, ByVal LastName As String, ByVal TagNumber As String, ByVal StartDate As DateTime, ByVal EndDate As DateTime, ByVal GroupName As String, ByVal LicenseNumber As String, ByVal TripName As String) As Boolean
        Dim cmd As New SQLiteCommand
        cmd.CommandText = "INSERT INTO client" & _
            "(client_id, first_name, last_name, tag_number, start_date, end_date, group_name, license_number, trip_name) " & _
            "VALUES(@ClientID, @FirstName, @LastName, @TagNumber, @StartDate, @EndDate, @GroupName, @LicenseNumber, @TripName)"
        cmd.Parameters.Clear()
        cmd.Parameters.Add(New SQLiteParameter("ClientID", ClientID))
        cmd.Parameters.Add(New SQLiteParameter("FirstName", FirstName))
        cmd.Parameters.Add(New SQLiteParameter("LastName", LastName))
        cmd.Parameters.Add(New SQLiteParameter("TagNumber", TagNumber))
        cmd.Parameters.Add(New SQLiteParameter("StartDate", StartDate))
        cmd.Parameters.Add(New SQLiteParameter("EndDate", EndDate))
        cmd.Parameters.Add(New SQLiteParameter("GroupName", GroupName))
        cmd.Parameters.Add(New SQLiteParameter("LicenseNumber", LicenseNumber))
        cmd.Parameters.Add(New SQLiteParameter("TripName", TripName))
        Dim status As Boolean = False
        Try
            ' The command carries no connection; ExecuteStatement receives it as is, and its
            ' Boolean result is returned unchanged.
            status = ExecuteStatement(cmd)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        End Try
        Return status
    End Function

    ''' <summary>
    ''' Overwrites every non-key column of the row whose id is ClientIDOld. The id itself is never
    ''' changed, so the same value still identifies the row after the update.
    ''' </summary>
    Public Function UpdateRecord(ByVal FirstName As String, ByVal LastName As String, ByVal TagNumber As String, ByVal StartDate As DateTime, ByVal EndDate As DateTime, ByVal ClientIDOld As Integer, ByVal GroupName As String, ByVal LicenseNumber As String, ByVal TripName As String) As Boolean
        Dim cmd As New SQLiteCommand
        cmd.CommandText = "UPDATE client SET" & _
            " first_name = @FirstName, last_name = @LastName, tag_number = @TagNumber, start_date = @StartDate, end_date = @EndDate, group_name = @GroupName, license_number = @LicenseNumber, trip_name = @TripName" & _
            " WHERE client_id = @ClientIDOld"
        cmd.Parameters.Clear()
        cmd.Parameters.Add(New SQLiteParameter("FirstName", FirstName))
        cmd.Parameters.Add(New SQLiteParameter("LastName", LastName))
        cmd.Parameters.Add(New SQLiteParameter("TagNumber", TagNumber))
        cmd.Parameters.Add(New SQLiteParameter("StartDate", StartDate))
        cmd.Parameters.Add(New SQLiteParameter("EndDate", EndDate))
        cmd.Parameters.Add(New SQLiteParameter("ClientIDOld", ClientIDOld))
        cmd.Parameters.Add(New SQLiteParameter("GroupName", GroupName))
        cmd.Parameters.Add(New SQLiteParameter("LicenseNumber", LicenseNumber))
        cmd.Parameters.Add(New SQLiteParameter("TripName", TripName))
        Dim status As Boolean = False
        Try
            status = ExecuteStatement(cmd)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        End Try
        Return status
    End Function

    ''' <summary>
    ''' Removes the row with this client_id through ExecuteStatement and returns its Boolean result.
    ''' No fish rows linked by client_id are touched here.
    ''' </summary>
    Public Function DeleteRecord(ByVal ClientID As Integer) As Boolean
        Dim cmd As New SQLiteCommand
        cmd.CommandText = "DELETE FROM client" & " WHERE client_id = @ClientID"
        cmd.Parameters.Clear()
        cmd.Parameters.Add(New SQLiteParameter("ClientID", ClientID))
        Dim status As Boolean = False
        Try
            status = ExecuteStatement(cmd)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        End Try
        Return status
    End Function

    ''' <summary>
    ''' Lists distinct trip names, sorted first as integers and then as text, so "10", "2" and
    ''' "Alpha" come back as Alpha, 2, 10. A Year of 0 or below means all years.
    ''' </summary>
    Public Function GetTripNames(ByVal Year As Integer) As List(Of String)
        Dim list As New List(Of String)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        If (Year > 0) Then
            ' In the year branch a row passes if it is not STAFF or if it has a non-empty trip
            ' name, so STAFF rows with a trip are included. A NULL trip_name that passes comes
            ' back as "".
            cmd.CommandText = "SELECT DISTINCT(trip_name) AS trip_name FROM client WHERE start_date >= @Year and start_date < @NextYear AND (group_name <> 'STAFF' OR NULLIF(trip_name, '') IS NOT NULL) ORDER BY CAST(trip_name AS INTEGER), CAST(trip_name AS TEXT)"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("Year", New DateTime(Year, 1, 1))
            cmd.Parameters.AddWithValue("NextYear", New DateTime(Year + 1, 1, 1))
        Else
            ' Without a year both conditions must hold, so STAFF rows and rows with no trip name
            ' are always left out.
            cmd.CommandText = "SELECT DISTINCT(trip_name) AS trip_name FROM client WHERE group_name <> 'STAFF' AND NULLIF(trip_name, '') IS NOT NULL ORDER BY CAST(trip_name AS INTEGER), CAST(trip_name AS TEXT)"
        End If
        Try
            conn.Open()
            Dim reader As SQLiteDataReader = cmd.ExecuteReader()
            While reader.Read
                list.Add(reader("trip_name").ToString())
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return list
    End Function

    ''' <summary>
    ''' Returns STAFF rows that have a tag number. UPPER makes the group test case-insensitive, and
    ''' tag_number &lt;&gt; '' also drops NULL tags. Any exception is logged and thrown again.
    ''' </summary>
    Public Function GetAvailableDockHands() As List(Of Client)
        Dim DockHands As New List(Of Client)
        Dim conn As SQLiteConnection = GetConnection()
        Dim cmd As New SQLiteCommand
        cmd.Connection = conn
        cmd.CommandText = "SELECT * FROM client WHERE tag_number <> '' AND UPPER(group_name) = 'STAFF' "

        Try
            conn.Open()
            Dim reader As SQLiteDataReader = cmd.ExecuteReader()
            Dim rec As Client = Nothing
            While reader.Read()
                rec = GetClient(reader)
                DockHands.Add(rec)
            End While
            reader.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Throw (ex)
        Finally
            conn.Close()
        End Try
        Return DockHands
    End Function
End Class
