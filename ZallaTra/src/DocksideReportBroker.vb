' Builds SQLite queries that sum up kept fish from trips not yet uploaded on one trip date, by
' client, by room, for the whole lodge and by guide, and returns each as an open data reader. The
' shared five-branch union from GetTabletCatchBoardCommandText feeds the client and lodge reports,
' the by-guide report repeats those branches with guide and period columns, and GetRoomFrom with
' GetInRoom supply the room joins. Every query binds @TripDate and @False, opens its connection
' and hands the still-open reader to the caller. SQLite errors are logged and rethrown.
Imports System.Text
Imports System.Data.SqlServerCe
Imports System.Data.SQLite

Public Class DocksideReportBroker : Inherits ReportBroker

  ''' <summary>
  ''' Joins five SELECTs with UNION ALL, all sharing one column layout. They cover non-halibut fish
  ''' counted in pieces, summed per group; halibut counted in pieces, taken one bio-data row at a
  ''' time as pounds, inches or centimetres according to the species setup; and fish weighed any
  ''' other way, summed. GroupBy is appended only to the first branch, so any filter or grouping the
  ''' caller passes affects nothing else.
  ''' </summary>
  Private Function GetTabletCatchBoardCommandText(ByVal GroupBy As String) As String
    Dim Stb As StringBuilder

    Stb = New StringBuilder
    'default counts fish
    Stb.Append("SELECT tag_number, license_number, client.first_name, client.last_name, species_name, kept, SUM(weight) AS weight, weigh_type, tablet_fish.client_id ")
    Stb.Append("FROM tablet_fish ")
    Stb.Append("LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id ")
    Stb.Append("LEFT JOIN client ON tablet_fish.client_id = client.client_id ")
    ' DATE() on both sides compares only the calendar day, so a stored time of day does not
    ' prevent a match.
    Stb.Append("WHERE DATE(tablet_trip.trip_date) = DATE(@TripDate) AND tablet_trip.uploaded = @False AND tablet_fish.kept <> @False AND tablet_fish.weigh_type = 'Pieces' AND tablet_fish.species_name <> 'Halibut' ")
    Stb.Append(GroupBy)
    'union for halibut pieces weigh type pounds
    Stb.Append(" UNION ALL SELECT tag_number, license_number, client.first_name, client.last_name, tablet_fish.species_name, kept, ConvertWeight(tablet_bio_data.weight, tablet_bio_data.weight_unit, 'lbs', 2) AS weight, tablet_setup_species_weight.weigh_type AS weigh_unit, tablet_fish.client_id ")
    Stb.Append("FROM tablet_bio_data ")
    Stb.Append("LEFT JOIN tablet_fish ON tablet_bio_data.trip_id = tablet_fish.trip_id ")
    Stb.Append("LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id ")
    Stb.Append("LEFT JOIN tablet_setup_species_weight ON tablet_bio_data.species_name = tablet_setup_species_weight.species_name ")
    Stb.Append("LEFT JOIN client ON tablet_fish.client_id = client.client_id ")
    Stb.Append("WHERE DATE(tablet_trip.trip_date) = DATE(@TripDate) AND tablet_trip.uploaded = @False AND tablet_fish.kept <> @False AND tablet_fish.weigh_type = 'Pieces' AND tablet_fish.species_name = 'Halibut' AND tablet_setup_species_weight.weigh_type = 'Pounds' AND tablet_bio_data.weight NOT NULL ")
    'union for halibut pieces weigh type inches
    Stb.Append("UNION ALL SELECT tag_number, license_number, client.first_name, client.last_name, tablet_fish.species_name, kept, tablet_bio_data.fork_length AS weight, tablet_setup_species_weight.weigh_type AS weigh_unit, tablet_fish.client_id ")
    Stb.Append("FROM tablet_bio_data ")
    Stb.Append("LEFT JOIN tablet_fish ON tablet_bio_data.trip_id = tablet_fish.trip_id ")
    Stb.Append("LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id ")
    Stb.Append("LEFT JOIN tablet_setup_species_weight ON tablet_bio_data.species_name = tablet_setup_species_weight.species_name ")
    Stb.Append("LEFT JOIN client ON tablet_fish.client_id = client.client_id ")
    Stb.Append("WHERE DATE(tablet_trip.trip_date) = DATE(@TripDate) AND tablet_trip.uploaded = @False AND tablet_fish.kept <> @False AND tablet_fish.weigh_type = 'Pieces' AND tablet_fish.species_name = 'Halibut' AND tablet_setup_species_weight.weigh_type = 'Inches' AND tablet_bio_data.fork_length_unit = 'in' AND tablet_bio_data.fork_length NOT NULL ")
    'union for halibut pieces weigh type centimeters
    Stb.Append("UNION ALL SELECT tag_number, license_number, client.first_name, client.last_name, tablet_fish.species_name, kept, tablet_bio_data.fork_length AS weight, tablet_setup_species_weight.weigh_type AS weigh_unit, tablet_fish.client_id ")
    Stb.Append("FROM tablet_bio_data ")
    Stb.Append("LEFT JOIN tablet_fish ON tablet_bio_data.trip_id = tablet_fish.trip_id ")
    Stb.Append("LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id ")
    Stb.Append("LEFT JOIN tablet_setup_species_weight ON tablet_bio_data.species_name = tablet_setup_species_weight.species_name ")
    Stb.Append("LEFT JOIN client ON tablet_fish.client_id = client.client_id ")
    Stb.Append("WHERE DATE(tablet_trip.trip_date) = DATE(@TripDate) AND tablet_trip.uploaded = @False AND tablet_fish.kept <> @False AND tablet_fish.weigh_type = 'Pieces' AND tablet_fish.species_name = 'Halibut' AND tablet_setup_species_weight.weigh_type = 'Centimeters' AND tablet_bio_data.fork_length_unit = 'cm' AND tablet_bio_data.fork_length NOT NULL ")
    'weigh type, not pieces
    Stb.Append("UNION ALL SELECT tag_number, license_number, client.first_name, client.last_name, species_name, kept, SUM(weight) AS weight, weigh_type, tablet_fish.client_id ")
    Stb.Append("FROM tablet_fish ")
    Stb.Append("LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id ")
    Stb.Append("LEFT JOIN client ON tablet_fish.client_id = client.client_id ")
    Stb.Append("WHERE DATE(tablet_trip.trip_date) = DATE(@TripDate) AND tablet_trip.uploaded = @False AND tablet_fish.kept <> @False AND tablet_fish.weigh_type <> 'Pieces' ")

    ' The outer filter drops rows without a species, such as the empty aggregate row from the last
    ' branch.
    Return "SELECT * FROM (" & Stb.ToString & ") WHERE species_name IS NOT NULL "
  End Function

  Public Function GetTabletCatchBoardReport(ByVal TripDate As Date) As SQLiteDataReader
    Dim Connection As SQLiteConnection
    Dim Reader As SQLiteDataReader = Nothing
    Connection = GetConnection()
    Dim Command As New SQLiteCommand
    ' The shared filter is prefixed with AND so it can follow the first branch's WHERE clause; an
    ' empty filter adds nothing.
    Dim Where As String = TabletReportBroker.GetWhere

    If Where <> "" Then
      Where = " AND " & Where
    End If

    Command.Connection = Connection
    ' Groups per client and species; fish without a client fall into the same group as client id
    ' 0.
    Command.CommandText = GetTabletCatchBoardCommandText(Where & " GROUP BY COALESCE(tablet_fish.client_id, 0), species_name")


    Command.Parameters.Clear()
    Command.Parameters.AddWithValue("TripDate", TripDate.Date)
    ' Both named parameters must be bound because every branch of the union uses them; a NULL kept
    ' also fails the kept <> @False test.
    Command.Parameters.AddWithValue("False", False)

    Try
      Connection.Open()
      ' The connection stays open for the returned reader, and closing it is left to whoever reads
      ' the result.
      Reader = Command.ExecuteReader()
    Catch ex As SQLiteException
      LogManager.LogException(ex.Message)
      Throw ex
    End Try

    GetTabletCatchBoardReport = Reader
  End Function

  ''' <summary>
  ''' Matches each fish's room to the clients staying in it on the trip date, counting the ends of
  ''' the stay by trip period. For a stay from the 10th to the 12th, an AM trip matches on the 11th
  ''' and 12th, a PM trip on the 10th and 11th, and any other period on all three days.
  ''' </summary>
  Public Shared Function GetRoomFrom() As String
    Return "FROM tablet_fish " & _
           "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
           "LEFT JOIN client ON ((GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) = 'AM' AND DATE(tablet_trip.trip_date) > DATE(client.start_date) AND DATE(tablet_trip.trip_date) <= DATE(client.end_date)) OR (GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) = 'PM' AND DATE(tablet_trip.trip_date) >= DATE(client.start_date) AND DATE(tablet_trip.trip_date) < DATE(client.end_date)) OR (GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) <> 'PM' AND GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) <> 'AM' AND DATE(tablet_trip.trip_date) >= DATE(client.start_date) AND DATE(tablet_trip.trip_date) <= DATE(client.end_date))) AND client.tag_number = tablet_fish.room_number "
  End Function

  Public Shared Function GetInRoom() As String
    Dim sql As String = "SELECT DISTINCT tablet_fish.room_number, client.first_name || ' ' || COALESCE(client.last_name, '') AS in_room, tablet_fish.fish_id " & GetRoomFrom() & _
                        " WHERE DATE(tablet_trip.trip_date) = (DATE(@TripDate)) "

    Return "SELECT Replace(GROUP_CONCAT(DISTINCT in_room), ',', ', ') AS in_room, fish_id FROM (" & sql & ") GROUP BY fish_id "
  End Function

  Public Function GetTabletCatchBoardRoomReport(ByVal TripDate As Date) As SQLiteDataReader
    Dim Connection As SQLiteConnection
    Dim Reader As SQLiteDataReader = Nothing
    Connection = GetConnection()
    Dim Command As New SQLiteCommand
    Dim Where As String = TabletReportBroker.GetWhere

    If Where <> "" Then
      Where = " AND " & Where
    End If

    Command.Connection = Connection
    ' Keeps the column names and order of the client report, putting the room number in tag_number
    ' and the guest list in license_number and client_id, and groups rows per room and species.
    ' The ORDER BY sorts rooms numerically first, so room 2 comes before room 10, and uses the
    ' text value to break ties such as non-numeric rooms that cast to 0.
    Command.CommandText = "SELECT tablet_fish.room_number AS tag_number, ir.in_room AS license_number, client.first_name, client.last_name, species_name, kept, SUM(weight) AS weight, weigh_type, ir.in_room AS client_id " &
                          GetRoomFrom() & " LEFT JOIN (" & GetInRoom() & ") ir ON ir.fish_id = tablet_fish.fish_id " &
                          "WHERE DATE(tablet_trip.trip_date) = DATE(@TripDate) AND tablet_trip.uploaded = @False AND tablet_fish.kept <> @False" & Where & " " &
                          "GROUP BY tablet_fish.room_number, tablet_fish.species_name ORDER BY CAST(tablet_fish.room_number AS INTEGER), CAST(tablet_fish.room_number AS VARCHAR)"

    Command.Parameters.Clear()
    Command.Parameters.AddWithValue("TripDate", TripDate.Date)
    Command.Parameters.AddWithValue("False", False)

    Try
      Connection.Open()
      Reader = Command.ExecuteReader()
    Catch ex As SQLiteException
      LogManager.LogException(ex.Message)
      Throw ex
    End Try

    GetTabletCatchBoardRoomReport = Reader
  End Function

  Public Function GetTabletCatchBoardLodgeReport(ByVal TripDate As Date) As SQLiteDataReader
    Dim Connection As SQLiteConnection
    Dim Reader As SQLiteDataReader = Nothing
    Connection = GetConnection()
    Dim Command As New SQLiteCommand

    Command.Connection = Connection
    ' The lodge view applies no shared filter and groups the first branch by species alone.
    ' Replace rewrites the trailing client_id column of all five SELECTs to COALESCE(client_id, 0)
    ' AS client_id, so fish without a client report 0; the join conditions are left untouched
    ' because no comma comes before them.
    Command.CommandText = GetTabletCatchBoardCommandText("GROUP BY species_name").Replace(", tablet_fish.client_id", ", COALESCE(tablet_fish.client_id, 0) AS client_id")

    Command.Parameters.Clear()
    Command.Parameters.AddWithValue("TripDate", TripDate.Date)
    Command.Parameters.AddWithValue("False", False)

    Try
      Connection.Open()
      Reader = Command.ExecuteReader()
    Catch ex As SQLiteException
      LogManager.LogException(ex.Message)
      Throw ex
    End Try

    GetTabletCatchBoardLodgeReport = Reader
  End Function

  Public Function GetTabletCatchBoardReportByGuide(ByVal TripDate As Date) As SQLiteDataReader
    Dim Connection As SQLiteConnection
    Dim Reader As SQLiteDataReader = Nothing
    Connection = GetConnection()
    Dim Command As New SQLiteCommand

    Command.Connection = Connection
    ' Repeats the five branches of the shared union with guide name, trip id and period added, and
    ' groups the first branch per guide, period and species with NULLs folded into empty strings.
    ' trip_date is compared to @TripDate without DATE(), so only rows whose stored value equals
    ' the bound date match.
    Command.CommandText = "SELECT tablet_fish.guide_name AS guide_name, species_name, kept, SUM(weight) AS weight, weigh_type, " & _
       "tablet_trip.trip_id AS trip_id, GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) AS period " & _
       "FROM tablet_fish " & _
       "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
       "WHERE tablet_trip.trip_date = @TripDate " & _
       "AND tablet_trip.uploaded = @False AND tablet_fish.kept <> @False AND tablet_fish.weigh_type = 'Pieces' " & _
       "AND tablet_fish.species_name <> 'Halibut' " & _
       "GROUP BY COALESCE(tablet_fish.guide_name, ''), COALESCE(GetPeriod(tablet_trip.start_time, tablet_trip.stop_time), ''), tablet_fish.species_name " & _
       "UNION ALL " & _
       "SELECT tablet_fish.guide_name AS guide_name, tablet_fish.species_name, kept, ConvertWeight(tablet_bio_data.weight, tablet_bio_data.weight_unit, 'lbs', 2) AS weight, tablet_setup_species_weight.weigh_type AS weigh_unit, " & _
       "tablet_trip.trip_id AS trip_id, GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) AS period " & _
       "FROM tablet_bio_data " & _
       "LEFT JOIN tablet_fish ON tablet_bio_data.trip_id = tablet_fish.trip_id " & _
       "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
       "LEFT JOIN tablet_setup_species_weight ON tablet_bio_data.species_name = tablet_setup_species_weight.species_name " & _
       "WHERE tablet_trip.trip_date = @TripDate AND tablet_trip.uploaded = @False " & _
       "AND tablet_fish.kept <> @False AND tablet_fish.weigh_type = 'Pieces' " & _
       "AND tablet_fish.species_name = 'Halibut' " & _
       "AND tablet_setup_species_weight.weigh_type = 'Pounds' " & _
       "AND tablet_bio_data.weight NOT NULL " & _
       "UNION ALL " & _
       "SELECT tablet_fish.guide_name AS guide_name, tablet_fish.species_name, kept, tablet_bio_data.fork_length AS weight, tablet_setup_species_weight.weigh_type AS weigh_unit, " & _
       "tablet_trip.trip_id AS trip_id, GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) AS period " & _
       "FROM tablet_bio_data " & _
       "LEFT JOIN tablet_fish ON tablet_bio_data.trip_id = tablet_fish.trip_id " & _
       "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
       "LEFT JOIN tablet_setup_species_weight ON tablet_bio_data.species_name = tablet_setup_species_weight.species_name " & _
       "WHERE tablet_trip.trip_date = @TripDate AND tablet_trip.uploaded = @False " & _
       "AND tablet_fish.kept <> @False AND tablet_fish.weigh_type = 'Pieces' " & _
       "AND tablet_fish.species_name = 'Halibut' " & _
       "AND tablet_setup_species_weight.weigh_type = 'Inches' " & _
       "AND tablet_bio_data.fork_length_unit = 'in' " & _
       "AND tablet_bio_data.fork_length NOT NULL " & _
       "UNION ALL " & _
       "SELECT tablet_fish.guide_name AS guide_name, tablet_fish.species_name, kept, tablet_bio_data.fork_length AS weight, tablet_setup_species_weight.weigh_type AS weigh_unit, " & _
       "tablet_trip.trip_id AS trip_id, GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) AS period " & _
       "FROM tablet_bio_data " & _
       "LEFT JOIN tablet_fish ON tablet_bio_data.trip_id = tablet_fish.trip_id " & _
       "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
       "LEFT JOIN tablet_setup_species_weight ON tablet_bio_data.species_name = tablet_setup_species_weight.species_name " & _
       "WHERE tablet_trip.trip_date = @TripDate AND tablet_trip.uploaded = @False " & _
       "AND tablet_fish.kept <> @False AND tablet_fish.weigh_type = 'Pieces' " & _
       "AND tablet_fish.species_name = 'Halibut' " & _
       "AND tablet_setup_species_weight.weigh_type = 'Centimeters' " & _
       "AND tablet_bio_data.fork_length_unit = 'cm' " & _
       "AND tablet_bio_data.fork_length NOT NULL " & _
       "UNION ALL " & _
       "SELECT tablet_fish.guide_name AS guide_name, species_name, kept, SUM(weight) AS weight, weigh_type, " & _
       "tablet_trip.trip_id AS trip_id, GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) AS period " & _
       "FROM tablet_fish " & _
       "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " & _
       "WHERE tablet_trip.trip_date = @TripDate " & _
       "AND tablet_trip.uploaded = @False AND tablet_fish.kept <> @False AND tablet_fish.weigh_type <> 'Pieces' " & _
       "ORDER BY tablet_fish.guide_name, period"

    ' Wrapped the same way as the shared union, dropping rows with no species such as the empty
    ' aggregate row from the last branch.
    Command.CommandText = "SELECT * FROM (" & Command.CommandText & ") WHERE species_name IS NOT NULL"

    Command.Parameters.Clear()
    Command.Parameters.AddWithValue("TripDate", TripDate.Date)
    Command.Parameters.AddWithValue("False", False)

    Try
      Connection.Open()
      Reader = Command.ExecuteReader()
    Catch ex As SQLiteException
      LogManager.LogException(ex.Message)
      Throw ex
    End Try

    GetTabletCatchBoardReportByGuide = Reader
  End Function

End Class
