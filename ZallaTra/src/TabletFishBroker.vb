' Reads and writes the tablet_fish table in a local SQLite database and turns its rows into
' TabletFish objects. A row holds either one weighed or measured fish, or a Pieces row whose
' weight column holds a count. Each query method gets a connection from GetConnection, runs a
' parameterized SELECT, maps every row through GetTabletFish or GetTabletCatch, and closes the
' connection in Finally; errors are logged through LogManager and usually rethrown. The export
' builders only return or fill a command and leave running it to the caller. The write paths run
' deletes, inserts, updates and the TabletTripBroker totals on one command from StartTransaction,
' so the steps of one call commit or roll back together.
Imports System.Data.SQLite
''' <summary>
''' NullInt and NullDec mark a missing integer or decimal. Readers turn a NULL column into them, and
''' writers turn them back into DBNull.Value, so the marker value is not stored as a number. Any new
''' column with optional values should follow the same two-way mapping.
''' </summary>
Public Class TabletFishBroker

    Inherits RelationalBroker

#Region "DynamicSQL"

    'Module level members
    Private TabletFishTran As SQLiteTransaction = Nothing
    ''' <summary>
    ''' This field and TabletFishTran are used only by UpdateRecords. Each call overwrites both, so
    ''' two overlapping UpdateRecords calls on one broker instance would share a single command and
    ''' transaction.
    ''' </summary>
    Private TabletFishCommand As SQLiteCommand = Nothing

#End Region

#Region "Helper Methods"

    ''' <summary>
    ''' Maps the reader's current row to a new TabletFish by column name, so a query may return
    ''' columns in any order as long as every name read here exists. date_entered, fish_id, trip_id
    ''' and kept are converted without a NULL test, and a NULL in any of them throws
    ''' InvalidCastException. client_id, weight, side_a, side_b and dock_hand map NULL to NullInt or
    ''' NullDec. Text columns go through ToString, and DBNull.Value.ToString gives an empty string,
    ''' so a NULL species or room arrives as "".
    ''' </summary>
    Private Function GetTabletFish(ByVal reader As SQLiteDataReader) As TabletFish
        Dim AnItem As New TabletFish
        'Fill the AnItem object with values from the datareader    
        AnItem.DateEntered = CDate(reader("date_entered"))
        AnItem.FishID = CInt(reader("fish_id"))
        ' Missing clients are stored as NULL by the insert and update helpers. Reading them back
        ' as NullInt lets callers pass the value straight back into those helpers, which turn it
        ' into NULL again.
        If reader("client_id") Is DBNull.Value Then
            AnItem.ClientID = NullInt
        Else
            AnItem.ClientID = CInt(reader("client_id"))
        End If
        AnItem.TripID = CInt(reader("trip_id"))
        AnItem.SpeciesName = reader("species_name").ToString
        ' weight is a decimal because it holds pounds, inches or centimetres for measured fish.
        ' For Pieces rows the same column holds a whole count.
        If reader("weight") Is DBNull.Value Then
            AnItem.Weight = NullDec
        Else
            AnItem.Weight = CDec(reader("weight"))
        End If
        AnItem.Kept = CBool(reader("kept"))
        AnItem.Marked = reader("marked").ToString
        AnItem.LocationName = reader("location_name").ToString
        If reader("side_a") Is DBNull.Value Then
            AnItem.SideA = NullInt
        Else
            AnItem.SideA = CInt(reader("side_a"))
        End If
        If reader("side_b") Is DBNull.Value Then
            AnItem.SideB = NullInt
        Else
            AnItem.SideB = CInt(reader("side_b"))
        End If
        AnItem.WeighType = reader("weigh_type").ToString
        AnItem.GuideName = reader("guide_name").ToString
        AnItem.RoomNumber = reader("room_number").ToString
        If reader("dock_hand") Is DBNull.Value Then
            AnItem.DockHand = NullInt
        Else
            AnItem.DockHand = CInt(reader("dock_hand"))
        End If
        ' The six catch-count columns each pass a GetOrdinal test and a DBNull test before
        ' conversion. OrElse stops at the first true test, so the cell is converted only when both
        ' tests fail, and a NULL count becomes NullInt rather than 0.
        If (reader.GetOrdinal("kept_marked") = -1) OrElse (reader("kept_marked") Is DBNull.Value) Then
            AnItem.KeptMarked = NullInt
        Else
            AnItem.KeptMarked = CInt(reader("kept_marked"))
        End If
        If (reader.GetOrdinal("kept_unmarked") = -1) OrElse (reader("kept_unmarked") Is DBNull.Value) Then
            AnItem.KeptUnmarked = NullInt
        Else
            AnItem.KeptUnmarked = CInt(reader("kept_unmarked"))
        End If
        If (reader.GetOrdinal("kept_unknown") = -1) OrElse (reader("kept_unknown") Is DBNull.Value) Then
            AnItem.KeptUnknown = NullInt
        Else
            AnItem.KeptUnknown = CInt(reader("kept_unknown"))
        End If
        If (reader.GetOrdinal("rel_marked") = -1) OrElse (reader("rel_marked") Is DBNull.Value) Then
            AnItem.RelMarked = NullInt
        Else
            AnItem.RelMarked = CInt(reader("rel_marked"))
        End If
        If (reader.GetOrdinal("rel_unmarked") = -1) OrElse (reader("rel_unmarked") Is DBNull.Value) Then
            AnItem.RelUnmarked = NullInt
        Else
            AnItem.RelUnmarked = CInt(reader("rel_unmarked"))
        End If
        If (reader.GetOrdinal("rel_unknown") = -1) OrElse (reader("rel_unknown") Is DBNull.Value) Then
            AnItem.RelUnknown = NullInt
        Else
            AnItem.RelUnknown = CInt(reader("rel_unknown"))
        End If

        Return AnItem
    End Function

    ''' <summary>
    ''' Maps rows from the aggregate catch queries, GetNumKeptByTripSpecies and GetCatchAllRecords,
    ''' into a TabletFish that carries only trip, client, room, species, the kept and released
    ''' counts, and halibut_kept. Fields not set here keep the TabletFish defaults. Unlike
    ''' GetTabletFish, this reader sets a NULL room to an empty string explicitly. It reads
    ''' species_name through CStr, so a NULL species throws.
    ''' </summary>
    Private Function GetTabletCatch(ByVal reader As SQLiteDataReader) As TabletFish
        Dim AnItem As New TabletFish

        With AnItem
            .TripID = CInt(reader("trip_id"))
            ' The guard is the mirror of the one in GetTabletFish: AndAlso reads the cell only
            ' after the GetOrdinal test passes, and any other outcome falls to the NullInt branch.
            If (reader.GetOrdinal("client_id") <> -1) AndAlso (reader("client_id") IsNot DBNull.Value) Then
                .ClientID = CInt(reader("client_id"))
            Else
                .ClientID = NullInt
            End If
            ' A NULL or absent room becomes "" rather than a marker, matching the empty-string
            ' convention that the room filters in this class test with RoomNumber <> "".
            If (reader.GetOrdinal("room_number") <> -1) AndAlso (reader("room_number") IsNot DBNull.Value) Then
                .RoomNumber = reader("room_number").ToString
            Else
                .RoomNumber = ""
            End If
            .SpeciesName = CStr(reader("species_name"))
            If (reader.GetOrdinal("kept_marked") <> -1) AndAlso (reader("kept_marked") IsNot DBNull.Value) Then
                .KeptMarked = CInt(reader("kept_marked"))
            Else
                .KeptMarked = NullInt
            End If
            If (reader.GetOrdinal("kept_unmarked") <> -1) AndAlso (reader("kept_unmarked") IsNot DBNull.Value) Then
                .KeptUnmarked = CInt(reader("kept_unmarked"))
            Else
                .KeptUnmarked = NullInt
            End If
            If (reader.GetOrdinal("kept_unknown") <> -1) AndAlso (reader("kept_unknown") IsNot DBNull.Value) Then
                .KeptUnknown = CInt(reader("kept_unknown"))
            Else
                .KeptUnknown = NullInt
            End If
            If (reader.GetOrdinal("rel_marked") <> -1) AndAlso (reader("rel_marked") IsNot DBNull.Value) Then
                .RelMarked = CInt(reader("rel_marked"))
            Else
                .RelMarked = NullInt
            End If
            If (reader.GetOrdinal("rel_unmarked") <> -1) AndAlso (reader("rel_unmarked") IsNot DBNull.Value) Then
                .RelUnmarked = CInt(reader("rel_unmarked"))
            Else
                .RelUnmarked = NullInt
            End If
            If (reader.GetOrdinal("rel_unknown") <> -1) AndAlso (reader("rel_unknown") IsNot DBNull.Value) Then
                .RelUnknown = CInt(reader("rel_unknown"))
            Else
                .RelUnknown = NullInt
            End If
            ' halibut_kept is read as a decimal with NullDec for NULL. In GetCatchAllRecords it
            ' holds the weight column of one joined Halibut row, aliased pieces there, not a sum
            ' over rows.
            If (reader.GetOrdinal("halibut_kept") <> -1) AndAlso (reader("halibut_kept") IsNot DBNull.Value) Then
                .HalibutKept = CDec(reader("halibut_kept"))
            Else
                .HalibutKept = NullDec
            End If
        End With

        Return AnItem
    End Function
    
#End Region

#Region "GetRecord"
    ''' <summary>
    ''' Returns the row with the given fish_id. When nothing matches, it returns the new empty
    ''' TabletFish created at the top, so a miss is not signalled by Nothing. If several rows
    ''' matched, the loop would keep the last one read.
    ''' </summary>
    Public Function GetRecord(ByVal FishID As Integer) As TabletFish
        Dim aTabletFish As New TabletFish
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT * FROM tablet_fish WHERE fish_id = @FishID"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("FishID", FishID)

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            While reader.Read
                aTabletFish = GetTabletFish(reader)
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            ' Throw uoe rethrows the same exception object, but .NET resets its stack trace to
            ' this line. Exceptions other than SQLiteException are not logged here; Finally still
            ' closes the connection in both cases.
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return aTabletFish
    End Function

    ''' <summary>
    ''' Looks up the Pieces row for one trip, species, room, marking, client and guide. A UNION adds
    ''' a synthesized Halibut row whose weight is a COUNT of matching Halibut rows of any weigh
    ''' type. Returns Nothing when neither part of the query yields a row; when both do, the loop
    ''' keeps whichever row the reader returns last.
    ''' </summary>
    Public Function GetPiecesRecord(ByVal ClientID As Integer, ByVal TripID As Integer, ByVal SpeciesName As String, ByVal GuideName As String, ByVal RoomNumber As String, ByVal Marked As String) As TabletFish
        Dim aTabletFish As TabletFish = Nothing
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        Dim whereClause As String = "WHERE trip_id = @TripID AND weigh_type = @Pieces AND species_name = @SpeciesName AND room_number = @RoomNumber AND marked = @Marked "
        ' Comparing a column with NULL using = is never true in SQL, so a missing client or guide
        ' is tested with IS NULL instead of binding DBNull.Value into an equality. The same test
        ' then runs in both halves of the UNION.
        If ClientID = NullInt Then
            whereClause &= " AND client_id IS NULL"
        Else
            whereClause &= " AND client_id = @ClientID"
        End If
        ' An empty GuideName means the stored guide_name is NULL. InsertFish and UpdateFish store
        ' an empty guide that way. Rows stored with an empty string instead, as InsertTabletFish
        ' does, do not match.
        If GuideName = "" Then
            whereClause &= " AND guide_name IS NULL"
        Else
            whereClause &= " AND guide_name = @GuideName"
        End If
        SelectCommand.Connection = connection
        ' The second half reuses the WHERE text minus the weigh_type test and adds species_name =
        ' 'Halibut', so it returns rows only when SpeciesName is Halibut. Example: three matching
        ' Halibut rows with the same dock_hand give one row with fish_id 0, weight 3 and
        ' weigh_type 'Pieces'. UNION pairs columns by position and removes identical rows, so this
        ' column list must keep the same count and order as SELECT * on tablet_fish.
        SelectCommand.CommandText = "SELECT * FROM tablet_fish " & whereClause & " UNION " & _
                                    "SELECT 0 AS fish_id, trip_id, date_entered, client_id, species_name, COUNT(*) AS weight, kept, marked, location_name, " & _
                                    "side_a, side_b, 'Pieces' AS weigh_type, guide_name, room_number, dock_hand FROM tablet_fish " & _
                                    whereClause.Replace("weigh_type = @Pieces AND ", "") & " AND species_name = 'Halibut' " & _
                                    " GROUP BY trip_id, client_id, guide_name, room_number, dock_hand"
        SelectCommand.Parameters.Clear()
        ' ClientID and GuideName are bound even when the WHERE text uses IS NULL and so has no
        ' placeholder for them.
        If ClientID = NullInt Then
            SelectCommand.Parameters.AddWithValue("ClientID", DBNull.Value)
        Else
            SelectCommand.Parameters.AddWithValue("ClientID", ClientID)
        End If
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        ' The literal weigh type 'Pieces' is bound as a parameter. The Replace above only works
        ' while whereClause contains the exact text "weigh_type = @Pieces AND ", so that fragment
        ' must not be reworded.
        SelectCommand.Parameters.AddWithValue("Pieces", "Pieces")
        SelectCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        If GuideName = "" Then
            SelectCommand.Parameters.AddWithValue("GuideName", DBNull.Value)
        Else
            SelectCommand.Parameters.AddWithValue("GuideName", GuideName)
        End If
        SelectCommand.Parameters.AddWithValue("RoomNumber", RoomNumber)
        SelectCommand.Parameters.AddWithValue("Marked", Marked)

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            While reader.Read
                aTabletFish = GetTabletFish(reader)
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return aTabletFish
    End Function

#End Region

#Region "GetRecords"
    ''' <summary>
    ''' Loads every tablet_fish row, oldest entry first, with fish_id ordering rows that share a
    ''' date_entered value.
    ''' </summary>
    Public Function GetRecords() As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT * FROM tablet_fish ORDER BY date_entered, fish_id"
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            While reader.Read
                FishList.Add(GetTabletFish(reader))
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' Returns all rows for one client across every trip, ordered by species name. Equality never
    ''' matches NULL, so a NullInt ClientID, bound here as a plain number, finds none of the rows
    ''' saved without a client.
    ''' </summary>
    Public Function GetRecordsByClientID(ByVal ClientID As Integer) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT * FROM tablet_fish WHERE client_id = @ClientID ORDER BY species_name"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("ClientID", ClientID)

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' Same mapping as the unfiltered GetRecords, limited to one trip and kept in entry order.
    ''' </summary>
    Public Function GetRecords(ByVal TripID As Integer) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT * FROM tablet_fish WHERE trip_id = @TripID ORDER BY date_entered, fish_id"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            While reader.Read
                FishList.Add(GetTabletFish(reader))
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function
    ''' <summary>
    ''' Rows for one trip and client in no defined order, because the query has no ORDER BY. Rows
    ''' whose client_id is NULL never match.
    ''' </summary>
    Public Function GetRecords(ByVal TripID As Integer, ByVal ClientID As Integer) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT * FROM tablet_fish WHERE trip_id = @TripID AND client_id = @ClientID"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        SelectCommand.Parameters.AddWithValue("ClientID", ClientID)
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' Returns one page of fish joined to their client rows. Filter is raw SQL placed between the
    ''' join and ORDER BY, so it must be empty or start with WHERE. UpperBound is the LIMIT, meaning
    ''' the page size, and LowerBound is the OFFSET. Example: LowerBound 20 and UpperBound 10 return
    ''' the 21st through the 30th rows.
    ''' </summary>
    Public Function GetRecords(ByVal Filter As String, ByVal LowerBound As Integer, ByVal UpperBound As Integer, ByVal OrderByRoomNumber As Boolean) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        ' Casting tag_number to INTEGER first sorts numeric tags by value, so '9' comes before
        ' '10'. The VARCHAR cast then orders ties as text. Ties include tags with no leading
        ' digits, which SQLite casts to 0, so they sort together ahead of the numbered tags.
        Dim OrderBy As String = " ORDER BY CAST(tag_number AS INTEGER), CAST(tag_number AS VARCHAR), client.first_name, client.last_name, tablet_fish.species_name "
        ' Room order uses the same numeric-then-text scheme, with species breaking ties inside one
        ' room.
        If OrderByRoomNumber = True Then OrderBy = " ORDER BY CAST(tablet_fish.room_number AS INTEGER), CAST(tablet_fish.room_number AS VARCHAR), tablet_fish.species_name"
        SelectCommand.Connection = connection
        ' tag_number, first_name and last_name in ORDER BY come from the joined client table. Fish
        ' with no client sort with NULLs, which SQLite places first in ascending order.
        SelectCommand.CommandText = "SELECT * FROM tablet_fish LEFT OUTER JOIN client ON tablet_fish.client_id = client.client_id " & Filter & OrderBy & " LIMIT @UpperBound OFFSET @LowerBound"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("UpperBound", UpperBound)
        SelectCommand.Parameters.AddWithValue("LowerBound", LowerBound)
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            While reader.Read
                FishList.Add(GetTabletFish(reader))
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' Returns fish for one room among clients whose stay starts and ends exactly on the given
    ''' dates. DocksideReportBroker.GetRoomFrom supplies the FROM clause; its text must join client
    ''' and end with a space, because WHERE is appended directly. DISTINCT on tablet_fish.* keeps
    ''' one copy of each fish row when that join matches more than once.
    ''' </summary>
    Public Function GetRecordsByRoom(ByVal StartDate As Date, ByVal EndDate As Date, ByVal RoomNumber As String) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT DISTINCT tablet_fish.* " & DocksideReportBroker.GetRoomFrom() & "WHERE client.start_date = @StartDate AND client.end_date = @EndDate AND room_number = @RoomNumber"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("StartDate", StartDate)
        SelectCommand.Parameters.AddWithValue("EndDate", EndDate)
        SelectCommand.Parameters.AddWithValue("RoomNumber", RoomNumber)

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' Returns one row per species of a client's kept fish, with weight holding the total piece
    ''' count across weighed and counted rows. The columns other than species and weight come from
    ''' one row of each group, as SQLite allows for bare columns in an aggregate, so they are not
    ''' meaningful totals.
    ''' </summary>
    Public Function GetCoolerRecords(ByVal ClientID As Integer) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        ' Rows weighed in Pounds or Inches each count as one piece through COUNT(weight), which
        ' skips NULL weights, while Pieces rows add their stored count through SUM(weight). The
        ' outer query adds both parts per species. Example: two kept Chinook weighed in pounds
        ' plus a Pieces row of 3 give weight 5. Kept rows with any other weigh_type are left out.
        SelectCommand.CommandText = "SELECT fish_id, trip_id, date_entered, client_id, species_name, " & _
                                                         "SUM(weight) AS weight, kept, marked, location_name, side_a, side_b, weigh_type, guide_name, room_number, dock_hand " & _
                                                         "FROM (SELECT fish_id, trip_id, date_entered, client_id, species_name, COUNT(weight) AS weight, " & _
                                                             "kept, marked, location_name, side_a, side_b, weigh_type, guide_name, room_number, dock_hand " & _
                                                             "FROM tablet_fish WHERE client_id = @ClientID AND (weigh_type = 'Pounds' OR weigh_type = 'Inches') AND kept = @True " & _
                                                             "GROUP BY species_name " & _
                                                             "UNION ALL " & _
                                                             "SELECT fish_id, trip_id, date_entered, client_id, species_name, SUM(weight) AS weight, " & _
                                                               "kept, marked, location_name, side_a, side_b, weigh_type, guide_name, room_number, dock_hand " & _
                                                             "FROM tablet_fish WHERE client_id = @ClientID AND (weigh_type = 'Pieces') AND kept = @True " & _
                                                            "GROUP BY species_name) " & _
                                                            "GROUP BY species_name"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("ClientID", ClientID)
        ' @True is used in both halves of the UNION ALL but bound once, because one named
        ' parameter serves every occurrence. Kept is written the same way in InsertFish, so stored
        ' and compared values agree.
        SelectCommand.Parameters.AddWithValue("True", True)

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' Returns the trip's fish joined to their client so that the extra condition from
    ''' TabletReportBroker.GetWhere can test client columns. The result is ordered by entry date,
    ''' then species.
    ''' </summary>
    Public Function GetRecordsOrderBySpecies(ByVal TripID As Integer) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        ' GetWhere's text arrives without a leading AND and gets one here. When it is not empty it
        ' must end with a space, because ORDER BY is appended straight after it.
        Dim where As String = TabletReportBroker.GetWhere()
        If where <> "" Then where = " AND " & where
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT tablet_fish.* FROM tablet_fish LEFT JOIN client ON tablet_fish.client_id = client.client_id WHERE trip_id = @TripID " & where & "ORDER BY date_entered, species_name"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            While reader.Read
                FishList.Add(GetTabletFish(reader))
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' Returns fish of unuploaded trips recorded by 'client' for catch review, ordered by client,
    ''' species and weight. Every argument is an optional filter: NullInt, an empty string or an
    ''' unset Date adds no condition. The LEFT JOIN to tablet_trip acts as an inner join, because
    ''' the WHERE tests trip columns that are NULL when no trip row exists.
    ''' </summary>
    Public Function GetCatchReviewRecords(ByVal TripID As Integer, ByVal ClientID As Integer, ByVal TripDate As Date, ByVal Period As String, ByVal TripName As String, ByVal Location As String) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand

        Dim whereClause As String = ""
        ' Parameters are added before CommandText is set. This works because parameters are
        ' matched to placeholders by name when the command runs, not when they are added.
        If ClientID <> NullInt Then
            whereClause = " AND tablet_fish.client_id = @ClientID"
            SelectCommand.Parameters.AddWithValue("ClientID", ClientID)
        End If
        ' Nothing converted to Date is DateTime.MinValue, so a TripDate left at its default skips
        ' the date filter. This is the same marker the other review queries test with
        ' CDate(Nothing).
        If TripDate <> Nothing Then
            whereClause &= " AND tablet_trip.trip_date = @TripDate"
            SelectCommand.Parameters.AddWithValue("TripDate", TripDate)
        End If
        If Period <> "" Then
            whereClause &= " AND tablet_trip.period = @Period"
            SelectCommand.Parameters.AddWithValue("Period", Period)
        End If
        If TripName <> "" Then
            whereClause &= " AND client.trip_name = @TripName"
            SelectCommand.Parameters.AddWithValue("TripName", TripName)
        End If
        If Location <> "" Then
            whereClause &= " AND tablet_fish.location_name = @LocationName"
            SelectCommand.Parameters.AddWithValue("LocationName", Location)
        End If
        If TripID <> NullInt Then
            whereClause &= " AND tablet_fish.trip_id = @TripID"
            SelectCommand.Parameters.AddWithValue("TripID", TripID)
        End If
        SelectCommand.Connection = connection
        ' The client test keeps named clients, plus placeholder 'Client' rows that have a group or
        ' trip name. Fish whose client_id is NULL have NULL client columns, so every part of this
        ' test is NULL or false and they drop out. They appear only in
        ' GetCatchReviewRecordsByGuide, which tests the opposite.
        SelectCommand.CommandText = "SELECT tablet_fish.* " & _
                                    "FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON tablet_fish.client_id = client.client_id " & _
                                    "WHERE tablet_trip.uploaded = @False AND tablet_trip.record_by = @RecordBy AND (client.first_name <> 'Client' OR group_name IS NOT NULL OR trip_name IS NOT NULL) " & whereClause & _
                                    " ORDER BY client_id, tablet_fish.species_name, tablet_fish.weight"
        SelectCommand.Parameters.AddWithValue("False", False)
        SelectCommand.Parameters.AddWithValue("RecordBy", "client")
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' Returns fish of unuploaded trips recorded by 'guide', limited to fish with no client or with
    ''' the placeholder 'Client' that has neither a group nor a trip name. The guide filter matches
    ''' either the trip's guide or the fish's own guide_name. Results are ordered by trip guide,
    ''' then fish guide, species and weight.
    ''' </summary>
    Public Function GetCatchReviewRecordsByGuide(ByVal TripID As Integer, ByVal TripDate As Date, ByVal Period As String, ByVal GuideName As String, ByVal LocationName As String) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand

        Dim whereClause As String = ""

        ' CDate(Nothing) is DateTime.MinValue, so an unset date adds no condition, the same rule
        ' GetCatchReviewRecords applies with plain Nothing.
        If TripDate <> CDate(Nothing) Then
            whereClause &= " AND tablet_trip.trip_date = @TripDate"
            SelectCommand.Parameters.AddWithValue("TripDate", TripDate)
        End If

        If Period <> "" Then
            whereClause &= " AND tablet_trip.period = @Period"
            SelectCommand.Parameters.AddWithValue("Period", Period)
        End If

        If GuideName <> "" Then
            whereClause &= " AND (tablet_trip.guide_name = @GuideName OR tablet_fish.guide_name = @GuideName)"
            ' The guide name is trimmed only for binding. The emptiness test above runs on the
            ' untrimmed value.
            SelectCommand.Parameters.AddWithValue("GuideName", GuideName.Trim)
        End If

        If LocationName <> "" Then
            whereClause &= " AND tablet_fish.location_name = @LocationName"
            SelectCommand.Parameters.AddWithValue("LocationName", LocationName)
        End If

        If TripID <> NullInt Then
            whereClause &= " AND tablet_fish.trip_id = @TripID"
            SelectCommand.Parameters.AddWithValue("TripID", TripID)
        End If
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT tablet_fish.* " & _
                                    "FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON tablet_fish.client_id = client.client_id " & _
                                    "WHERE tablet_trip.uploaded = @False AND tablet_trip.record_by = @RecordBy AND ((client.first_name = 'Client' AND group_name IS NULL AND trip_name IS NULL) OR tablet_fish.client_id IS NULL) " & whereClause & _
                                    " ORDER BY tablet_trip.guide_name, tablet_fish.guide_name, tablet_fish.species_name, tablet_fish.weight"
        SelectCommand.Parameters.AddWithValue("False", False)
        SelectCommand.Parameters.AddWithValue("RecordBy", "guide")
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' Returns fish of unuploaded trips recorded by 'lodge'. There is no client condition, so every
    ''' fish of such trips passes unless a filter removes it. The client join adds no columns,
    ''' because only tablet_fish.* is selected.
    ''' </summary>
    Public Function GetCatchReviewRecordsByLodge(ByVal TripID As Integer, ByVal TripDate As Date, ByVal Period As String, ByVal LocationName As String) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        Dim whereClause As String = ""

        If TripDate <> CDate(Nothing) Then
            whereClause &= " AND tablet_trip.trip_date = @TripDate"
            SelectCommand.Parameters.AddWithValue("TripDate", TripDate)
        End If

        If Period <> "" Then
            whereClause &= " AND tablet_trip.period = @Period"
            SelectCommand.Parameters.AddWithValue("Period", Period)
        End If

        If LocationName <> "" Then
            whereClause &= " AND tablet_fish.location_name = @LocationName"
            SelectCommand.Parameters.AddWithValue("LocationName", LocationName)
        End If

        If TripID <> NullInt Then
            whereClause &= " AND tablet_fish.trip_id = @TripID"
            SelectCommand.Parameters.AddWithValue("TripID", TripID)
        End If
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT tablet_fish.* " & _
                                    "FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON tablet_fish.client_id = client.client_id " & _
                                    "WHERE tablet_trip.uploaded = @False AND tablet_trip.record_by = @RecordBy " & whereClause & _
                                    " ORDER BY tablet_trip.guide_name, tablet_fish.species_name, tablet_fish.weight"
        SelectCommand.Parameters.AddWithValue("False", False)
        SelectCommand.Parameters.AddWithValue("RecordBy", "lodge")
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' Unlike the other review queries, this one has no record_by test and no client join. It
    ''' returns unuploaded fish of any recording mode, with optional date, period, room, location
    ''' and trip filters, ordered by room number as text.
    ''' </summary>
    Public Function GetCatchReviewRecordsByRoom(ByVal TripID As Integer, ByVal TripDate As Date, ByVal Period As String, ByVal Room As String, ByVal LocationName As String) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        Dim whereClause As String = ""
        If TripDate <> CDate(Nothing) Then
            whereClause &= " AND tablet_trip.trip_date = @TripDate"
            SelectCommand.Parameters.AddWithValue("TripDate", TripDate)
        End If
        If Period <> "" Then
            whereClause &= " AND tablet_trip.period = @Period"
            SelectCommand.Parameters.AddWithValue("Period", Period)
        End If
        If Room <> "" Then
            whereClause &= " AND tablet_fish.room_number = @Room"
            SelectCommand.Parameters.AddWithValue("Room", Room)
        End If
        If LocationName <> "" Then
            whereClause &= " AND tablet_fish.location_name = @LocationName"
            SelectCommand.Parameters.AddWithValue("LocationName", LocationName)
        End If
        If TripID <> NullInt Then
            whereClause &= " AND tablet_fish.trip_id = @TripID"
            SelectCommand.Parameters.AddWithValue("TripID", TripID)
        End If
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT tablet_fish.* " & _
                                    "FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
                                    "WHERE tablet_trip.uploaded = @False " & whereClause & _
                                    " ORDER BY tablet_fish.room_number, tablet_fish.species_name, tablet_fish.weight"
        SelectCommand.Parameters.AddWithValue("False", False)
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' All three keys must match exactly, so rows saved without a client, which have NULL
    ''' client_id, never match.
    ''' </summary>
    Public Function GetRecordsByTripClientSpecies(ByVal TripID As Integer, ByVal ClientID As Integer, ByVal SpeciesName As String) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT * FROM tablet_fish WHERE trip_id = @TripID AND client_id = @ClientID AND species_name = @SpeciesName"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        SelectCommand.Parameters.AddWithValue("ClientID", ClientID)
        SelectCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' GuideName is bound as given. An empty name matches rows that store '' but not rows whose
    ''' guide_name is NULL, and NULL is how InsertFish and UpdateFish save an empty guide.
    ''' </summary>
    Public Function GetRecordsByTripGuideSpecies(ByVal TripID As Integer, ByVal GuideName As String, ByVal SpeciesName As String) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT * FROM tablet_fish WHERE trip_id = @TripID AND guide_name = @GuideName AND species_name = @SpeciesName"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        SelectCommand.Parameters.AddWithValue("GuideName", GuideName)
        SelectCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' room_number is compared by equality with no NULL handling, so rows with a NULL room never
    ''' match.
    ''' </summary>
    Public Function GetRecordsByTripRoomSpecies(ByVal TripID As Integer, ByVal RoomNumber As String, ByVal SpeciesName As String) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT * FROM tablet_fish WHERE trip_id = @TripID AND room_number = @RoomNumber AND species_name = @SpeciesName"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        SelectCommand.Parameters.AddWithValue("RoomNumber", RoomNumber)
        SelectCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' Returns every row of one species on the trip, across all clients, guides and rooms, in no
    ''' defined order.
    ''' </summary>
    Public Function GetRecordsByTripSpecies(ByVal TripID As Integer, ByVal SpeciesName As String) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT * FROM tablet_fish WHERE trip_id = @TripID AND species_name = @SpeciesName"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        SelectCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' Returns one TabletFish holding kept totals for a trip and species, split into marked,
    ''' unmarked and unknown; unknown also covers a blank or NULL marking. Each total is a SUM of
    ''' the weight column over kept rows. Example: kept Marked rows with weights 2 and 1 give
    ''' kept_marked 3. Every exception type is caught, logged and not rethrown, so a failure returns
    ''' Nothing.
    ''' </summary>
    Public Function GetNumKeptByTripSpecies(ByVal TripID As Integer, ByVal SpeciesName As String) As TabletFish
        Dim aTabletFish As TabletFish = Nothing
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        Dim sKeptList As String = ""
        SelectCommand.Connection = connection
        ' Each LEFT JOIN subquery groups by trip and species for one marking, so it supplies at
        ' most one total per pair and joins back on both keys.
        sKeptList = "SELECT DISTINCT tablet_fish.trip_id AS trip_id, " & _
                        "tablet_fish.species_name AS species_name," & _
                        "kept_marked.weight AS kept_marked, " & _
                        "kept_unmarked.weight AS kept_unmarked, " & _
                        "kept_unknown.weight AS kept_unknown " & _
                        "FROM tablet_fish " & _
                        "LEFT JOIN (SELECT trip_id, species_name, SUM(weight) AS weight " & _
                            "FROM tablet_fish WHERE marked = 'Marked' AND kept = @True GROUP BY trip_id, species_name) AS kept_marked ON " & _
                                "kept_marked.trip_id = tablet_fish.trip_id AND " & _
                                "kept_marked.species_name = tablet_fish.species_name " & _
                        "LEFT JOIN (SELECT trip_id, species_name, SUM(weight) AS weight " & _
                            "FROM tablet_fish WHERE marked = 'Unmarked' AND kept = @True GROUP BY trip_id, species_name) AS kept_unmarked ON " & _
                                "kept_unmarked.trip_id = tablet_fish.trip_id AND " & _
                                "kept_unmarked.species_name = tablet_fish.species_name " & _
                        "LEFT JOIN (SELECT trip_id, species_name, SUM(weight) AS weight " & _
                            "FROM tablet_fish WHERE (marked = 'Unknown' or marked = '' or marked IS NULL) AND kept = @True GROUP BY trip_id, species_name) AS kept_unknown ON " & _
                                "kept_unknown.trip_id = tablet_fish.trip_id AND " & _
                                "kept_unknown.species_name = tablet_fish.species_name " & _
                        "WHERE tablet_fish.trip_id = @TripID AND tablet_fish.species_name = @SpeciesName"
        ' Each joined part holds one total per trip and species, so DISTINCT leaves one row. An
        ' aggregate with no GROUP BY always yields exactly one row, even when nothing matches.
        ' SUM then gives NULL, which GetTabletCatch reads as -9999.
        SelectCommand.CommandText = "SELECT tmp.trip_id AS trip_id, tmp.species_name AS species_name, SUM(tmp.kept_marked) AS kept_marked, " & _
                                                    "SUM(tmp.kept_unmarked) AS kept_unmarked, SUM(tmp.kept_unknown) AS kept_unknown " & _
                                    "FROM (" & sKeptList & ") AS tmp"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        SelectCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ' One TripID binding serves the outer WHERE, and one True binding serves all three
        ' subqueries.
        SelectCommand.Parameters.AddWithValue("True", True)
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            While reader.Read
                aTabletFish = GetTabletCatch(reader)
            End While
            reader.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        Finally
            connection.Close()
        End Try
        Return aTabletFish
    End Function

    ''' <summary>
    ''' Builds, but does not run, the export query for unuploaded fish. The returned command has no
    ''' connection, so the caller must attach one and execute it. Filter is appended after the
    ''' client condition and before ORDER BY, so it must be empty or begin with AND. The INNER JOIN
    ''' to tablet_trip drops fish with no trip row, while the location, client and species joins
    ''' keep unmatched fish with NULL columns.
    ''' </summary>
    Public Function GetExportRecordsForXML(ByVal Filter As String) As SQLiteCommand
        Dim SelectCommand As New SQLiteCommand
        Dim sWho As String = ""
        ' Globals.CatchBy selects which fish are exported. 'By Guide' keeps only placeholder
        ' 'Client' rows with no trip or group name, and any other value keeps the rest. Fish with
        ' no client row have NULL client columns and fail both conditions, so they are exported in
        ' neither mode.
        If Globals.CatchBy = "By Guide" Then
            sWho = " AND (client.first_name = 'Client' AND client.trip_name IS NULL AND client.group_name IS NULL) "
        Else
            sWho = " AND (client.first_name <> 'Client' OR client.trip_name IS NOT NULL OR client.group_name IS NOT NULL) "
        End If
        SelectCommand.CommandText = "SELECT tablet_fish.trip_id, tablet_fish.fish_id, " & _
                                                          "tablet_fish.species_name, " & _
                                                          "species.species_code AS hart_code, tablet_fish.weight, " & _
                                                          "tablet_fish.kept, tablet_fish.marked, " & _
                                                          "location.sub_area, client.tag_number, tablet_fish.weigh_type " & _
                                                          "FROM tablet_fish tablet_fish " & _
                                                          "INNER JOIN tablet_trip tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
                                                          "LEFT OUTER JOIN location location on tablet_fish.location_name = location.location_name " & _
                                                          "LEFT OUTER JOIN client client on tablet_fish.client_id = client.client_id " & _
                                                          "LEFT JOIN species ON tablet_fish.species_name = species.species_name " & _
                                                          "WHERE tablet_trip.uploaded = @False " & sWho & _
                                                          Filter & _
                                                          " ORDER BY fish_id, species.species_name"
        SelectCommand.Parameters.AddWithValue("False", False)

        Return SelectCommand
    End Function

    ''' <summary>
    ''' Builds a per-species summary of one trip for export, split by marking. The command gets a
    ''' connection, but this method neither opens it nor executes the command. Counts from
    ''' tablet_fish add each Pieces row's stored count to one per weighed row. Release counts sum
    ''' tablet_release.quantity. A total of zero comes out as NULL.
    ''' </summary>
    Public Function GetCatchInfoXML(ByVal TripID As Integer) As SQLiteCommand
        Dim SelectCommand As New SQLiteCommand
        Dim connection As SQLiteConnection = GetConnection()
        SelectCommand.Connection = connection

        ' 'Unmarked' or '' rows feed kept_adipose_present. The inner UNION ALL keeps Pieces rows
        ' one by one and counts the other rows per species, then the outer GROUP BY adds them.
        ' Example: a Pieces row of 3 and two Coho weighed in pounds give 3 + 2 = 5. Each trip and
        ' species gets one row, so the LEFT JOIN cannot multiply output rows. A NULL marking is
        ' counted in neither this column nor the marked one.
        Dim unmarkedFish As String = "(SELECT trip_id, species_name, SUM(weight) AS weight FROM (SELECT trip_id, date_entered, species_name, weight, client_id,room_number " & _
                                             "FROM tablet_fish WHERE (marked = 'Unmarked' OR marked= '') " & _
                                             "AND trip_id = @TripID AND weigh_type = 'Pieces' " & _
                                        "UNION ALL " & _
                                        "SELECT trip_id, date_entered, species_name, COUNT(*) AS weight, " & _
                                             "client_id, room_number FROM tablet_fish " & _
                                             "WHERE (marked = 'Unmarked' OR marked = '') " & _
                                             "AND trip_id = @TripID AND weigh_type <> 'Pieces' GROUP BY trip_id, species_name) GROUP BY trip_id, species_name) AS kept_adipose_present ON " & _
                                                "kept_adipose_present.trip_id = all_species.trip_id AND " & _
                                                "kept_adipose_present.species_name = all_species.species_name "

        ' Rows marked exactly 'Marked' feed kept_adipose_absent, built the same way. A fish marked
        ' 'Unknown' adds to neither adipose column of tablet_fish here.
        Dim markedFish As String = "(SELECT trip_id, species_name, SUM(weight) AS weight FROM (SELECT trip_id, date_entered, species_name, weight, client_id, room_number " & _
                                    "FROM tablet_fish WHERE marked = 'Marked' AND trip_id = @TripID " & _
                                                         "AND weigh_type = 'Pieces' " & _
                                    "UNION ALL " & _
                                    "SELECT trip_id, date_entered, species_name, COUNT(*) AS weight, " & _
                                           "client_id, room_number FROM tablet_fish " & _
                                    "WHERE marked = 'Marked' AND trip_id = @TripID " & _
                                          "AND weigh_type <> 'Pieces' GROUP BY trip_id, species_name) GROUP BY trip_id, species_name) AS kept_adipose_absent ON " & _
                                          "kept_adipose_absent.trip_id = all_species.trip_id AND " & _
                                          "kept_adipose_absent.species_name = all_species.species_name "

        ' Release subqueries group by trip and species, so each joins at most one row. The
        ' date_entered, client_id and room_number values they list come from one row of the group
        ' and are not used by the outer query.
        Dim ReleaseAdiposePresent As String = "(SELECT trip_id, date_entered, species_name, SUM(quantity) AS quantity, client_id, room_number FROM " & _
                                        "tablet_release WHERE marked = 'Unmarked' AND trip_id = @TripID GROUP BY trip_id, species_name) AS rel_adipose_present " & _
                            "ON rel_adipose_present.trip_id = all_species.trip_id AND " & _
                            "rel_adipose_present.species_name = all_species.species_name "

        Dim ReleaseAdiposeAbsent As String = "(SELECT trip_id, date_entered, species_name, SUM(quantity) AS quantity, client_id, room_number FROM " & _
                                        "tablet_release WHERE marked='Marked' AND " & _
                                        "trip_id = @TripID GROUP BY trip_id, species_name) AS rel_adipose_absent " & _
                                        "ON rel_adipose_absent.trip_id = all_species.trip_id  AND " & _
                                        "rel_adipose_absent.species_name = all_species.species_name "

        ' AND binds tighter than OR, so the trip test inside the parentheses attaches only to
        ' marked IS NULL. The trip test after the parentheses then restricts all three markings to
        ' this trip.
        Dim ReleaseUnknown As String = "(SELECT trip_id, date_entered, species_name, SUM(quantity) AS quantity, client_id, room_number FROM " & _
                                        "tablet_release WHERE (marked='Unknown' or marked = '' or marked IS NULL " & _
                                        "AND trip_id = @TripID) AND trip_id = @TripID GROUP BY trip_id, species_name) AS rel_unknown " & _
                                        "ON rel_unknown.trip_id = all_species.trip_id  AND " & _
                                        "rel_unknown.species_name = all_species.species_name "

        ' DISTINCT leaves one row per trip and species found in either kept or released records.
        ' The trip filter is applied afterwards by allSpeciesFilter.
        Dim unionSpecies As String = "SELECT DISTINCT * FROM(" & _
                                            "SELECT trip_id, species_name FROM tablet_fish " & _
                                            "UNION ALL " & _
                                            "SELECT trip_id, species_name FROM tablet_release " & _
                                        ")"
        ' Grouping by species after the trip filter leaves one output row per species of this
        ' trip.
        Dim allSpeciesFilter As String = "WHERE all_species.trip_id = @TripID GROUP BY all_species.species_name "

        ' COALESCE turns a missing join into 0 so the SUM is defined, then NULLIF turns a zero
        ' total back into NULL. Example: a species with 4 Marked releases and no other records
        ' exports released_adipose_absent = 4 and NULL in the other four count columns.
        SelectCommand.CommandText = "SELECT all_species.species_name AS species_name, " & _
                                    "NULLIF(SUM(COALESCE(kept_adipose_present.weight,0)),0) as kept_adipose_present, " & _
                                    "NULLIF(SUM(COALESCE(kept_adipose_absent.weight,0)),0) as kept_adipose_absent, " & _
                                    "NULLIF(SUM(COALESCE(rel_adipose_present.quantity,0)),0) as released_adipose_present, " & _
                                    "NULLIF(SUM(COALESCE(rel_adipose_absent.quantity,0)),0) as released_adipose_absent, " & _
                                    "NULLIF(SUM(COALESCE(rel_unknown.quantity,0)),0) as released_adipose_unknown " & _
                                    "FROM ( " & _
                                         unionSpecies & _
                                    ") AS all_species " & _
                                    "LEFT JOIN " & _
                                           unmarkedFish & _
                                    "LEFT JOIN " & _
                                           markedFish & _
                                    "LEFT JOIN " & _
                                           ReleaseAdiposePresent & _
                                    "LEFT JOIN " & _
                                           ReleaseAdiposeAbsent & _
                                    "LEFT JOIN " & _
                                           ReleaseUnknown & _
                                           allSpeciesFilter

        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)

        Return SelectCommand
    End Function

    ''' <summary>
    ''' GetCRESTCatchSelectCommand returns the query that is used to export the catch for the specified trip
    ''' </summary>
    ''' <param name="SelectCommand"></param>
    ''' <param name="TripID"></param>
    ''' <remarks>SelectCommand is passed by reference.</remarks>
    Public Shared Sub GetCRESTCatchSelectCommand(ByRef SelectCommand As SQLiteCommand, ByVal TripID As Integer)

        ' Fills the caller's command with a per-species catch summary shaped like GetCatchInfoXML,
        ' but keyed by species_code and with case-insensitive marking tests. Rows marked unmarked,
        ' unknown or undetermined, blank or NULL all feed UnmarkedKept, because NULLIF(marked, '')
        ' IS NULL matches both '' and NULL. Example: a row marked 'Undetermined' adds to
        ' UnmarkedKept here, but to neither kept column in GetCatchInfoXML.
        Dim unmarkedFish As String = "(SELECT trip_id, species_name, SUM(weight) AS weight FROM (SELECT trip_id, date_entered, species_name, weight, client_id,room_number " & _
                                             "FROM tablet_fish " & _
                                         "WHERE (lower(marked) = 'unmarked' OR NULLIF(marked, '') IS NULL OR " & _
                                               " lower(marked) = 'unknown' OR lower(marked) = 'undetermined') " & _
                                           " AND trip_id = @TripID AND weigh_type = 'Pieces' " & _
                                        "UNION ALL " & _
                                        "SELECT trip_id, date_entered, species_name, COUNT(*) AS weight, " & _
                                             "client_id, room_number FROM tablet_fish " & _
                                             "WHERE (lower(marked) = 'unmarked' OR NULLIF(marked, '') IS NULL OR  lower(marked) = 'unknown' OR lower(marked) = 'undetermined') " & _
                                           " AND trip_id = @TripID AND weigh_type <> 'Pieces' GROUP BY trip_id, species_name) GROUP BY trip_id, species_name) AS kept_adipose_present ON " & _
                                                "kept_adipose_present.trip_id = all_species.trip_id AND " & _
                                                "kept_adipose_present.species_name = all_species.species_name "

        ' Only 'marked' in any letter case feeds MarkedKept, so every tablet_fish row of the trip
        ' lands in exactly one of the two kept columns.
        Dim markedFish As String = "(SELECT trip_id, species_name, SUM(weight) AS weight FROM (SELECT trip_id, date_entered, species_name, weight, client_id, room_number " & _
                                    "FROM tablet_fish WHERE lower(marked) = 'marked' AND trip_id = @TripID " & _
                                                         "AND weigh_type = 'Pieces' " & _
                                    "UNION ALL " & _
                                    "SELECT trip_id, date_entered, species_name, COUNT(*) AS weight, " & _
                                           "client_id, room_number FROM tablet_fish " & _
                                    "WHERE lower(marked) = 'marked' AND trip_id = @TripID " & _
                                          "AND weigh_type <> 'Pieces' GROUP BY trip_id, species_name) GROUP BY trip_id, species_name) AS kept_adipose_absent ON " & _
                                          "kept_adipose_absent.trip_id = all_species.trip_id AND " & _
                                          "kept_adipose_absent.species_name = all_species.species_name "


        ' Releases with a blank or NULL marking count as UnmarkedReleased here. Only 'unknown' and
        ' 'undetermined' releases count as UnknownReleased, so release rows split three ways while
        ' kept rows split two ways.
        Dim ReleaseAdiposePresent As String = "(SELECT trip_id, date_entered, species_name, SUM(quantity) AS quantity, client_id, room_number FROM " & _
                                        "tablet_release WHERE (lower(marked) = 'unmarked' OR NULLIF(marked, '') IS NULL) AND trip_id = @TripID GROUP BY trip_id, species_name) AS rel_adipose_present " & _
                            "ON rel_adipose_present.trip_id = all_species.trip_id AND " & _
                            "rel_adipose_present.species_name = all_species.species_name "

        Dim ReleaseAdiposeAbsent As String = "(SELECT trip_id, date_entered, species_name, SUM(quantity) AS quantity, client_id, room_number FROM " & _
                                        "tablet_release WHERE lower(marked) = 'marked' AND " & _
                                        "trip_id = @TripID GROUP BY trip_id, species_name) AS rel_adipose_absent " & _
                                        "ON rel_adipose_absent.trip_id = all_species.trip_id  AND " & _
                                        "rel_adipose_absent.species_name = all_species.species_name "

        Dim ReleaseUnknown As String = "(SELECT trip_id, date_entered, species_name, SUM(quantity) AS quantity, client_id, room_number FROM " & _
                                        "tablet_release WHERE (lower(marked) = 'unknown' OR lower(marked) = 'undetermined') " & _
                                        "AND trip_id = @TripID GROUP BY trip_id, species_name) AS rel_unknown " & _
                                        "ON rel_unknown.trip_id = all_species.trip_id  AND " & _
                                        "rel_unknown.species_name = all_species.species_name "

        ' One row per distinct trip and species across both tables; the trip filter applied later
        ' narrows it to this trip.
        Dim unionSpecies As String = "SELECT DISTINCT * FROM(" & _
                                            "SELECT trip_id, species_name FROM tablet_fish " & _
                                            "UNION ALL " & _
                                            "SELECT trip_id, species_name FROM tablet_release " & _
                                        ")"
        Dim allSpeciesFilter As String = "WHERE all_species.trip_id = @TripID GROUP BY all_species.species_name "

        ' Zero totals stay 0 here, because there is no NULLIF as in GetCatchInfoXML. The species
        ' join only adds the code. A species missing from the species table still gets its row,
        ' with a NULL Species value.
        SelectCommand.CommandText = "SELECT Species.species_code AS Species, " & _
                                    "SUM(COALESCE(kept_adipose_present.weight,0)) as UnmarkedKept, " & _
                                    "SUM(COALESCE(kept_adipose_absent.weight,0)) as MarkedKept, " & _
                                    "SUM(COALESCE(rel_adipose_present.quantity,0)) as UnmarkedReleased, " & _
                                    "SUM(COALESCE(rel_adipose_absent.quantity,0)) as MarkedReleased, " & _
                                    "SUM(COALESCE(rel_unknown.quantity,0)) as UnknownReleased " & _
                                    "FROM ( " & _
                                         unionSpecies & _
                                    ") AS all_species " & _
                                    "LEFT JOIN " & _
                                           unmarkedFish & _
                                    "LEFT JOIN " & _
                                           markedFish & _
                                    "LEFT JOIN " & _
                                           ReleaseAdiposePresent & _
                                    "LEFT JOIN " & _
                                           ReleaseAdiposeAbsent & _
                                    "LEFT JOIN " & _
                                           ReleaseUnknown & _
                                    "LEFT JOIN species " & _
                                    "ON all_species.species_name = species.species_name " & _
                                           allSpeciesFilter

        ' Only CommandText and Parameters are replaced. The command's connection and any other
        ' settings stay as the caller set them, and the caller runs the query.
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)

    End Sub
    ''' <summary>
    ''' Builds the bio-data export for one trip: all tablet_bio_data rows plus Halibut lengths and
    ''' weights taken from tablet_fish, sorted by species. The command has no connection, so the
    ''' caller attaches one and runs it. ConvertLength and ConvertWeight are not SQLite built-in
    ''' functions, so the connection that executes this must have them registered.
    ''' </summary>
    Public Function GetBioDataXML(ByVal TripID As Integer) As SQLiteCommand
        Dim SelectCommand As New SQLiteCommand
        ' Halibut measured in Inches are converted to centimetres, Centimeters rows pass through
        ' as they are, and Pounds rows become kilograms in the weight column. Each branch fills
        ' the remaining columns with NULL, apart from halibut_quota_catch 'N'. Halibut recorded as
        ' Pieces are not included. Every branch lists the same eleven columns in the same order,
        ' as UNION ALL requires.
        Dim halibutBioDataQuery As String = "SELECT species_name, " & _
                                            "ConvertLength(weight, 'in', 'cm', 2) AS fork_length, " & _
                                            "NULL AS weight, NULL AS sex, NULL AS head_tag_number, " & _
                                            "NULL AS adipose_fin, 'N' AS halibut_quota_catch, " & _
                                            "NULL AS DNA, NULL AS scale_book, " & _
                                            "NULL AS scale_number, NULL AS fish_tag " & _
                                            "FROM tablet_fish WHERE species_name = 'Halibut' " & _
                                            "AND weigh_type = 'Inches' AND trip_id = @TripID " & _
                                            "UNION ALL " & _
                                            "SELECT species_name, weight AS fork_length, " & _
                                            "NULL AS weight, NULL AS sex, NULL AS head_tag_number, " & _
                                            "NULL AS adipose_fin, 'N' AS halibut_quota_catch, " & _
                                            "NULL AS DNA, NULL AS scale_book, NULL AS scale_number, " & _
                                            "NULL AS fish_tag " & _
                                            "FROM tablet_fish WHERE species_name = 'Halibut' " & _
                                            "AND weigh_type = 'Centimeters' AND trip_id = @TripID " & _
                                            "UNION ALL " & _
                                            "SELECT species_name, NULL AS fork_length, " & _
                                            "ConvertWeight(weight, 'lbs', 'kgs', 2) AS weight, " & _
                                            "NULL AS sex, NULL AS head_tag_number, NULL AS adipose_fin, 'N' AS halibut_quota_catch, NULL AS DNA, NULL AS scale_book, NULL AS scale_number, NULL AS fish_tag " & _
                                            "FROM tablet_fish WHERE species_name = 'Halibut' AND weigh_type = 'Pounds' AND trip_id = @TripID "
        ' Adipose codes are rewritten letter by letter: A becomes '0', P becomes '1', U becomes
        ' '2'. Each step only produces digits, so a later REPLACE never rewrites an earlier
        ' result. fish_tag prefixes the otolith with 'OT-'. NULLIF turns a blank otolith into
        ' NULL, and concatenating NULL yields NULL, so a bare 'OT-' is never exported.
        Dim bioDataQuery As String = "SELECT species_name, " & _
                                    "ConvertLength(fork_length, fork_length_unit, 'cm',2) AS fork_length, " & _
                                    "ConvertWeight(weight, weight_unit, 'kgs',2) AS weight, sex, " & _
                                    "head_tag_number, " & _
                                    "REPLACE(REPLACE(REPLACE(adipose_fin, 'A','0'), 'P','1'), 'U','2') AS adipose_fin, " & _
                                    "'N' AS halibut_quota_catch, dna_number AS DNA, scale_book_number AS scale_book, " & _
                                    "scale_number As scale_number, " & _
                                    "'OT-' || NULLIF(otolith, '') AS fish_tag " & _
                                    "FROM tablet_bio_data LEFT JOIN tablet_trip ON tablet_bio_data.trip_id = tablet_trip.trip_id " & _
                                    "WHERE (tablet_bio_data.trip_id = @TripID) UNION ALL " & halibutBioDataQuery
        ' The outer SELECT sorts the combined rows from all four branches by species_name.
        SelectCommand.CommandText = "SELECT * FROM (" & bioDataQuery & ") " & _
                                    "ORDER BY species_name"
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        Return SelectCommand
    End Function

    ''' <summary>
    ''' GetCRESTBioDataSelectCommand returns the query that is used to export the bio data for the specified trip
    ''' </summary>
    ''' <param name="SelectCommand"></param>
    ''' <param name="TripID"></param>
    ''' <remarks>SelectCommand is passed by reference.</remarks>
    Public Shared Sub GetCRESTBioDataSelectCommand(ByRef SelectCommand As SQLiteCommand, ByVal TripID As Integer)
        ' Fills the caller's command with the bio export in the seven-column CREST layout. Halibut
        ' come from tablet_fish in Inches, converted to cm with sex 'U', and in Pounds, converted
        ' to kg. Halibut recorded in Centimeters, which GetBioDataXML includes, do not appear
        ' here. Halibut rows export 0 for HalibutQuotaCatch, as the bio rows do.
        Dim halibutBioDataQuery As String = "SELECT species_name AS Species, " & _
                                             "ConvertLength(weight, 'in', 'cm', 2) AS Length, " & _
                                             "NULL AS Weight, " & _
                                             "'U' AS Sex, " & _
                                             "NULL AS HeadTagNumber, " & _
                                             "NULL AS AdiposeClipped, " & _
                                             "0 AS HalibutQuotaCatch " & _
                                             "FROM tablet_fish WHERE species_name = 'Halibut' " & _
                                             "AND weigh_type = 'Inches' AND trip_id = @TripID " & _
                                             "UNION ALL " & _
                                             "SELECT species_name AS Species, " & _
                                             "NULL AS Length, " & _
                                             "ConvertWeight(weight, 'lbs', 'kgs', 2) AS Weight, " & _
                                             "NULL AS Sex, " & _
                                             "NULL AS HeadTagNumber, " & _
                                             "NULL AS AdiposeClipped, " & _
                                             "0 AS HalibutQuotaCatch " & _
                                             "FROM tablet_fish WHERE species_name = 'Halibut' " & _
                                             "AND weigh_type = 'Pounds' AND trip_id = @TripID "

        ' These digits are the reverse of GetBioDataXML's. Here A becomes '1' and P becomes
        ' '0', and a blank or NULL value becomes 'U'. Example: 'A' exports as '1' here but as '0'
        ' there. The integer arguments to Replace are used as the text '1' and '0'. A blank or
        ' NULL sex likewise becomes 'U'.
        Dim bioDataQuery As String = "SELECT species_name AS Species, " & _
                                    "ConvertLength(fork_length, fork_length_unit, 'cm',2) AS Length, " & _
                                    "ConvertWeight(weight, weight_unit, 'kgs',2) AS Weight, " & _
                                    "COALESCE(NullIf(sex, ''), 'U') AS Sex, " & _
                                    "head_tag_number AS HeadTagNumber, " & _
                                    "COALESCE(NULLIF(Replace(Replace(adipose_fin, 'A', 1), 'P', 0), ''), 'U') AS AdiposeClipped, " & _
                                    "0 AS HalibutQuotaCatch " & _
                                    "FROM tablet_bio_data LEFT JOIN tablet_trip ON tablet_bio_data.trip_id = tablet_trip.trip_id " & _
                                    "WHERE (tablet_bio_data.trip_id = @TripID) UNION ALL " & halibutBioDataQuery

        ' tmp.* already holds a column named Species with the species name. The outer select puts
        ' species.species_code in front of it under the same name, so the result has two Species
        ' columns. SQLite matches the alias tmp.species case-insensitively. A species missing from
        ' the species table keeps a NULL code and is not dropped.
        SelectCommand.CommandText = "SELECT species.species_code AS Species, tmp.* FROM (" & bioDataQuery & ") tmp " & _
                                    "LEFT JOIN species ON tmp.species = species.species_name " & _
                                    "ORDER BY tmp.Species"
        ' Parameters is not cleared here, unlike GetCRESTCatchSelectCommand, so the caller should
        ' pass a command that does not already hold a TripID parameter.
        SelectCommand.Parameters.AddWithValue("TripID", TripID)

    End Sub

    ''' <summary>
    ''' Returns a command without connection or parameters that reads every tablet_fish row in entry
    ''' order; the caller attaches a connection.
    ''' </summary>
    Public Function GetImportRecordsForXML() As SQLiteCommand
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.CommandText = "SELECT * FROM tablet_fish ORDER BY date_entered, fish_id"

        Return SelectCommand
    End Function

    ''' <summary>
    ''' Counts unuploaded fish of one client and one fish guide on trips with the given date and
    ''' period. TripDate.Date drops the time of day, so only a stored trip_date with no time part
    ''' can match. The LEFT JOIN acts as an inner join, because the WHERE tests trip columns.
    ''' </summary>
    Public Function GetRecordCount(ByVal TripDate As Date, ByVal Period As String, ByVal GuideName As String, ByVal ClientID As Integer) As Integer
        Dim RecordCount As Integer = 0
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT COUNT(*) FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id WHERE trip_date = @TripDate AND period = @Period AND tablet_fish.guide_name = @GuideName AND uploaded = @False AND client_id = @ClientID"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripDate", TripDate.Date)
        SelectCommand.Parameters.AddWithValue("Period", Period)
        SelectCommand.Parameters.AddWithValue("GuideName", GuideName)
        SelectCommand.Parameters.AddWithValue("False", False)
        SelectCommand.Parameters.AddWithValue("ClientID", ClientID)
        Try
            connection.Open()
            ' COUNT(*) comes back from ExecuteScalar as a 64-bit integer, and CInt narrows it. A
            ' count is never NULL, so no DBNull test is needed.
            RecordCount = CInt(SelectCommand.ExecuteScalar)
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return RecordCount
    End Function

    ''' <summary>
    ''' Same count without the client filter, so it covers every client of that guide and the fish
    ''' with no client.
    ''' </summary>
    Public Function GetRecordCount(ByVal TripDate As Date, ByVal Period As String, ByVal GuideName As String) As Integer
        Dim RecordCount As Integer = 0
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT COUNT(*) FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id WHERE trip_date = @TripDate AND period = @Period AND tablet_fish.guide_name = @GuideName AND uploaded = @False"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripDate", TripDate.Date)
        SelectCommand.Parameters.AddWithValue("Period", Period)
        SelectCommand.Parameters.AddWithValue("GuideName", GuideName)
        SelectCommand.Parameters.AddWithValue("False", False)
        Try
            connection.Open()
            RecordCount = CInt(SelectCommand.ExecuteScalar)
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return RecordCount
    End Function
    ''' <summary>
    ''' Counts fish on the trip that belong to a client other than ClientID. Rows with a NULL
    ''' client_id are not counted, since NULL &lt;&gt; x is never true. Example: rows for client 4,
    ''' client 7 and one unassigned row, queried with ClientID 4, give 1.
    ''' </summary>
    Public Function GetRecordCount(ByVal TripID As Integer, ByVal ClientID As Integer) As Integer
        Dim RecordCount As Integer = 0
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT COUNT(*) FROM tablet_fish WHERE trip_id = @TripID AND client_id <> @ClientID"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        SelectCommand.Parameters.AddWithValue("ClientID", ClientID)
        Try
            connection.Open()
            RecordCount = CInt(SelectCommand.ExecuteScalar)
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return RecordCount
    End Function
    ''' <summary>
    ''' Total fish rows on the trip, whatever their client, guide or room.
    ''' </summary>
    Public Function GetRecordCount(ByVal TripID As Integer) As Integer
        Dim RecordCount As Integer = 0
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT COUNT(*) FROM tablet_fish WHERE trip_id = @TripID"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        Try
            connection.Open()
            RecordCount = CInt(SelectCommand.ExecuteScalar)
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return RecordCount
    End Function

    ''' <summary>
    ''' Counts rows matching Filter over the same client join as the paged GetRecords, so both see
    ''' the same rows for a given filter. Filter must be empty or start with WHERE. The ORDER BY
    ''' does not change a single COUNT row.
    ''' </summary>
    Public Function GetRecordCount(ByVal Filter As String) As Integer
        Dim RecordCount As Integer = 0
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT COUNT(*) FROM tablet_fish LEFT OUTER JOIN client ON tablet_fish.client_id = client.client_id " & Filter & " ORDER BY client.last_name, client.first_name "
        Try
            connection.Open()
            RecordCount = CInt(SelectCommand.ExecuteScalar)
        Catch uoe As SQLiteException
            LogManager.LogException(uoe.Message)
            Throw uoe
        Finally
            connection.Close()
        End Try
        Return RecordCount
    End Function

    ''' <summary>
    ''' Returns fish whose species has a tablet_setup_species_weight row with weigh_type exactly
    ''' 'POUNDS', a case-sensitive comparison. Because the WHERE tests the joined table, fish whose
    ''' species has no setup row drop out. A species listed twice in the setup table returns each of
    ''' its fish twice.
    ''' </summary>
    Public Function GetSalmonCatchRecords(ByVal TripID As Integer) As List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim FishList As New List(Of TabletFish)
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT tablet_fish.* FROM tablet_fish LEFT JOIN tablet_setup_species_weight ON " & _
                                    "tablet_setup_species_weight.species_name = tablet_fish.species_name " & _
                                    "WHERE tablet_setup_species_weight.weigh_type = 'POUNDS' AND tablet_fish.trip_id = @TripID"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch ex As Exception
            ' Here every exception type, not only SQLiteException, is logged and rethrown.
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function

    ''' <summary>
    ''' Counts records, not fish, for one room on a trip: each tablet_fish row and each
    ''' tablet_release row counts once. Example: 3 fish rows plus 2 release rows with quantity 4
    ''' each give 5, not 11.
    ''' </summary>
    Public Function GetKeptRelNumByRoom(ByVal TripID As Integer, ByVal RoomNumber As String) As Integer
        Dim Count As Integer = 0
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT COUNT(*) FROM (" & _
                                    "SELECT species_name FROM tablet_fish WHERE trip_id = @TripID AND room_number = @RoomNumber " & _
                                    " UNION ALL " & _
                                    " SELECT species_name FROM tablet_release WHERE trip_id = @TripID AND room_number = @RoomNumber) AS tmp "
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        SelectCommand.Parameters.AddWithValue("RoomNumber", RoomNumber)

        Try
            connection.Open()
            Dim num As Object = SelectCommand.ExecuteScalar
            ' COUNT(*) returns a number even when nothing matches, so this guard does not change
            ' the result, and Count stays 0 only when no rows match.
            If num IsNot DBNull.Value Then
                Count = CInt(num)
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try
        Return Count
    End Function

    ''' <summary>
    ''' Same record count keyed by client. A NULL client_id never equals the bound value, so
    ''' unassigned rows are left out.
    ''' </summary>
    Public Function GetKeptRelNumByClient(ByVal TripID As Integer, ByVal ClientID As Integer) As Integer
        Dim Count As Integer = 0
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT COUNT(*) FROM (" & _
                                    "SELECT species_name FROM tablet_fish WHERE trip_id = @TripID AND client_id = @ClientID" & _
                                    " UNION ALL " & _
                                    " SELECT species_name FROM tablet_release WHERE trip_id = @TripID AND client_id = @ClientID) AS tmp "
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        SelectCommand.Parameters.AddWithValue("ClientID", ClientID)

        Try
            connection.Open()
            Dim num As Object = SelectCommand.ExecuteScalar
            If num IsNot DBNull.Value Then
                Count = CInt(num)
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try
        Return Count
    End Function

    ''' <summary>
    ''' Builds one species row per distinct trip, species, client and room found in tablet_fish or
    ''' tablet_release, limited to salmon or to all other species. It then attaches kept and
    ''' released records of each marking through LEFT JOINs, and maps the rows with GetTabletCatch.
    ''' ClientID NullInt adds no client filter and makes every join require a NULL client. An empty
    ''' RoomNumber adds no room filter.
    ''' </summary>
    Public Function GetCatchAllRecords(ByVal TripID As Integer, ByVal Salmon As Boolean, ByVal ClientID As Integer, ByVal RoomNumber As String) As List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim FishList As New List(Of TabletFish)
        Dim SelectCommand As New SQLiteCommand
        ' With no client given, the join tests client_id IS NULL, since = NULL never matches.
        ' Otherwise each joined record must carry the same client as its species row.
        Dim sClientWhere As String = "IS NULL"
        If ClientID <> NullInt Then sClientWhere = "= all_species.client_id"

        ' These joined subqueries are not grouped, so every matching record joins separately.
        ' Example: 2 Marked and 3 Unmarked rows for one species, client and room yield 2 × 3 = 6
        ' output rows, each carrying one weight from each side. Rooms are joined by equality, so
        ' records with a NULL room never attach.
        Dim joinKeptMarked As String = "(SELECT trip_id, date_entered, species_name, weight, client_id,room_number " & _
                                             "FROM tablet_fish WHERE marked = 'Marked' " & _
                                             "AND trip_id = @TripID) AS kept_marked " & _
                                             "ON kept_marked.trip_id = all_species.trip_id AND " & _
                                             "kept_marked.client_id " & sClientWhere & " AND " & _
                                             "kept_marked.room_number = all_species.room_number " & _
                                             " AND kept_marked.species_name = all_species.species_name "
        Dim joinKeptUnmarked As String = "(SELECT trip_id, date_entered, species_name, weight, client_id, room_number FROM tablet_fish " & _
                                            "WHERE marked = 'Unmarked' AND trip_id = @TripID) AS kept_unmarked " & _
                                            "ON kept_unmarked.trip_id = all_species.trip_id AND " & _
                                            "kept_unmarked.client_id " & sClientWhere & " AND " & _
                                            "kept_unmarked.room_number = all_species.room_number AND " & _
                                            "kept_unmarked.species_name = all_species.species_name "

        ' This branch covers '', 'Unknown' and NULL markings and leaves Halibut out, because
        ' Halibut rows are joined separately as halibut_kept. The trip test inside the parentheses
        ' binds only to marked IS NULL, but the join on trip_id still limits matches to this trip.
        Dim joinKeptUnknown As String = "(SELECT trip_id, date_entered, species_name, weight, client_id, room_number FROM tablet_fish " & _
                                        "WHERE (marked = '' or marked = 'Unknown' or marked IS NULL " & _
                                        "AND trip_id = @TripID) AND species_name <> 'Halibut') AS kept_unknown " & _
                                        "ON kept_unknown.trip_id = all_species.trip_id AND " & _
                                        "kept_unknown.client_id " & sClientWhere & " AND " & _
                                        "kept_unknown.room_number = all_species.room_number AND " & _
                                        "kept_unknown.species_name = all_species.species_name "

        ' Release joins expose quantity rather than weight, and each joined release row is a
        ' separate match, just like the tablet_fish joins.
        Dim joinRelMarked As String = "(SELECT trip_id, date_entered, species_name, quantity, client_id, room_number FROM " & _
                                        "tablet_release WHERE marked = 'Marked' AND " & _
                                        "trip_id = @TripID) AS rel_marked " & _
                                        "ON rel_marked.trip_id = all_species.trip_id AND " &
                                        "rel_marked.client_id " & sClientWhere & " AND " & _
                                        "rel_marked.room_number = all_species.room_number AND " & _
                                        "rel_marked.species_name = all_species.species_name "

        Dim joinRelUnmarked As String = "(SELECT trip_id, date_entered, species_name, quantity, client_id, room_number FROM " & _
                                        "tablet_release WHERE marked='Unmarked' AND " & _
                                        "trip_id = @TripID) AS rel_unmarked " & _
                                        "ON rel_unmarked.trip_id = all_species.trip_id AND " & _
                                        "rel_unmarked.client_id " & sClientWhere & " AND " & _
                                        "rel_unmarked.room_number = all_species.room_number  AND " & _
                                        "rel_unmarked.species_name = all_species.species_name "


        Dim joinRelUnknown As String = "(SELECT trip_id, date_entered, species_name, quantity, client_id, room_number FROM " & _
                                        "tablet_release WHERE (marked='Unknown' or marked = '' or marked IS NULL " & _
                                        "AND trip_id = @TripID) AND trip_id = @TripID) AS rel_unknown " & _
                                        "ON rel_unknown.trip_id = all_species.trip_id AND " & _
                                        "rel_unknown.client_id " & sClientWhere & " AND " & _
                                        "rel_unknown.room_number = all_species.room_number  AND " & _
                                        "rel_unknown.species_name = all_species.species_name "


        ' Every Halibut row of the trip joins here whatever its marking. Its weight is exposed as
        ' pieces, which the outer select renames halibut_kept.
        Dim joinHalibutKept As String = "(SELECT trip_id, date_entered, species_name, weight AS pieces, client_id, room_number FROM tablet_fish WHERE species_name = 'Halibut' and trip_id =  @TripID ) AS halibut_kept " & _
                                    "ON halibut_kept.trip_id = all_species.trip_id AND halibut_kept.species_name = all_species.species_name AND halibut_kept.client_id " & sClientWhere & " AND halibut_kept.room_number = all_species.room_number "

        ' Salmon means a used species whose upper-cased name is Chinook, Coho, Chum, Pink, Sockeye
        ' or Steelhead. The Yelloweye test cannot remove any of those names.
        Dim sWhere As String = "WHERE tablet_setup_species_weight.used = 1 AND UPPER(tablet_setup_species_weight.species_name) <> 'YELLOWEYE' AND (UPPER(tablet_setup_species_weight.species_name) = 'CHINOOK' OR UPPER(tablet_setup_species_weight.species_name) = 'COHO' OR " & _
                                "UPPER(tablet_setup_species_weight.species_name) = 'CHUM' OR UPPER(tablet_setup_species_weight.species_name) = 'PINK' OR " & _
                                "UPPER(tablet_setup_species_weight.species_name) = 'SOCKEYE' OR UPPER(tablet_setup_species_weight.species_name) = 'STEELHEAD') "
        ' The non-salmon filter keeps used species named exactly 'Halibut', named Yelloweye in any
        ' case, or outside the salmon list. Together the two filters place every used species on
        ' exactly one side.
        If Salmon = False Then sWhere = "WHERE tablet_setup_species_weight.used = 1 AND ((tablet_setup_species_weight.species_name = 'Halibut') OR UPPER(tablet_setup_species_weight.species_name) = 'YELLOWEYE' OR (NOT (UPPER(tablet_setup_species_weight.species_name) = 'CHINOOK' OR " & _
                                "UPPER(tablet_setup_species_weight.species_name) = 'COHO' OR " & _
                                "UPPER(tablet_setup_species_weight.species_name) = 'CHUM' OR UPPER(tablet_setup_species_weight.species_name) = 'PINK' OR " & _
                                "UPPER(tablet_setup_species_weight.species_name) = 'SOCKEYE' OR UPPER(tablet_setup_species_weight.species_name) = 'STEELHEAD'))) "

        ' UNION removes duplicates, so each trip, species, client and room combination appears
        ' once before the setup join. Species without a setup row fail the used = 1 test, because
        ' used is NULL, and drop out.
        Dim unionSpecies As String = "SELECT * FROM(SELECT trip_id, species_name, client_id, room_number FROM tablet_fish " & _
                                     "UNION SELECT trip_id,species_name, client_id, room_number FROM tablet_release) as tmp " & _
                                            "LEFT JOIN tablet_setup_species_weight ON tablet_setup_species_weight.species_name = tmp.species_name " & _
                                            sWhere

        ' Applied to the combined species rows after the joins, restricting them to this trip and,
        ' when given, one client and one room.
        Dim allSpeciesFilter As String = "WHERE all_species.trip_id = @TripID "
        If ClientID <> NullInt Then allSpeciesFilter &= " AND all_species.client_id = @ClientID"
        If RoomNumber <> "" Then allSpeciesFilter &= " AND all_species.room_number = @RoomNumber"

        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT all_species.*, " & _
                                    "kept_marked.weight as kept_marked, " & _
                                    "kept_unmarked.weight as kept_unmarked, " & _
                                    "kept_unknown.weight as kept_unknown, " & _
                                    "rel_marked.quantity as rel_marked, " & _
                                    "rel_unmarked.quantity as rel_unmarked, " & _
                                    "rel_unknown.quantity as rel_unknown, " & _
                                     "halibut_kept.pieces AS halibut_kept " & _
                                    "FROM ( " & unionSpecies & ") AS all_species " & _
                                    "LEFT JOIN " & _
                                            joinKeptMarked & _
                                    "LEFT JOIN " & _
                                            joinKeptUnmarked & _
                                    "LEFT JOIN " & _
                                            joinKeptUnknown & _
                                    "LEFT JOIN " & _
                                            joinRelMarked & _
                                    "LEFT JOIN " & _
                                            joinRelUnmarked & _
                                    "LEFT JOIN " & _
                                            joinRelUnknown & _
                                    "LEFT JOIN " & _
                                            joinHalibutKept & _
                                            allSpeciesFilter


        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        If ClientID <> NullInt Then
            SelectCommand.Parameters.AddWithValue("ClientID", ClientID)
        Else
            SelectCommand.Parameters.AddWithValue("ClientID", DBNull.Value)
        End If

        ' RoomNumber is bound only when its placeholder was added to allSpeciesFilter.
        If RoomNumber <> "" Then SelectCommand.Parameters.AddWithValue("RoomNumber", RoomNumber)

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletCatch(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function


    ''' <summary>
    ''' GetNonSalmonKeptAndRelRecords returns all kept and release records for the halibuts and non-salmon species on the specified trip
    ''' </summary>
    ''' <param name="TripID">TripID is an integer. The id for the trip</param>
    ''' <returns>Returns a List(Of TabletFish)</returns>
    ''' <remarks></remarks>
    Public Function GetNonSalmonKeptAndRelRecords(ByVal TripID As Integer) As List(Of TabletFish)
        Dim connection As SQLiteConnection = GetConnection()
        Dim FishList As New List(Of TabletFish)
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = connection
        ' Each fish row repeats once per release row of the same species and trip, and appears
        ' once with NULL release columns when there are none. Fish whose species has no setup row
        ' fail the <> 'POUNDS' test, because it compares NULL, and drop out. Both tables share
        ' column names, and GetTabletFish reads by name, so it sees only one column of each shared
        ' name.
        SelectCommand.CommandText = "SELECT tablet_fish.*,tablet_release.* FROM tablet_fish LEFT JOIN tablet_setup_species_weight ON" & _
                                    " tablet_setup_species_weight.species_name = tablet_fish.species_name LEFT JOIN tablet_release ON " & _
                                    "tablet_fish.species_name = tablet_release.species_name AND tablet_fish.trip_id = tablet_release.trip_id WHERE " & _
                                    "tablet_setup_species_weight.weigh_type <> 'POUNDS' AND tablet_fish.trip_id = @TripID"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function
    ''' <summary>
    ''' GetSpeciesMissingBio returns all species that appear in the bio data but not on the lodge fish records
    ''' </summary>
    ''' <param name="TripID">TripID is an integer. The id for the trip</param>
    ''' <returns>Returns a list of strings</returns>
    ''' <remarks></remarks>
    Public Function GetSpeciesMissingBio(ByVal TripID As Integer) As List(Of String)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        Dim SpeciesList As New List(Of String)
        SelectCommand.Connection = connection
        ' NOT IN compares each bio row's species with the species on the trip's fish rows. There
        ' is no DISTINCT, so a missing species with three bio rows appears three times. Errors are
        ' logged and swallowed, and the method returns whatever was collected before the failure.
        SelectCommand.CommandText = "SELECT species_name FROM tablet_bio_data WHERE trip_id = @TripID " & _
                                    "AND species_name NOT IN (SELECT species_name FROM tablet_fish " & _
                                    "WHERE trip_id = @TripID)"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            While reader.Read
                If reader("species_name") IsNot DBNull.Value Then
                    SpeciesList.Add(CStr(reader("species_name")))
                End If
            End While
            reader.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        Finally
            connection.Close()
        End Try
        Return SpeciesList
    End Function

    Public Function GetSpeciesUsed(ByVal TripID As Integer) As List(Of String)
        Dim connection As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        Dim SpeciesList As New List(Of String)
        SelectCommand.Connection = connection
        ' DISTINCT gives each species of the trip once. Errors are logged and swallowed, so a
        ' failed query returns an empty or partial list instead of throwing.
        SelectCommand.CommandText = "SELECT DISTINCT species_name FROM tablet_fish WHERE trip_id = @TripID "
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            While reader.Read
                If reader("species_name") IsNot DBNull.Value Then
                    SpeciesList.Add(reader("species_name").ToString)
                End If
            End While
            reader.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        Finally
            connection.Close()
        End Try
        Return SpeciesList
    End Function
    ''' <summary>
    ''' Returns every Halibut row of the trip with no test on the kept flag, so rows with kept False
    ''' are included too.
    ''' </summary>
    Public Function GetHalibutKeptRecords(ByVal TripID As Integer) As List(Of TabletFish)
        Dim FishList As New List(Of TabletFish)
        Dim SelectCommand As New SQLiteCommand
        Dim connection As SQLiteConnection = GetConnection()
        SelectCommand.Connection = connection
        SelectCommand.CommandText = "SELECT * FROM tablet_fish WHERE species_name = 'Halibut' and trip_id = @TripID "
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        Try
            connection.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader
            Dim aTabletFish As TabletFish = Nothing
            While reader.Read
                aTabletFish = GetTabletFish(reader)
                FishList.Add(aTabletFish)
            End While
            reader.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try
        Return FishList
    End Function
#End Region

#Region "UpdateRecord"
    ''' <summary>
    ''' Updates one fish row and the trip totals in a single transaction, and returns True only
    ''' after the commit. StartTransaction receives Command and Tran as Nothing and must return the
    ''' open command and transaction through its ByRef parameters. A SQLiteException rolls back and
    ''' returns False. Other exceptions propagate after Finally closes the connection.
    ''' </summary>
    Public Function UpdateRecord(ByVal TripID As Integer, ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal ClientID As Integer, ByVal SpeciesName As String, ByVal Weight As Decimal, ByVal Kept As Boolean, ByVal Marked As String, _
                                          ByVal LocationName As String, ByVal SideA As Integer, ByVal SideB As Integer, ByVal WeighType As String, ByVal GuideName As String, ByVal RoomNumber As String, ByVal DockHand As Integer, ByVal FishIDOld As Integer)
        Dim AllOK As Boolean = False
        Dim Connection As SQLiteConnection = GetConnection()
        Dim Command As SQLiteCommand = Nothing
        Dim Tran As SQLiteTransaction = Nothing
        Try
            StartTransaction(Connection, Command, Tran)

            UpdateFish(TripID, ClientID, SpeciesName, Weight, Kept, Marked, LocationName, SideA, SideB, WeighType, GuideName, RoomNumber, DockHand, FishIDOld, Command)
            Dim TabletTripBroker As New TabletTripBroker
            ' UpdateTotals runs on the same command, so the totals change and the fish update
            ' commit or roll back together.
            TabletTripBroker.UpdateTotals(TotalFishers, TotalGuides, TotalBoats, NoCatch, TripID, Command)
            Tran.Commit()
            AllOK = True
        Catch SqlEx As SQLiteException
            If Tran IsNot Nothing Then Tran.Rollback()
            LogManager.LogException(SqlEx.Message)
        Finally
            Connection.Close()
        End Try
        Return AllOK
    End Function

#End Region

#Region "UpdateRecords"
    ''' <summary>
    ''' Rewrites every editable column of the row identified by FishIDOld, including trip_id and
    ''' weigh_type, while fish_id itself stays unchanged. NullInt for client, sides or dock hand,
    ''' and an empty GuideName, are stored as NULL, the same way InsertFish saves them. The command
    ''' must already be bound to an open connection and transaction.
    ''' </summary>
    Private Sub UpdateFish(ByVal TripID As Integer, ByVal ClientID As Integer, ByVal SpeciesName As String, ByVal Weight As Decimal, ByVal Kept As Boolean, ByVal Marked As String, _
                               ByVal LocationName As String, ByVal SideA As Integer, ByVal SideB As Integer, ByVal WeighType As String, ByVal GuideName As String, ByVal RoomNumber As String, ByVal DockHand As Integer, ByVal FishIDOld As Integer, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "UPDATE tablet_fish SET client_id = @ClientID, species_name = @SpeciesName, weight = @Weight, " & _
                                                    "kept = @Kept, marked = @Marked, location_name = @LocationName, " & _
                                                    "trip_id = @TripID, side_a = @SideA, side_b = @SideB, weigh_type = @WeighType, " & _
                                                    "guide_name = @GuideName, room_number = @RoomNumber, dock_hand = @DockHand " & _
                                                    "WHERE fish_id = @FishIDOld"
        ActionCommand.Parameters.Clear()
        If ClientID = NullInt Then
            ActionCommand.Parameters.AddWithValue("ClientID", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("ClientID", ClientID)
        End If
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ActionCommand.Parameters.AddWithValue("Weight", Weight)
        ActionCommand.Parameters.AddWithValue("Kept", Kept)
        ActionCommand.Parameters.AddWithValue("Marked", Marked)
        ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        If SideA = NullInt Then
            ActionCommand.Parameters.AddWithValue("SideA", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("SideA", SideA)
        End If
        If SideB = NullInt Then
            ActionCommand.Parameters.AddWithValue("SideB", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("SideB", SideB)
        End If
        ActionCommand.Parameters.AddWithValue("WeighType", WeighType)
        If GuideName = "" Then
            ActionCommand.Parameters.AddWithValue("GuideName", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("GuideName", GuideName)
        End If
        ActionCommand.Parameters.AddWithValue("RoomNumber", RoomNumber)
        If DockHand = NullInt Then
            ActionCommand.Parameters.AddWithValue("DockHand", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("DockHand", DockHand)
        End If
        ActionCommand.Parameters.AddWithValue("FishIDOld", FishIDOld)
        ActionCommand.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Updates each fish in the list by its FishID in one transaction, using the class-level
    ''' command and transaction fields. The per-row update leaves weigh_type untouched, unlike
    ''' UpdateFish. An empty list still commits and returns True. A SQLiteException on any row rolls
    ''' back all earlier rows of the list.
    ''' </summary>
    Public Function UpdateRecords(ByVal TabletFishList As List(Of TabletFish)) As Boolean
        Dim Connection As SQLiteConnection = GetConnection()
        Dim AllOK As Boolean = False
        Try
            ' StartTransaction stores the new command and transaction in the shared fields,
            ' replacing whatever an earlier call left there.
            StartTransaction(Connection, TabletFishCommand, TabletFishTran)
            For i = 0 To TabletFishList.Count - 1
                With TabletFishList(i)
                    UpdateTabletFish(.ClientID, .SpeciesName, .Weight, .Kept, .Marked, .LocationName, .SideA, .SideB, .TripID, .GuideName, .RoomNumber, .DockHand, .FishID, TabletFishCommand)
                End With
            Next
            TabletFishTran.Commit()
            AllOK = True
        Catch SqlEx As SQLiteException
            If TabletFishTran IsNot Nothing Then TabletFishTran.Rollback()
            LogManager.LogException(SqlEx.Message)
        Finally
            Connection.Close()
        End Try
        Return AllOK
    End Function
    ''' <summary>
    ''' A public form of the row update for callers that hold their own transaction command. It
    ''' writes the same columns as UpdateFish except weigh_type, with the same NULL mapping for
    ''' client, sides, guide and dock hand.
    ''' </summary>
    Public Sub UpdateTabletFish(ByVal ClientID As Integer, ByVal SpeciesName As String, ByVal Weight As Decimal, ByVal Kept As Boolean, ByVal Marked As String,
                               ByVal LocationName As String, ByVal SideA As Integer, ByVal SideB As Integer, ByVal TripID As Integer, ByVal GuideName As String,
                               ByVal RoomNumber As String, ByVal DockHand As Integer, ByVal FishIDOld As Integer, ByVal TabletFishCommand As SQLiteCommand)
        TabletFishCommand.CommandText = "UPDATE tablet_fish SET client_id = @ClientID, species_name = @SpeciesName, weight = @Weight, " & _
                                                    "kept = @Kept, marked = @Marked, trip_id = @TripID, location_name = @LocationName, " & _
                                                    "side_a = @SideA, side_b = @SideB, guide_name = @GuideName, room_number = @RoomNumber, " & _
                                                    "dock_hand = @DockHand WHERE fish_id = @FishIDOld"
        TabletFishCommand.Parameters.Clear()
        If ClientID = NullInt Then
            TabletFishCommand.Parameters.AddWithValue("ClientID", DBNull.Value)
        Else
            TabletFishCommand.Parameters.AddWithValue("ClientID", ClientID)
        End If
        TabletFishCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        TabletFishCommand.Parameters.AddWithValue("Weight", Weight)
        TabletFishCommand.Parameters.AddWithValue("Kept", Kept)
        TabletFishCommand.Parameters.AddWithValue("Marked", Marked)
        TabletFishCommand.Parameters.AddWithValue("LocationName", LocationName)
        If SideA <> NullInt Then
            TabletFishCommand.Parameters.AddWithValue("SideA", SideA)
        Else
            TabletFishCommand.Parameters.AddWithValue("SideA", DBNull.Value)
        End If
        If SideB <> NullInt Then
            TabletFishCommand.Parameters.AddWithValue("SideB", SideB)
        Else
            TabletFishCommand.Parameters.AddWithValue("SideB", DBNull.Value)
        End If
        TabletFishCommand.Parameters.AddWithValue("TripID", TripID)
        If GuideName = "" Then
            TabletFishCommand.Parameters.AddWithValue("GuideName", DBNull.Value)
        Else
            TabletFishCommand.Parameters.AddWithValue("GuideName", GuideName)
        End If
        TabletFishCommand.Parameters.AddWithValue("RoomNumber", RoomNumber)
        If DockHand = NullInt Then
            TabletFishCommand.Parameters.AddWithValue("DockHand", DBNull.Value)
        Else
            TabletFishCommand.Parameters.AddWithValue("DockHand", DockHand)
        End If
        TabletFishCommand.Parameters.AddWithValue("FishIDOld", FishIDOld)
        TabletFishCommand.ExecuteNonQuery()
    End Sub
#End Region

#Region "InsertRecord"

    ''' <summary>
    ''' Inserts one fish, optionally deletes a release row, and updates the trip totals in one
    ''' transaction. All three commit together, or all roll back on a SQLiteException, in which case
    ''' the method returns False.
    ''' </summary>
    Public Function InsertRecord(ByVal TripID As Integer, ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal DateEntered As Date, ByVal ClientID As Integer, ByVal SpeciesName As String, ByVal Weight As Decimal, ByVal Kept As Boolean, ByVal Marked As String, _
                                           ByVal LocationName As String, ByVal SideA As Integer, ByVal SideB As Integer, ByVal WeighType As String, ByVal GuideName As String, ByVal RoomNumber As String, ByVal DockHand As Integer, ByVal ReleaseID As Integer) As Boolean
        Dim AllOK As Boolean = False
        Dim Connection As SQLiteConnection = GetConnection()
        Dim Command As SQLiteCommand = Nothing
        Dim Tran As SQLiteTransaction = Nothing
        Try
            StartTransaction(Connection, Command, Tran)
            InsertFish(TripID, DateEntered, ClientID, SpeciesName, Weight, _
                         Kept, Marked, LocationName, SideA, SideB, WeighType, GuideName, RoomNumber, DockHand, Command)

            Dim TabletReleaseBroker As New TabletReleaseBroker
            ' A ReleaseID other than NullInt removes that tablet_release row in the same
            ' transaction as the insert, so the new fish row and the removed release are never
            ' left half-applied.
            If ReleaseID <> NullInt Then
                TabletReleaseBroker.DeleteTabletReleaseByReleaseID(ReleaseID, Command)
            End If

            Dim TabletTripBroker As New TabletTripBroker
            TabletTripBroker.UpdateTotals(TotalFishers, TotalGuides, TotalBoats, NoCatch, TripID, Command)
            Tran.Commit()
            AllOK = True
        Catch SqlEx As SQLiteException
            If Tran IsNot Nothing Then Tran.Rollback()
            LogManager.LogException(SqlEx.Message)
        Finally
            Connection.Close()
        End Try
        Return AllOK
    End Function
    ''' <summary>
    ''' Deletes existing Halibut rows for one scope, then inserts the whole list and updates the
    ''' totals, all in one transaction. The scope comes from the first item only: its client if set,
    ''' else its guide, else its room, else the whole trip. Example: first item on trip 5 with
    ''' client 12 deletes every Halibut row of client 12 on trip 5. List items of other species are
    ''' only added. An empty list changes nothing and returns True.
    ''' </summary>
    Public Function InsertRecords(ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal FishList As List(Of TabletFish)) As Boolean
        Dim AllOK As Boolean = False
        Dim Connection As SQLiteConnection = GetConnection()
        Dim Command As SQLiteCommand = Nothing
        Dim Tran As SQLiteTransaction = Nothing
        Try
            StartTransaction(Connection, Command, Tran)
            ' The delete always targets "Halibut", whatever species the list holds, so a list
            ' without Halibut still clears that scope's Halibut rows before inserting.
            If (FishList.Count > 0) AndAlso (FishList(0).ClientID <> NullInt) Then
                DeleteTabletFishByTripClient(FishList(0).TripID, FishList(0).ClientID, "Halibut", Command)
            ElseIf (FishList.Count > 0) AndAlso (FishList(0).GuideName <> "") Then
                DeleteTabletFishByTripGuide(FishList(0).TripID, FishList(0).GuideName, "Halibut", Command)
            ElseIf (FishList.Count > 0) AndAlso (FishList(0).RoomNumber <> "") Then
                DeleteTabletFishByTripRoom(FishList(0).TripID, FishList(0).RoomNumber, "Halibut", Command)
            ElseIf (FishList.Count > 0) Then
                DeleteTabletFishByTripAndSpecies(FishList(0).TripID, "Halibut", Command)
            End If
            For i = 0 To FishList.Count - 1
                With FishList(i)
                    InsertFish(.TripID, .DateEntered, .ClientID, .SpeciesName, .Weight, _
                                 .Kept, .Marked, .LocationName, .SideA, .SideB, .WeighType, .GuideName, .RoomNumber, .DockHand, Command)
                End With
            Next
            Dim TabletTripBroker As New TabletTripBroker
            ' Totals use the first item's trip, so the list must belong to a single trip; with an
            ' empty list the totals are not touched.
            If FishList.Count > 0 Then TabletTripBroker.UpdateTotals(TotalFishers, TotalGuides, TotalBoats, NoCatch, FishList(0).TripID, Command)
            Tran.Commit()
            AllOK = True
        Catch SqlEx As SQLiteException
            If Tran IsNot Nothing Then Tran.Rollback()
            LogManager.LogException(SqlEx.Message)
        Finally
            Connection.Close()
        End Try
        Return AllOK
    End Function
    ''' <summary>
    ''' Inserts one row on the caller's transaction command. fish_id is not in the column list, so
    ''' the table supplies it. NullInt for client, sides and dock hand, and an empty GuideName,
    ''' become NULL, so GetTabletFish reads them back as NullInt or an empty string.
    ''' </summary>
    Private Sub InsertFish(ByVal TripID As Integer, ByVal DateEntered As Date, ByVal ClientID As Integer, ByVal SpeciesName As String, ByVal Weight As Decimal, ByVal Kept As Boolean, _
                           ByVal Marked As String, ByVal LocationName As String, ByVal SideA As Integer, ByVal SideB As Integer, ByVal WeighType As String, ByVal GuideName As String, ByVal RoomNumber As String, ByVal DockHand As Integer, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "INSERT INTO tablet_fish(trip_id, date_entered, client_id, species_name, " & _
                                                    "weight, kept, marked, location_name, side_a, side_b, weigh_type, " & _
                                                    "guide_name, room_number, dock_hand) " & _
                                                    "VALUES(@TripID, @DateEntered, @ClientID, @SpeciesName, " & _
                                                    "@Weight, @Kept, @Marked, @LocationName, @SideA, @SideB, @WeighType, " & _
                                                    "@GuideName, @RoomNumber, @DockHand)"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("DateEntered", DateEntered)
        If ClientID = NullInt Then
            ActionCommand.Parameters.AddWithValue("ClientID", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("ClientID", ClientID)
        End If
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ActionCommand.Parameters.AddWithValue("Weight", Weight)
        ActionCommand.Parameters.AddWithValue("Kept", Kept)
        ActionCommand.Parameters.AddWithValue("Marked", Marked)
        ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
        If SideA = NullInt Then
            ActionCommand.Parameters.AddWithValue("SideA", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("SideA", SideA)
        End If
        If SideB = NullInt Then
            ActionCommand.Parameters.AddWithValue("SideB", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("SideB", SideB)
        End If
        ActionCommand.Parameters.AddWithValue("WeighType", WeighType)
        If GuideName = "" Then
            ActionCommand.Parameters.AddWithValue("GuideName", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("GuideName", GuideName)
        End If
        ActionCommand.Parameters.AddWithValue("RoomNumber", RoomNumber)
        If DockHand = NullInt Then
            ActionCommand.Parameters.AddWithValue("DockHand", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("DockHand", DockHand)
        End If
        ActionCommand.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' A public variant of InsertFish that stores GuideName as given, so an empty name is saved as
    ''' '' instead of NULL. Queries that test guide_name IS NULL, such as GetPiecesRecord, will not
    ''' match rows saved here with an empty guide.
    ''' </summary>
    Public Sub InsertTabletFish(ByVal TripID As Integer, ByVal DateEntered As Date, ByVal ClientID As Integer, ByVal SpeciesName As String, ByVal Weight As Decimal, ByVal Kept As Boolean, _
                           ByVal Marked As String, ByVal LocationName As String, ByVal SideA As Integer, ByVal SideB As Integer, ByVal WeighType As String, ByVal GuideName As String, ByVal RoomNumber As String, ByVal DockHand As Integer, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "INSERT INTO tablet_fish(trip_id, date_entered, client_id, species_name, " & _
                                                    "weight, kept, marked, location_name, side_a, side_b, weigh_type, " & _
                                                    "guide_name, room_number, dock_hand) " & _
                                                    "VALUES(@TripID, @DateEntered, @ClientID, @SpeciesName, " & _
                                                    "@Weight, @Kept, @Marked, @LocationName, @SideA, @SideB, @WeighType, " & _
                                                    "@GuideName, @RoomNumber, @DockHand)"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("DateEntered", DateEntered)
        If ClientID = NullInt Then
            ActionCommand.Parameters.AddWithValue("ClientID", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("ClientID", ClientID)
        End If
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ActionCommand.Parameters.AddWithValue("Weight", Weight)
        ActionCommand.Parameters.AddWithValue("Kept", Kept)
        ActionCommand.Parameters.AddWithValue("Marked", Marked)
        ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
        If SideA = NullInt Then
            ActionCommand.Parameters.AddWithValue("SideA", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("SideA", SideA)
        End If
        If SideB = NullInt Then
            ActionCommand.Parameters.AddWithValue("SideB", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("SideB", SideB)
        End If
        ActionCommand.Parameters.AddWithValue("WeighType", WeighType)
        ActionCommand.Parameters.AddWithValue("GuideName", GuideName)
        ActionCommand.Parameters.AddWithValue("RoomNumber", RoomNumber)
        If DockHand = NullInt Then
            ActionCommand.Parameters.AddWithValue("DockHand", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("DockHand", DockHand)
        End If
        ActionCommand.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Deletes every row of one client on the trip. A NULL client_id never equals the bound value,
    ''' so unassigned rows stay.
    ''' </summary>
    Public Sub DeleteTabletFish(ByVal TripID As Integer, ByVal ClientID As Integer, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM tablet_fish WHERE trip_id = @TripID AND client_id = @ClientID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("ClientID", ClientID)
        ActionCommand.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Deletes every fish row of the trip on the caller's command; the result is the same as
    ''' DeleteTabletFishByTrip.
    ''' </summary>
    Public Sub DeleteTabletFish(ByVal TripID As Integer, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM tablet_fish WHERE trip_id = @TripID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Both extra filters are optional: with ClientID NullInt and an empty RoomNumber, every row of
    ''' the trip is deleted. The space after the client test keeps the room test from running into
    ''' it.
    ''' </summary>
    Public Sub DeleteTabletFish(ByVal TripID As Integer, ByVal ClientID As Integer, ByVal RoomNumber As String, ByVal ActionCommand As SQLiteCommand)
        Dim sSQL As String = "DELETE FROM tablet_fish WHERE trip_id = @TripID "
        If ClientID <> NullInt Then
            sSQL &= "AND client_id = @ClientID "
        End If
        If RoomNumber <> "" Then
            sSQL &= "AND room_number = @RoomNumber"
        End If
        ActionCommand.CommandText = sSQL
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        If ClientID <> NullInt Then
            ActionCommand.Parameters.AddWithValue("ClientID", ClientID)
        End If
        If RoomNumber <> "" Then
            ActionCommand.Parameters.AddWithValue("RoomNumber", RoomNumber)
        End If
        ActionCommand.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Deletes a single row by key on the caller's transaction command. An unknown FishID deletes
    ''' nothing and raises no error.
    ''' </summary>
    Public Sub DeleteTabletFishByFishID(ByVal FishID As Integer, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM tablet_fish WHERE fish_id = @FishID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("FishID", FishID)
        ActionCommand.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Used by InsertRecords to clear one client's rows of a species before the new list is
    ''' inserted.
    ''' </summary>
    Private Sub DeleteTabletFishByTripClient(ByVal TripID As Integer, ByVal ClientID As Integer, ByVal SpeciesName As String, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM tablet_fish WHERE trip_id = @TripID AND client_id = @ClientID AND species_name = @SpeciesName"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("ClientID", ClientID)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ActionCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' guide_name is matched by equality, so rows whose guide_name is NULL are not deleted.
    ''' </summary>
    Private Sub DeleteTabletFishByTripGuide(ByVal TripID As Integer, ByVal GuideName As String, ByVal SpeciesName As String, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM tablet_fish WHERE trip_id = @TripID AND guide_name = @GuideName AND species_name = @SpeciesName"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("GuideName", GuideName)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ActionCommand.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' An empty SpeciesName deletes the room's rows of every species on the trip. The SpeciesName
    ''' parameter is bound either way and goes unused in that case.
    ''' </summary>
    Public Sub DeleteTabletFishByTripRoom(ByVal TripID As Integer, ByVal RoomNumber As String, ByVal SpeciesName As String, ByVal ActionCommand As SQLiteCommand)
        If SpeciesName = "" Then
            ActionCommand.CommandText = "DELETE FROM tablet_fish WHERE trip_id = @TripID AND room_number = @RoomNumber"
        Else
            ActionCommand.CommandText = "DELETE FROM tablet_fish WHERE trip_id = @TripID AND room_number = @RoomNumber AND species_name = @SpeciesName"
        End If
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("RoomNumber", RoomNumber)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ActionCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Deletes one species across the whole trip. InsertRecords uses it when the first item has no
    ''' client, guide or room.
    ''' </summary>
    Private Sub DeleteTabletFishByTripAndSpecies(ByVal TripID As Integer, ByVal SpeciesName As String, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM tablet_fish WHERE trip_id = @TripID AND species_name = @SpeciesName"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ActionCommand.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Deletes all fish of the trip on the caller's command, inside whatever transaction that
    ''' command belongs to.
    ''' </summary>
    Public Sub DeleteTabletFishByTrip(ByVal TripID As Integer, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM tablet_fish WHERE trip_id = @TripID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.ExecuteNonQuery()
    End Sub

#End Region

#Region "DeleteRecord"
    ''' <summary>
    ''' Deletes one row by fish_id outside any transaction. The command is built without a
    ''' connection, so ExecuteStatement must attach and open one. A SQLiteException is logged and
    ''' gives False; the Boolean from ExecuteStatement is returned otherwise.
    ''' </summary>
    Public Function DeleteRecord(ByVal FishID As Integer) As Boolean
        Dim DeleteCommand As New SQLiteCommand
        DeleteCommand.CommandText = "DELETE FROM tablet_fish WHERE fish_id = @FishID"
        DeleteCommand.Parameters.Clear()
        DeleteCommand.Parameters.AddWithValue("FishID", FishID)
        Dim Result As Boolean = False
        Try
            Result = ExecuteStatement(DeleteCommand)
        Catch SqlEx As SQLiteException
            LogManager.LogException(SqlEx.Message)
        End Try
        Return Result
    End Function
#End Region

End Class
