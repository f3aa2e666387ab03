' Reads and writes the tablet_trip table in a SQLite database and, through the fish, release,
' bio-data and angler-licence brokers, the catch rows tied to each trip. Read methods get a
' connection from GetConnection, run one query, turn each row into a TabletTrip with
' GetTabletTrip, and close the connection in Finally; a SQLiteException is logged and rethrown.
' Multi-table writes share one command and transaction created by StartTransaction, and the
' private helpers that take an ActionCommand only execute on that shared command, so the caller
' must start the transaction first and commit or roll back afterwards. A new trip's id is
' predicted as MAX(trip_id) + 1 before the insert, and its catch rows are written under that id.
' Several queries branch on Globals.CatchBy, and the export methods return commands with no
' connection for the caller to run.
Imports System.Data.SQLite

''' <summary>
''' Broker for trip rows. GetConnection, StartTransaction, ExecuteStatement and NullInt are used
''' unqualified throughout, so they must come from RelationalBroker or an imported module. Every
''' member is an instance member except GetCRESTSelectCommand, which is Shared and only builds SQL
''' text.
''' </summary>
Public Class TabletTripBroker
	Inherits RelationalBroker

	''' <summary>
	''' Holds the exception caught by DeleteRecord or DeleteTripAndCatches and is exposed through
	''' LastError. Nothing resets it on success, so after a failed call it keeps that exception
	''' until another failure in one of those two methods replaces it.
	''' </summary>
	Private m_error As Exception = Nothing

	''' <summary>
	''' Maps the current reader row to a new TabletTrip; callers must have called Read first.
	''' trip_id, date_entered, trip_date and uploaded are assigned without a NULL test, so every
	''' query passed here must select those columns with non-NULL values, or the assignment from
	''' DBNull fails with a cast error. Numeric columns that may be NULL become NullInt, times
	''' become Date.MinValue and texts become an empty string, so callers test those values instead
	''' of DBNull.
	''' </summary>
	Private Function GetTabletTrip(ByVal reader As SQLiteDataReader) As TabletTrip
		Dim trip As New TabletTrip
		With trip
			.TripID = reader("trip_id")
			.DateEntered = reader("date_entered")
			' Calling ToString on a DBNull value returns an empty string, so a NULL guide_name
			' (which the insert and update methods store for an empty GuideName) comes back as "".
			' The same holds for the other ToString reads below.
			.GuideName = reader("guide_name").ToString
			.TripDate = reader("trip_date")
			.RecordedBy = reader("recorded_by").ToString
			.Comments = reader("comments").ToString
			.Uploaded = reader("uploaded")
			.Area1 = reader("area1").ToString
			.Area2 = reader("area2").ToString
			.Area3 = reader("area3").ToString
			.LodgeName = reader("lodge_name").ToString
			' A NULL record_by becomes "", which matches what GetNotUploadedRecords compares
			' against when it filters on record_by.
			If reader("record_by") Is DBNull.Value Then
				.RecordBy = ""
			Else
				.RecordBy = reader("record_by").ToString
			End If
			' NullInt marks a missing count. The write methods in this class turn NullInt back
			' into a NULL parameter, so a trip read here and saved again keeps its NULL totals
			' instead of storing the NullInt number.
			If reader("total_fishers") Is DBNull.Value Then
				.TotalFishers = NullInt
			Else
				.TotalFishers = reader("total_fishers")
			End If
			If reader("total_guides") Is DBNull.Value Then
				.TotalGuides = NullInt
			Else
				.TotalGuides = reader("total_guides")
			End If
			' Only total_boats, no_catch, export_id and period get the GetOrdinal test; every
			' other column is read straight by name, so a query that leaves any of those others
			' out cannot be mapped here.
			If reader.GetOrdinal("total_boats") = -1 OrElse reader("total_boats") Is DBNull.Value Then
				.TotalBoats = NullInt
			Else
				.TotalBoats = reader("total_boats")
			End If
			' A NULL or absent no_catch reads as False, so a trip saved before this flag existed
			' is treated as one that caught something.
			If reader.GetOrdinal("no_catch") = -1 OrElse reader("no_catch") Is DBNull.Value Then
				.NoCatch = False
			Else
				.NoCatch = reader("no_catch")
			End If
			' Date.MinValue stands for a missing start time and stop_time below is handled the
			' same way; callers that show or export these times must check for it.
			If reader("start_time") Is DBNull.Value Then
				.StartTime = Date.MinValue
			Else
				.StartTime = reader("start_time")
			End If
			If reader("stop_time") Is DBNull.Value Then
				.StopTime = Date.MinValue
			Else
				.StopTime = reader("stop_time")
			End If
			If reader.GetOrdinal("export_id") = -1 OrElse reader("export_id") Is DBNull.Value Then
				.ExportID = NullInt
			Else
				.ExportID = reader("export_id")
			End If
			' Assigned straight from the reader, so target_species must hold text when it is not
			' NULL.
			If reader("target_species") Is DBNull.Value Then
				.TargetSpecies = ""
			Else
				.TargetSpecies = reader("target_species")
			End If
			If reader.GetOrdinal("period") = -1 OrElse reader("period") Is DBNull.Value Then
				.Period = ""
			Else
				.Period = reader("period")
			End If

		End With
		Return trip
	End Function

	''' <summary>
	''' Returns the trip with the given id. The result starts as a fresh TabletTrip, so an id with
	''' no row returns an empty object rather than Nothing; callers that need to know whether the
	''' row exists should use RecordExists. Each GetRecord below and the other read methods follow
	''' the same open, read, close and rethrow pattern.
	''' </summary>
	Public Function GetRecord(ByVal TripID As Integer) As TabletTrip
		Dim trip As New TabletTrip
		Dim reader As SQLiteDataReader
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		cmd.Connection = cn
		cmd.CommandText = "SELECT * FROM tablet_trip WHERE trip_id = @TripID"
		cmd.Parameters.Clear()
		cmd.Parameters.AddWithValue("TripID", TripID)
		Try
			cn.Open()
			reader = cmd.ExecuteReader
			' trip_id is matched exactly, so at most one row is expected; if several were
			' returned, the last one read would win because each pass overwrites trip.
			Do While reader.Read
				trip = GetTabletTrip(reader)
			Loop
			reader.Close()

		Catch DBEx As SQLiteException
			' The error is logged before being rethrown, so a caller that also logs it records it
			' twice; the Finally block still closes the connection on both paths.
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return trip
	End Function

	''' <summary>
	''' Looks up a trip by date, period, guide and upload flag. Unlike the id overload, this returns
	''' Nothing when nothing matches, and when several rows match the last one read is returned.
	''' TripDate is bound with its time of day, so it matches only a stored value that compares
	''' equal to that full value.
	''' </summary>
	Public Function GetRecord(ByVal TripDate As Date, ByVal Period As String, ByVal GuideName As String, ByVal Uploaded As Boolean) As TabletTrip

		Dim trip As TabletTrip = Nothing
		Dim reader As SQLiteDataReader
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand

		cmd.Connection = cn
		cmd.CommandText = "SELECT * FROM tablet_trip WHERE trip_date = @TripDate AND period = @Period AND guide_name = @GuideName AND uploaded = @Uploaded"
		cmd.Parameters.Clear()
		cmd.Parameters.AddWithValue("TripDate", TripDate)
		cmd.Parameters.AddWithValue("Period", Period)
		cmd.Parameters.AddWithValue("GuideName", GuideName)
		cmd.Parameters.AddWithValue("Uploaded", Uploaded)
		Try
			cn.Open()

			reader = cmd.ExecuteReader
			Do While reader.Read
				trip = GetTabletTrip(reader)
			Loop
			reader.Close()

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return trip
	End Function

	''' <summary>
	''' Returns every trip, with trips not yet uploaded listed before uploaded ones and, within each
	''' group, the most recently entered first.
	''' </summary>
	Public Function GetRecords() As List(Of TabletTrip)
		Dim reader As SQLiteDataReader
		Dim trips As New List(Of TabletTrip)
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand

		cmd.Connection = cn
		' The expression uploaded = @True evaluates to 0 or 1, and ascending order puts 0 first: a
		' row with uploaded false sorts ahead of one with uploaded true, then date_entered DESC
		' orders each group newest first.
		cmd.CommandText = "SELECT * FROM tablet_trip ORDER BY uploaded = @True, date_entered DESC"
		cmd.Parameters.AddWithValue("True", True)

		Try
			cn.Open()
			reader = cmd.ExecuteReader
			Do While reader.Read
				trips.Add(GetTabletTrip(reader))
			Loop
			reader.Close()

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return trips
	End Function

	''' <summary>
	''' Filters trips by any mix of tag number, trip date and period, and adds a period computed by
	''' the GetPeriod SQL function from start_time and stop_time to each row. Parameters are added
	''' to cmd before its connection and text are set, which the provider allows because it binds
	''' them by name at execution time.
	''' </summary>
	Public Function GetRecords(ByVal TagNumber As String, ByVal TripDate As Date, ByVal Period As String) As List(Of TabletTrip)

		Dim reader As SQLiteDataReader
		Dim trips As New List(Of TabletTrip)
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		Dim WhereClause As String = ""
		' The branches cover the combinations of non-empty inputs one by one and only the first
		' true branch runs. When every input is empty, none matches and WhereClause stays "", so
		' the query returns all trips. For example a tag number with the other two empty takes
		' this first branch and filters only on tag_number.
		If TagNumber <> "" And TripDate = "" And Period = "" Then
			WhereClause = "WHERE tag_number = @TagNumber"
			cmd.Parameters.AddWithValue("TagNumber", TagNumber)
		ElseIf TagNumber = "" And TripDate <> "" And Period = "" Then
			WhereClause = "WHERE trip_date = @TripDate"
			' Only the date part is bound here, so any time of day in the TripDate argument is
			' dropped before the comparison.
			cmd.Parameters.AddWithValue("TripDate", TripDate.Date)
		ElseIf TagNumber = "" And TripDate = "" And Period <> "" Then
			WhereClause = "WHERE period = @Period"
			cmd.Parameters.AddWithValue("Period", Period)
		ElseIf TagNumber <> "" And TripDate <> "" And Period = "" Then
			WhereClause = "WHERE tag_number = @TagNumber AND trip_date = @TripDate"
			cmd.Parameters.AddWithValue("TagNumber", TagNumber)
			cmd.Parameters.AddWithValue("Period", Period)
		ElseIf TagNumber = "" And TripDate <> "" And Period <> "" Then
			WhereClause = "WHERE trip_date = @TripDate AND period = @Period"
			cmd.Parameters.AddWithValue("TripDate", TripDate)
			cmd.Parameters.AddWithValue("Period", Period)
		ElseIf TagNumber <> "" And TripDate = "" And Period <> "" Then
			WhereClause = "WHERE tag_number = @TagNumber AND period = @Period"
			cmd.Parameters.AddWithValue("TagNumber", TagNumber)
			cmd.Parameters.AddWithValue("Period", Period)
		ElseIf TagNumber <> "" And TripDate <> "" And Period <> "'" Then
			WhereClause = "WHERE tag_number = @TagNumber AND trip_date = @TripDate AND period = @Period"
			cmd.Parameters.AddWithValue("TagNumber", TagNumber)
			cmd.Parameters.AddWithValue("TripDate", TripDate)
			cmd.Parameters.AddWithValue("Period", Period)
		End If

		cmd.Connection = cn
		' WhereClause is appended after the table name, so it must be empty or start with WHERE;
		' every branch above builds it that way.
		cmd.CommandText = "SELECT *,GetPeriod(start_time, stop_time) AS period FROM tablet_trip " & WhereClause
		Try
			cn.Open()
			reader = cmd.ExecuteReader
			Dim trip As TabletTrip = Nothing
			Do While reader.Read
				trip = GetTabletTrip(reader)
				trips.Add(trip)
			Loop
			reader.Close()
		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return trips

	End Function

	''' <summary>
	''' Returns each trip that has at least one fish or release row matching the report filter,
	''' newest trip_date first, with the period computed by GetPeriod.
	''' </summary>
	Public Function GetRecordsByDate() As List(Of TabletTrip)
		Dim reader As SQLiteDataReader
		Dim trips As New List(Of TabletTrip)
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand

		' The inner query lists one trip_id per fish row and one per release row (UNION ALL keeps
		' duplicates), the outer join fetches the full trip row for each, and DISTINCT collapses
		' them so a trip with five fish and two releases appears once.
		cmd.Connection = cn
		' The filter text comes from TabletReportBroker.GetWhere and is written in terms of
		' tablet_fish columns; the release half of the query reuses it with every "tablet_fish"
		' replaced by "tablet_release".
		Dim where As String = TabletReportBroker.GetWhere()
		' A non-empty filter is joined with AND onto the end of the client join's ON condition in
		' each half, which is why it needs a leading AND and no WHERE keyword.
		If where <> "" Then where = " AND " & where
		cmd.CommandText = "SELECT DISTINCT tablet_trip.*, tmp.period as period FROM " _
							& "(" _
							& "SELECT tablet_trip.trip_id, GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) AS period " _
							& "FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN client ON tablet_fish.client_id = client.client_id " _
							& where _
							& "UNION ALL " _
							& "SELECT tablet_trip.trip_id, GetPeriod(tablet_trip.start_time, tablet_trip.stop_time) AS period " _
							& "FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN client ON tablet_release.client_id = client.client_id " _
							& where.Replace("tablet_fish", "tablet_release") _
							& ") AS tmp " _
							& "LEFT JOIN tablet_trip ON tmp.trip_id = tablet_trip.trip_id " _
							& "ORDER BY trip_date desc"
		Try
			cn.Open()
			reader = cmd.ExecuteReader
			Do While reader.Read
				trips.Add(GetTabletTrip(reader))
			Loop
			reader.Close()

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return trips
	End Function

	''' <summary>
	''' Returns trips in trip_date order. Filter is pasted verbatim between the table name and ORDER
	''' BY, so it must be an empty string or a complete WHERE clause with its values already written
	''' into the text; nothing is bound as a parameter here.
	''' </summary>
	Public Function GetRecords(ByVal Filter As String) As List(Of TabletTrip)

		Dim reader As SQLiteDataReader
		Dim trips As New List(Of TabletTrip)
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand

		cmd.Connection = cn
		cmd.CommandText = "SELECT * FROM tablet_trip " & Filter & " ORDER BY trip_date"
		Try
			cn.Open()
			reader = cmd.ExecuteReader
			Do While reader.Read
				trips.Add(GetTabletTrip(reader))
			Loop
			reader.Close()

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return trips
	End Function

	''' <summary>
	''' Returns the angler count for one trip, using a rule chosen by Globals.CatchBy. NullInt is
	''' returned when the count is NULL, including when the By Client or room queries count zero,
	''' because NULLIF turns 0 into NULL.
	''' </summary>
	Public Function GetTotalFishers(ByVal TripID As Integer) As Integer
		Dim result As Integer = NullInt

		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		cmd.Connection = cn
		' In guide or lodge mode the count is simply the total_fishers value stored on the trip,
		' as entered.
		If Globals.CatchBy = "By Guide" Or Globals.CatchBy = "By Lodge" Then
			cmd.CommandText = "SELECT total_fishers AS anglers " _
							   & "FROM tablet_trip " _
							   & "WHERE trip_id = @TripID"
		ElseIf Globals.CatchBy = "By Client" Then
			' By Client: the distinct clients with a fish or a release on the trip, with the
			' client joined by client_id. Each inner half is grouped by trip and client, and UNION
			' merges identical rows from the two halves, so a client with both a fish and a
			' release under the same guide and sub_area counts once. The WHERE test on group_name
			' drops STAFF clients and also any row whose client is missing or has a NULL
			' group_name, because comparing NULL with <> is never true.
			cmd.CommandText = "SELECT NULLIF(COUNT(tmp2.client_id), 0) AS anglers " _
							   & "FROM tablet_trip tmp " _
							   & "LEFT JOIN (SELECT DISTINCT trip_id, guide_name, sub_area, client_id " _
									   & "FROM (SELECT tablet_trip.trip_id, tablet_trip.guide_name, location.sub_area, tablet_fish.client_id " _
												& "FROM tablet_fish " _
												& "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_fish.location_name = location.location_name " _
												& "GROUP BY tablet_fish.trip_id, tablet_fish.client_id " _
											& "UNION " _
												& "SELECT tablet_trip.trip_id, tablet_trip.guide_name, location.sub_area, tablet_release.client_id " _
												& "FROM tablet_release " _
												& "LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_release.location_name = location.location_name " _
												& "GROUP BY tablet_release.trip_id, tablet_release.client_id)) tmp2 ON tmp.trip_id = tmp2.trip_id LEFT JOIN client ON tmp2.client_id = client.client_id " _
								& "WHERE client.group_name <> 'STAFF' AND tmp.trip_id = @TripID GROUP BY tmp.trip_id"
		Else
			' Any other CatchBy value counts clients by room: each distinct room_number seen on
			' the trip's fish or releases is matched to client rows whose tag_number equals it and
			' whose start_date to end_date range includes the trip date, compared as dates only.
			' For example rooms 12 and 14 with one current client each give 2; a room with no
			' current client adds nothing, and STAFF clients are excluded as above.
			cmd.CommandText = "SELECT NULLIF(COUNT(client_id), 0) AS anglers " _
							   & "FROM tablet_trip tmp " _
							   & "LEFT JOIN (SELECT DISTINCT trip_id, guide_name, sub_area, room_number " _
									   & "FROM (SELECT tablet_trip.trip_id, tablet_trip.guide_name, location.sub_area, tablet_fish.room_number " _
												& "FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_fish.location_name = location.location_name " _
												& "GROUP BY tablet_fish.trip_id, room_number " _
											& "UNION " _
												& "SELECT tablet_trip.trip_id, tablet_trip.guide_name, location.sub_area, tablet_release.room_number " _
												& "FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_release.location_name = location.location_name " _
												& "GROUP BY tablet_release.trip_id, room_number)) tmp2 ON tmp.trip_id = tmp2.trip_id LEFT JOIN client ON DATE(tmp.trip_date) >= DATE(client.start_date) AND DATE(tmp.trip_date) <= DATE(client.end_date) AND client.tag_number = tmp2.room_number " _
								& "WHERE client.group_name <> 'STAFF' AND tmp.trip_id = @TripID GROUP BY tmp.trip_id"
		End If
		cmd.Parameters.Clear()
		cmd.Parameters.AddWithValue("TripID", TripID)
		Try
			cn.Open()
			Dim Obj As Object = cmd.ExecuteScalar
			' If the WHERE removes every row, the query returns no row and ExecuteScalar gives
			' Nothing rather than DBNull; Nothing passes this test and converts to 0. A NULL count
			' keeps the NullInt default.
			If Not Obj Is DBNull.Value Then result = Obj

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Returns the trips that are not uploaded and were recorded by the given RecordBy value. A
	''' trip with no guide_name of its own gets the distinct guide names from its fish and release
	''' rows instead.
	''' </summary>
	Public Function GetNotUploadedRecords(RecordBy As String) As List(Of TabletTrip)
		Dim reader As SQLiteDataReader
		Dim trips As New List(Of TabletTrip)
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		Dim anglersQuery As String = ""
		' Builds a per-trip angler subquery with the same three CatchBy rules as GetTotalFishers,
		' except that guide and lodge mode sum total_fishers over the grouped fish and release
		' rows, and none of the branches wraps the count in NULLIF. It is joined in below as ang
		' on trip_id.
		If Globals.CatchBy = "By Guide" Or Globals.CatchBy = "By Lodge" Then
			anglersQuery = "SELECT SUM(tmp2.total_fishers) AS anglers, tmp.trip_id " _
				& "FROM tablet_trip tmp " _
				& "LEFT JOIN (SELECT DISTINCT trip_id, guide_name, sub_area, total_fishers " _
							& "FROM (SELECT tablet_fish.trip_id, tablet_fish.guide_name, location.sub_area, total_fishers " _
										& "FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_fish.location_name = location.location_name " _
										& "GROUP BY tablet_fish.trip_id " _
									& "UNION " _
										& "SELECT tablet_release.trip_id, tablet_release.guide_name, location.sub_area, total_fishers " _
										& "FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_release.location_name = location.location_name " _
										& "GROUP BY tablet_release.trip_id)) tmp2  " _
				& "ON tmp.trip_id = tmp2.trip_id " _
				& "GROUP BY tmp.trip_id"
		ElseIf Globals.CatchBy = "By Client" Then
			anglersQuery = "SELECT COUNT(tmp2.client_id) AS anglers, tmp.trip_id FROM tablet_trip tmp LEFT JOIN (" _
									& "SELECT DISTINCT trip_id, client_id, guide_name, sub_area FROM (" _
										& "SELECT tablet_trip.trip_id, tablet_trip.guide_name, location.sub_area, tablet_fish.client_id " _
										& "FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_fish.location_name = location.location_name " _
										& "GROUP BY tablet_fish.trip_id, tablet_fish.client_id " _
										& "UNION " _
										& "SELECT tablet_trip.trip_id, tablet_trip.guide_name, location.sub_area, tablet_release.client_id " _
										& "FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_release.location_name = location.location_name " _
										& "GROUP BY tablet_release.trip_id, tablet_release.client_id)) tmp2 " _
								& "ON tmp.trip_id = tmp2.trip_id LEFT JOIN client ON tmp2.client_id = client.client_id " _
								& "WHERE client.group_name <> 'STAFF' GROUP BY tmp.trip_id"
		Else
			anglersQuery = "SELECT COUNT(client.client_id) AS anglers, tmp.trip_id FROM tablet_trip tmp " _
								& "LEFT JOIN (SELECT DISTINCT trip_id, guide_name, sub_area, room_number " _
											& "FROM (SELECT tablet_trip.trip_id, tablet_trip.guide_name, location.sub_area, tablet_fish.room_number " _
														& "FROM tablet_fish LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_fish.location_name = location.location_name " _
														& "GROUP BY tablet_fish.trip_id, tablet_fish.room_number " _
													& "UNION " _
														& "SELECT tablet_trip.trip_id, tablet_trip.guide_name, location.sub_area, tablet_release.room_number " _
														& "FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN location ON tablet_release.location_name = location.location_name " _
														& "GROUP BY tablet_release.trip_id, tablet_release.room_number)) tmp2 " _
								& "ON tmp.trip_id = tmp2.trip_id LEFT JOIN client ON DATE(tmp.trip_date) >= DATE(client.start_date) AND DATE(tmp.trip_date) <= DATE(client.end_date) AND tmp2.room_number = client.tag_number " _
								& "WHERE client.group_name <> 'STAFF' GROUP BY tmp.trip_id"
		End If

		' Lists each trip's distinct guide names from tablet_fish and tablet_release and joins
		' them with ", " per trip, so a trip whose catches name guides A and B yields "A, B" (the
		' order of names within the list is not fixed by the query).
		Dim guidesQuery As String = "SELECT trip_id, GROUP_CONCAT(guide_name, ', ') AS guide " _
							& "FROM (SELECT DISTINCT trip_id, guide_name " _
										   & "FROM (SELECT DISTINCT trip_id, guide_name FROM tablet_fish " _
												   & "UNION SELECT DISTINCT trip_id, guide_name FROM tablet_release)) " _
							& "GROUP BY trip_id"

		cmd.Connection = cn
		' COALESCE(NULLIF(guide_name, ''), tmp.guide) keeps the trip's own guide_name unless it is
		' NULL or empty, and only then uses the concatenated list. The column list names each
		' field GetTabletTrip reads directly, and the guide column is aliased back to guide_name
		' so the mapper finds it.
		cmd.CommandText = "SELECT tablet_trip.trip_id, lodge_name, date_entered, COALESCE(NULLIF(guide_name, ''), tmp.guide) AS guide_name, uploaded, " _
								& "trip_date, recorded_by, area1, area2, area3, comments, record_by, total_fishers, total_boats, total_guides, " _
								& "no_catch, export_id, start_time, stop_time, target_species " _
								& "FROM tablet_trip LEFT JOIN (" & guidesQuery & ") tmp ON tablet_trip.trip_id = tmp.trip_id " _
													& "LEFT JOIN (" & anglersQuery & ") ang ON tablet_trip.trip_id = ang.trip_id " _
								& "WHERE uploaded = @False AND record_by = @RecordBy"
		cmd.Parameters.Clear()
		cmd.Parameters.AddWithValue("False", False)
		cmd.Parameters.AddWithValue("RecordBy", RecordBy)
		Try
			cn.Open()
			reader = cmd.ExecuteReader
			Dim trip As TabletTrip = Nothing
			Do While reader.Read
				trip = GetTabletTrip(reader)
				trips.Add(trip)
			Loop
			reader.Close()

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return trips
	End Function

	''' <summary>
	''' Counts trips matching Filter, which follows the same rule as GetRecords(Filter): empty or a
	''' full WHERE clause with literal values.
	''' </summary>
	Public Function GetRecordCount(ByVal Filter As String) As Integer

		Dim result As Integer = 0
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		cmd.Connection = cn
		cmd.CommandText = "SELECT COUNT(*) FROM tablet_trip " & Filter
		Try
			cn.Open()
			result = cmd.ExecuteScalar

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' True when at least one row has this trip_id. COUNT(*) always returns one row, so
	''' ExecuteScalar never gives Nothing here and CInt always has a number to convert.
	''' </summary>
	Public Function RecordExists(ByVal TripID As Integer) As Boolean
		Dim result As Boolean = False
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		cmd.Connection = cn
		cmd.CommandText = "SELECT COUNT(*) FROM tablet_trip WHERE trip_id = @TripID"
		cmd.Parameters.Clear()
		cmd.Parameters.AddWithValue("TripID", TripID)
		Try
			cn.Open()
			result = CInt(cmd.ExecuteScalar) > 0

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Returns the trip with the highest trip_id, or Nothing when the table is empty, because MAX
	''' then yields NULL and no row matches.
	''' </summary>
	Public Function GetLastRecord() As TabletTrip
		Dim trip As TabletTrip = Nothing
		Dim reader As SQLiteDataReader
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		cmd.Connection = cn
		cmd.CommandText = "SELECT * FROM tablet_trip WHERE trip_id = (SELECT MAX(trip_id) FROM tablet_trip)"
		Try
			cn.Open()
			reader = cmd.ExecuteReader
			Do While reader.Read
				trip = GetTabletTrip(reader)
			Loop
			reader.Close()

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return trip
	End Function

	''' <summary>
	''' Returns a trip on the latest trip_date among trips that have a fish weighed in 'Pounds'. The
	''' test on tablet_fish.weigh_type in the WHERE drops trips with no fish, and when several trips
	''' share that latest date the last row read is returned. Nothing is returned when no such fish
	''' exists.
	''' </summary>
	Public Function GetMaxTabletTrip() As TabletTrip
		Dim trip As TabletTrip = Nothing
		Dim reader As SQLiteDataReader
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand

		cmd.Connection = cn
		cmd.CommandText = "SELECT * FROM tablet_trip " _
							& "WHERE trip_date = (SELECT MAX(trip_date) FROM tablet_trip LEFT JOIN tablet_fish " _
												 & "ON tablet_trip.trip_id = tablet_fish.trip_id WHERE tablet_fish.weigh_type = 'Pounds')"
		Try
			cn.Open()
			reader = cmd.ExecuteReader
			Do While reader.Read
				trip = GetTabletTrip(reader)
			Loop
			reader.Close()

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return trip
	End Function

	''' <summary>
	''' Counts all trips. The scalar from COUNT(*) is assigned to an Integer, so the conversion from
	''' the provider's numeric type happens implicitly.
	''' </summary>
	Public Function GetRecordCount() As Integer

		Dim result As Integer
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		cmd.Connection = cn
		cmd.CommandText = "SELECT COUNT(*) FROM tablet_trip"
		Try
			cn.Open()
			result = cmd.ExecuteScalar

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Counts trips whose uploaded flag is false; the flag is bound as a Boolean parameter rather
	''' than written into the SQL text.
	''' </summary>
	Public Function GetNotUploadedRecordCount() As Integer

		Dim result As Integer
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		cmd.Connection = cn
		cmd.CommandText = "SELECT COUNT(*) FROM tablet_trip WHERE uploaded = @False"
		cmd.Parameters.Clear()
		cmd.Parameters.AddWithValue("False", False)
		Try
			cn.Open()
			result = cmd.ExecuteScalar

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Returns trips that have fish or release rows whose client matches the export rule for the
	''' current Globals.CatchBy, each with a constant device column of 'Tablet'. Trips not yet
	''' uploaded come first (false sorts before true), then ascending trip_id.
	''' </summary>
	Public Function GetExportRecords() As List(Of TabletTrip)
		Dim reader As SQLiteDataReader
		Dim trips As New List(Of TabletTrip)
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		Dim where As String = ""
		' In By Guide mode only catches whose client has first_name 'Client' and no trip_name or
		' group_name count; every other mode takes the opposite set. A catch with no matching
		' client row has NULL in all three columns, so it fails both tests and appears in neither
		' mode.
		If Globals.CatchBy = "By Guide" Then
			where = " WHERE (client.first_name = 'Client' AND client.trip_name IS NULL AND client.group_name IS NULL) "
		Else
			where = " WHERE (client.first_name <> 'Client' OR client.trip_name IS NOT NULL OR client.group_name IS NOT NULL) "
		End If

		cmd.Connection = cn
		' DISTINCT collapses the one row per catch that the UNION ALL produces, so each trip is
		' listed once however many qualifying fish and releases it has.
		cmd.CommandText = "SELECT DISTINCT tablet_trip.*, 'Tablet' AS device FROM " _
							& "(SELECT trip_id FROM tablet_fish LEFT JOIN client ON tablet_fish.client_id = client.client_id " _
							& where _
							& "UNION ALL " _
							& "SELECT trip_id FROM tablet_release LEFT JOIN client ON tablet_release.client_id = client.client_id " _
							& where _
							& ") AS tmp " _
							& "LEFT JOIN tablet_trip ON tmp.trip_id = tablet_trip.trip_id " _
							& "ORDER BY uploaded, tablet_trip.trip_id, tablet_trip.date_entered desc"

		Try
			cn.Open()
			reader = cmd.ExecuteReader
			Do While reader.Read
				trips.Add(GetTabletTrip(reader))
			Loop
			reader.Close()

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return trips
	End Function

	Public Function GetExportRecordsForXML(ByVal Filter As String) As SQLiteCommand

		Dim cmd As New SQLiteCommand
		Dim subGuidedCount As String
		Dim subGuides As String
		Dim subAnglers As String
		Dim subUnguidedCount As String

		' Trips with both totals stored, or with no fish and no release at all. total_anglers is
		' total_fishers + total_guides, for example 3 fishers and 1 guide give 4, and guided is
		' left NULL. trip_id is export_id when one is set, otherwise the local id; trip_id_actual
		' always keeps the local id. Dates are formatted by STRFTIME as day/month/year with
		' 24-hour time.
		subGuides = "SELECT COALESCE(tablet_trip.export_id, tablet_trip.trip_id) AS trip_id, " _
									& "tablet_trip.trip_id AS trip_id_actual, tablet_trip.lodge_name, lodge.unique_key AS guid, " _
									& "STRFTIME('%d/%m/%Y %H:%M', tablet_trip.date_entered) AS 'when_inserted_timestamp', " _
									& "lodge.contact_name AS 'operators_name', NULL AS halibut_quota_license_category, " _
									& "NULL AS halibut_quota_license_number, NULL AS halibut_quota_license_year, " _
									& "STRFTIME('%d/%m/%Y', tablet_trip.trip_date) AS trip_date, NULL AS interviewed_at_dock, " _
									& "STRFTIME('%d/%m/%Y %H:%M',tablet_trip.start_time) AS trip_start_time, " _
									& "STRFTIME('%d/%m/%Y %H:%M', tablet_trip.stop_time) AS trip_end_time, " _
									& "total_fishers + total_guides AS 'total_anglers', NULL AS guided, " _
									& "location1.sub_area AS sub_area, area1 AS 'fishing_location', 'D' AS record_type, " _
									& "target_species " _
									& "FROM tablet_trip LEFT JOIN location AS location1 ON tablet_trip.area1 = location1.location_name " _
														& "LEFT JOIN tablet_fish ON tablet_trip.trip_id = tablet_fish.trip_id, lodge " _
														& "LEFT JOIN tablet_release ON tablet_trip.trip_id = tablet_release.trip_id " _
														& "LEFT JOIN tablet_bio_data ON tablet_trip.trip_id = tablet_bio_data.trip_id " _
									& "WHERE (uploaded = @False " & Filter & ") " _
											& "AND ((total_fishers IS NOT NULL AND total_guides IS NOT NULL) OR (tablet_fish.fish_id IS NULL AND tablet_release.release_id IS NULL)) " _
									& "GROUP BY tablet_trip.trip_id "

		' Trips with catches, total_fishers stored and total_guides NULL: total_anglers is
		' total_fishers, and guided comes from the IsGuided SQL function applied to the first
		' non-NULL guide name found on a joined fish or release row.
		subAnglers = "SELECT COALESCE(tablet_trip.export_id, tablet_trip.trip_id) AS trip_id, " _
									& "tablet_trip.trip_id AS trip_id_actual, tablet_trip.lodge_name, lodge.unique_key AS guid, " _
									& "STRFTIME('%d/%m/%Y %H:%M', tablet_trip.date_entered) AS 'when_inserted_timestamp', " _
									& "lodge.contact_name AS 'operators_name', NULL AS halibut_quota_license_category, " _
									& "NULL AS halibut_quota_license_number, NULL AS halibut_quota_license_year, " _
									& "STRFTIME('%d/%m/%Y', tablet_trip.trip_date) AS trip_date, NULL AS interviewed_at_dock, " _
									& "STRFTIME('%d/%m/%Y %H:%M', tablet_trip.start_time) AS trip_start_time, " _
									& "STRFTIME('%d/%m/%Y %H:%M', tablet_trip.stop_time) AS trip_end_time, " _
									& "total_fishers AS 'total_anglers', IsGuided(COALESCE(tablet_fish.guide_name, tablet_release.guide_name)) AS guided, " _
									& "location1.sub_area AS sub_area, area1 AS 'fishing_location', 'D' AS record_type, " _
									& "target_species " _
									& "FROM tablet_trip LEFT JOIN location AS location1 ON tablet_trip.area1 = location1.location_name " _
									& "LEFT JOIN tablet_fish ON tablet_trip.trip_id = tablet_fish.trip_id " _
									& "LEFT JOIN tablet_release ON tablet_trip.trip_id = tablet_release.trip_id " _
									& "LEFT JOIN lodge ON tablet_trip.lodge_name = lodge.lodge_name " _
									& "WHERE (uploaded = @False " & Filter & ") " _
											& "AND (tablet_fish.fish_id IS NOT NULL OR tablet_release.release_id IS NOT NULL) " _
											& "AND total_fishers IS NOT NULL AND total_guides IS NULL " _
									& "GROUP BY tablet_trip.trip_id "

		' Trips with catches and neither total stored whose fish or release rows carry a non-empty
		' room number and no client_id. total_anglers counts distinct clients whose stay covers
		' the trip date and whose tag_number matches one of those room numbers;
		' NULLIF(room_number, '') makes an empty room number count as missing.
		subGuidedCount = "SELECT COALESCE(tablet_trip.export_id, tablet_trip.trip_id) AS trip_id, " _
									  & "tablet_trip.trip_id AS trip_id_actual, tablet_trip.lodge_name, lodge.unique_key AS guid, " _
									  & "STRFTIME('%d/%m/%Y %H:%M', tablet_trip.date_entered) AS 'when_inserted_timestamp', " _
									  & "lodge.contact_name AS 'operators_name', NULL AS halibut_quota_license_category, " _
									  & "NULL AS halibut_quota_license_number, NULL AS halibut_quota_license_year, " _
									  & "STRFTIME('%d/%m/%Y', tablet_trip.trip_date) AS trip_date, NULL AS interviewed_at_dock, " _
									  & "STRFTIME('%d/%m/%Y %H:%M', tablet_trip.start_time) AS trip_start_time, " _
									  & "STRFTIME('%d/%m/%Y %H:%M', tablet_trip.stop_time) AS trip_end_time, " _
									  & "COUNT(DISTINCT client.client_id) AS 'total_anglers', " _
									  & "IsGuided(tablet_trip.guide_name) AS guided, " _
									  & "location1.sub_area AS sub_area, area1 AS 'fishing_location', 'D' AS record_type, " _
									  & "target_species " _
									  & "FROM tablet_trip LEFT JOIN location AS location1 ON tablet_trip.area1 = location1.location_name " _
									  & "LEFT JOIN tablet_fish ON tablet_trip.trip_id = tablet_fish.trip_id " _
									  & "LEFT JOIN tablet_release ON tablet_trip.trip_id = tablet_release.trip_id " _
									  & "LEFT JOIN lodge ON tablet_trip.lodge_name = lodge.lodge_name " _
									  & "LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) " _
                                                        & "AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) " _
                                                        & "AND (client.tag_number = tablet_fish.room_number OR client.tag_number = tablet_release.room_number) " _
									  & "WHERE (uploaded = @False " & Filter & ") " _
											& "AND (tablet_fish.fish_id IS NOT NULL OR tablet_release.release_id IS NOT NULL) " _
											& "AND total_fishers IS NULL AND total_guides IS NULL " _
											& "AND (NULLIF(tablet_fish.room_number, '') IS NOT NULL OR NULLIF(tablet_release.room_number, '') IS NOT NULL) " _
											& "AND (tablet_fish.client_id IS NULL AND tablet_release.client_id IS NULL)  " _
									  & "GROUP BY tablet_trip.trip_id "

		' Trips with catches, neither total stored and no room number on any joined fish or
		' release row. total_anglers counts the distinct clients referenced by client_id on the
		' trip's fish and releases, and guided comes from IsGuided on the trip's own guide_name.
		subUnguidedCount = "SELECT COALESCE(tablet_trip.export_id, tablet_trip.trip_id) AS trip_id, " _
								  & "tablet_trip.trip_id AS trip_id_actual, tablet_trip.lodge_name, lodge.unique_key AS guid, " _
								  & "STRFTIME('%d/%m/%Y %H:%M', tablet_trip.date_entered) AS 'when_inserted_timestamp', " _
								  & "lodge.contact_name AS 'operators_name', NULL AS halibut_quota_license_category, " _
								  & "NULL AS halibut_quota_license_number, NULL AS halibut_quota_license_year, " _
								  & "STRFTIME('%d/%m/%Y', tablet_trip.trip_date) AS trip_date, NULL AS interviewed_at_dock, " _
								  & "STRFTIME('%d/%m/%Y %H:%M', tablet_trip.start_time) AS trip_start_time, " _
								  & "STRFTIME('%d/%m/%Y %H:%M', tablet_trip.stop_time) AS trip_end_time, " _
								  & "COUNT(DISTINCT client.client_id) AS 'total_anglers', " _
								  & "IsGuided(tablet_trip.guide_name) AS guided, " _
								  & "location1.sub_area AS sub_area, area1 AS 'fishing_location', 'D' AS record_type, " _
								  & "target_species " _
								  & "FROM tablet_trip LEFT JOIN location AS location1 ON tablet_trip.area1 = location1.location_name " _
								  & "LEFT JOIN tablet_fish ON tablet_trip.trip_id = tablet_fish.trip_id " _
								  & "LEFT JOIN tablet_release ON tablet_trip.trip_id = tablet_release.trip_id " _
								  & "LEFT JOIN client ON (tablet_fish.client_id = client.client_id OR tablet_release.client_id = client.client_id) " _
								  & "LEFT JOIN lodge ON lodge.lodge_name = tablet_trip.lodge_name " _
								  & "WHERE (uploaded = @False " & Filter & ") " _
										& "AND (tablet_fish.fish_id IS NOT NULL OR tablet_release.release_id IS NOT NULL) " _
										& "AND total_fishers IS NULL AND total_guides IS NULL " _
										& "AND (NULLIF(tablet_fish.room_number, '') IS NULL AND NULLIF(tablet_release.room_number, '') IS NULL)  " _
								  & "GROUP BY tablet_trip.trip_id "

		' UNION also removes exact duplicate rows. The result is ordered by the exported trip_id,
		' so a trip with an export_id sorts by that value and not by its local id.
		cmd.CommandText = "SELECT * FROM (" & subGuides & " UNION " & subAnglers & " UNION " & subUnguidedCount & " UNION " & subGuidedCount & ") " _
								 & "ORDER BY trip_id, when_inserted_timestamp"

		' The single @False parameter serves all four selects, because each one refers to it by
		' name.
		cmd.Parameters.AddWithValue("False", False)

		' The caller owns the returned command and its connection.
		Return cmd
	End Function

	''' <summary>
	''' Fills the caller's SelectCommand with the CREST export query for the trips whose ids are
	''' selected by Where, using the same four-way split as GetExportRecordsForXML but with CREST
	''' column names. Where is placed inside "trip_id IN (...)", so it must be a comma-separated id
	''' list or a subquery returning trip ids. The command's connection is left as the caller set
	''' it.
	''' </summary>
	Public Shared Sub GetCRESTSelectCommand(ByRef SelectCommand As SQLiteCommand, ByVal Where As String)

		Dim subTrip As String
		Dim subGuided As String
		Dim subGuidedCount As String
		Dim subUnguidedCount As String

		' Trips with both totals stored or with no catch. HarvestersCount adds fishers and guides
		' with NULL read as 0, Guided is 1 when total_guides is above 0, HoursFished comes from
		' the HourDiff SQL function with NULL times passed as '', and ShellfishOnly is 1 when the
		' target species' species_type is 'shellfish' in any letter case.
		subTrip = "SELECT tablet_trip.trip_id AS TripID, lodge.party_code AS Lodge, " _
								   & "tablet_trip.date_entered AS 'SurveyDate', COALESCE(total_fishers, 0) + COALESCE(total_guides, 0) AS 'HarvestersCount', " _
								   & "(COALESCE(total_guides, 0) > 0) AS Guided, location1.sub_area AS StandardArea, NULL AS Operator, " _
								   & "NULL AS HalibutLicenseNumber, tablet_trip.start_time AS StartDateTime, " _
								   & "tablet_trip.stop_time AS EndDateTime, " _
								   & "HourDiff(2, COALESCE(tablet_trip.start_time,''), COALESCE(tablet_trip.stop_time,'')) AS HoursFished, " _
								   & "0 AS InterviewedAtDock, target_species AS TargetSpecies, CASE WHEN lower(species.species_type) = 'shellfish' THEN 1 ELSE 0 END AS ShellfishOnly, " _
								   & "tablet_trip.date_entered AS EnteredOn " _
						   & "FROM tablet_trip LEFT JOIN location AS location1 ON tablet_trip.area1 = location1.location_name " _
											   & "LEFT JOIN tablet_fish ON tablet_trip.trip_id = tablet_fish.trip_id, lodge " _
											   & "LEFT JOIN tablet_release ON tablet_trip.trip_id = tablet_release.trip_id " _
											   & "LEFT JOIN tablet_bio_data ON tablet_trip.trip_id = tablet_bio_data.trip_id " _
											   & "LEFT JOIN species ON tablet_trip.target_species = species.species_name " _
                           & "WHERE (tablet_trip.trip_id IN (" & Where & ")) " _
									   & "AND ((total_fishers IS NOT NULL AND total_guides IS NOT NULL) " _
									   & "OR (tablet_fish.fish_id IS NULL AND tablet_release.release_id IS NULL)) " _
                           & "GROUP BY tablet_trip.trip_id "

		' Trips with catches, total_fishers stored and total_guides NULL; HarvestersCount is
		' total_fishers and Guided comes from the CRESTIsGuided SQL function on the first non-NULL
		' guide name of a joined fish or release row.
		subGuided = "SELECT tablet_trip.trip_id AS TripID, lodge.party_code AS Lodge, " _
							 & "tablet_trip.date_entered AS 'SurveyDate', total_fishers AS 'HarvestersCount', " _
							 & "CRESTIsGuided(COALESCE(tablet_fish.guide_name, tablet_release.guide_name)) AS Guided, " _
							 & "location1.sub_area AS 'StandardArea', NULL AS Operator, NULL AS HalibutLicenseNumber, tablet_trip.start_time AS StartDateTime, " _
							 & "tablet_trip.stop_time AS EndDateTime, " _
							 & "HourDiff(2, COALESCE(tablet_trip.start_time,''), COALESCE(tablet_trip.stop_time,'')) AS HoursFished, " _
							 & "0 AS InterviewedAtDock, target_species AS TargetSpecies, CASE WHEN lower(species.species_type) = 'shellfish' THEN 1 ELSE 0 END AS ShellfishOnly, " _
							 & "tablet_trip.date_entered AS EnteredOn " _
						 & "FROM tablet_trip LEFT JOIN location AS location1 ON tablet_trip.area1 = location1.location_name " _
											 & "LEFT JOIN tablet_fish ON tablet_trip.trip_id = tablet_fish.trip_id " _
											 & "LEFT JOIN tablet_release ON tablet_trip.trip_id = tablet_release.trip_id " _
											 & "LEFT JOIN lodge ON tablet_trip.lodge_name = lodge.lodge_name " _
											 & "LEFT JOIN species ON tablet_trip.target_species = species.species_name " _
                       & "WHERE (tablet_trip.trip_id IN (" & Where & ")) AND (tablet_fish.fish_id IS NOT NULL OR tablet_release.release_id IS NOT NULL) " _
										 & "AND total_fishers IS NOT NULL AND total_guides IS NULL " _
                       & "GROUP BY tablet_trip.trip_id "

		' Trips with catches, total_guides NULL, a non-empty room number on a catch row and no
		' client_id; HarvestersCount counts distinct clients whose stay covers the trip date and
		' whose tag_number matches a room number. This select and the next test only total_guides,
		' not total_fishers. Its alias interviewed_at_dock differs from the other selects, but a
		' SQLite UNION takes its column names from the first select, so the output column is still
		' named InterviewedAtDock.
		subGuidedCount = "SELECT tablet_trip.trip_id AS TripID, lodge.party_code AS Lodge, " _
							 & "tablet_trip.date_entered AS 'SurveyDate', COUNT(DISTINCT client.client_id) AS 'HarvestersCount', " _
							 & "CRESTIsGuided(tablet_trip.guide_name) AS Guided, " _
							 & "location1.sub_area AS 'StandardArea', NULL AS Operator, NULL AS HalibutLicenseNumber, tablet_trip.start_time AS StartDateTime, " _
							 & "tablet_trip.stop_time AS EndDateTime, " _
							 & "HourDiff(2,COALESCE(tablet_trip.start_time,''), COALESCE(tablet_trip.stop_time,'')) AS HoursFished, " _
							 & "0 AS interviewed_at_dock, target_species AS TargetSpecies, CASE WHEN lower(species.species_type) = 'shellfish' THEN 1 ELSE 0 END AS ShellfishOnly, " _
							 & "tablet_trip.date_entered AS EnteredOn " _
						 & "FROM tablet_trip LEFT JOIN location AS location1 ON tablet_trip.area1 = location1.location_name " _
											 & "LEFT JOIN tablet_fish ON tablet_trip.trip_id = tablet_fish.trip_id " _
											 & "LEFT JOIN tablet_release ON tablet_trip.trip_id = tablet_release.trip_id " _
											 & "LEFT JOIN lodge ON tablet_trip.lodge_name = lodge.lodge_name " _
											 & "LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) " _
																& "AND (client.tag_number = tablet_fish.room_number OR client.tag_number = tablet_release.room_number) " _
											 & "LEFT JOIN species ON tablet_trip.target_species = species.species_name " _
                        & "WHERE (tablet_trip.trip_id IN (" & Where & ")) AND (tablet_fish.fish_id IS NOT NULL OR tablet_release.release_id IS NOT NULL) " _
														& "AND total_guides IS NULL AND (NULLIF(tablet_fish.room_number, '') IS NOT NULL OR NULLIF(tablet_release.room_number, '') IS NOT NULL) " _
														& "AND (tablet_fish.client_id IS NULL AND tablet_release.client_id IS NULL) " _
                        & "GROUP BY tablet_trip.trip_id "

		' Trips with catches, total_guides NULL and no room number on any joined catch row;
		' HarvestersCount counts the distinct clients referenced by client_id on the trip's fish
		' and releases.
		subUnguidedCount = "SELECT tablet_trip.trip_id AS TripID, lodge.party_code AS Lodge, " _
										& "tablet_trip.date_entered AS 'SurveyDate', COUNT(DISTINCT client.client_id) AS 'HarvestersCount', CRESTIsGuided(tablet_trip.guide_name) AS Guided, " _
										& "location1.sub_area AS StandardArea, NULL AS Operator, NULL AS HalibutLicenseNumber, " _
										& "tablet_trip.start_time AS StartDateTime, tablet_trip.stop_time AS EndDateTime, " _
										& "HourDiff(2,COALESCE(tablet_trip.start_time,''), COALESCE(tablet_trip.stop_time,'')) AS HoursFished, " _
										& "0 AS InterviewedAtDock, target_species AS TargetSpecies, CASE WHEN lower(species.species_type) = 'shellfish' THEN 1 ELSE 0 END AS ShellfishOnly, " _
										& "tablet_trip.date_entered AS EnteredOn " _
									  & "FROM tablet_trip LEFT JOIN location AS location1 ON tablet_trip.area1 = location1.location_name " _
										& "LEFT JOIN tablet_fish ON tablet_trip.trip_id = tablet_fish.trip_id " _
										& "LEFT JOIN tablet_release ON tablet_trip.trip_id = tablet_release.trip_id " _
										& "LEFT JOIN client ON (tablet_fish.client_id = client.client_id OR tablet_release.client_id = client.client_id) " _
										& "LEFT JOIN lodge ON lodge.lodge_name = tablet_trip.lodge_name " _
										& "LEFT JOIN species ON tablet_trip.target_species = species.species_name " _
                                        & "WHERE (tablet_trip.trip_id IN (" & Where & ")) AND (tablet_fish.fish_id IS NOT NULL OR tablet_release.release_id IS NOT NULL) " _
														& "AND total_guides IS NULL AND (NULLIF(tablet_fish.room_number, '') IS NULL AND NULLIF(tablet_release.room_number, '') IS NULL)  " _
                                        & "GROUP BY tablet_trip.trip_id "

		' The outer join looks up species_code for the target species and puts it first under the
		' name TargetSpecies; tmp.* then repeats the species name in a second column with the same
		' name, so readers should take the code by position.
		SelectCommand.CommandText = "SELECT species.species_code AS TargetSpecies, tmp.* FROM (" & subTrip & " UNION " & subGuided & " UNION " & subUnguidedCount & " UNION " & subGuidedCount & ") tmp " _
				& "LEFT JOIN species ON species.species_name = tmp.TargetSpecies ORDER BY TripId, SurveyDate"

		SelectCommand.Parameters.AddWithValue("False", False)
	End Sub

	''' <summary>
	''' Returns a command, with no connection, that reads every trip ordered by lodge name and then
	''' by entry time; the caller assigns a connection and runs it.
	''' </summary>
	Public Function GetImportRecordsForXML() As SQLiteCommand
		Dim cmd As New SQLiteCommand
		cmd.CommandText = "SELECT * FROM tablet_trip  ORDER BY lodge_name, date_entered"
		Return cmd
	End Function

	''' <summary>
	''' Returns the earliest trip_date in the given year. With no trips that year MIN yields NULL,
	''' the assignment is skipped and the function returns the default Date value, Date.MinValue.
	''' </summary>
	Public Function GetMinTripDate(ByVal Year As Integer) As Date
		Dim result As Date
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		cmd.Connection = cn
		' STRFTIME returns text, and in SQLite an integer never compares equal to text, so the
		' year has to be bound as a string for the comparison to match.
		cmd.CommandText = "SELECT MIN(trip_date) FROM tablet_trip WHERE STRFTIME('%Y', trip_date) = @Year"
		cmd.Parameters.Clear()
		cmd.Parameters.AddWithValue("Year", Year.ToString)
		Try
			cn.Open()
			Dim Obj As Object = cmd.ExecuteScalar
			If Not Obj Is DBNull.Value Then result = Obj

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Same as GetMinTripDate but returns the latest trip_date in the year, again Date.MinValue
	''' when the year has no trips.
	''' </summary>
	Public Function GetMaxTripDate(ByVal Year As Integer) As Date
		Dim result As Date
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		cmd.Connection = cn
		cmd.CommandText = "SELECT MAX(trip_date) FROM tablet_trip WHERE STRFTIME('%Y', trip_date) = @Year"
		cmd.Parameters.Clear()
		cmd.Parameters.AddWithValue("Year", Year.ToString)
		Try
			cn.Open()
			Dim Obj As Object = cmd.ExecuteScalar
			If Not Obj Is DBNull.Value Then result = Obj

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Sets only the totals and the no-catch flag of trip TripIDOld on the caller's command. It
	''' does not open, commit or close anything, so it must run inside a transaction or on an open
	''' connection the caller controls.
	''' </summary>
	Public Sub UpdateTotals(ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal TripIDOld As Integer, ByVal ActionCommand As SQLiteCommand)
		ActionCommand.CommandText = "UPDATE tablet_trip SET total_fishers = @TotalFishers, " _
									   & "total_guides = @TotalGuides, " _
									   & "total_boats = @TotalBoats, " _
									   & "no_catch = @NoCatch " _
								   & "WHERE trip_id = @TripIDOld"
		ActionCommand.Parameters.Clear()
		' NullInt means unknown and is written as NULL, the reverse of what GetTabletTrip does on
		' read; TotalBoats and TotalGuides below follow the same rule.
		If TotalFishers = NullInt Then
			ActionCommand.Parameters.AddWithValue("TotalFishers", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("TotalFishers", TotalFishers)
		End If
		If TotalBoats = NullInt Then
			ActionCommand.Parameters.AddWithValue("TotalBoats", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("TotalBoats", TotalBoats)
		End If
		If TotalGuides = NullInt Then
			ActionCommand.Parameters.AddWithValue("TotalGuides", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("TotalGuides", TotalGuides)
		End If
		ActionCommand.Parameters.AddWithValue("NoCatch", NoCatch)
		ActionCommand.Parameters.AddWithValue("TripIDOld", TripIDOld)
		ActionCommand.ExecuteNonQuery()
	End Sub

	''' <summary>
	''' Rewrites every editable column of trip TripIDOld, including period, in one standalone
	''' statement run by ExecuteStatement. It returns ExecuteStatement's result, or False when a
	''' SQLiteException occurs, which is logged rather than thrown. Start and stop times and target
	''' species are not touched by this update.
	''' </summary>
	Public Function UpdateRecord(ByVal DateEntered As Date, ByVal GuideName As String, ByVal Uploaded As Boolean, ByVal TripDate As Date, ByVal Period As String, ByVal RecordedBy As String, _
		 ByVal Area1 As String, ByVal Area2 As String, ByVal Area3 As String, ByVal Comments As String, ByVal LodgeName As String, ByVal RecordBy As String, _
		 ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal TripIDOld As Integer) As Boolean

		Dim cmd As New SQLiteCommand

		cmd.CommandText = "UPDATE tablet_trip SET date_entered = @DateEntered, " _
													& "guide_name = @GuideName, " _
													& "uploaded = @Uploaded, " _
													& "trip_date = @TripDate, " _
													& "period = @Period, " _
													& "recorded_by = @RecordedBy, " _
													& "area1 = @Area1, " _
													& "area2 = @Area2, " _
													& "area3 = @Area3, " _
													& "comments = @Comments, " _
													& "lodge_name = @LodgeName, " _
													& "record_by = @RecordBy, " _
													& "total_fishers = @TotalFishers, " _
													& "total_guides = @TotalGuides, " _
													& "total_boats = @TotalBoats, " _
													& "no_catch = @NoCatch " _
													& "WHERE trip_id = @TripIDOld"

		cmd.Parameters.Clear()
		cmd.Parameters.AddWithValue("DateEntered", DateEntered)
		' An empty guide name is stored as NULL, which GetNotUploadedRecords' COALESCE treats the
		' same as '' when falling back to the catch guides.
		If GuideName = "" Then
			cmd.Parameters.AddWithValue("GuideName", DBNull.Value)
		Else
			cmd.Parameters.AddWithValue("GuideName", GuideName)
		End If
		cmd.Parameters.AddWithValue("Uploaded", Uploaded)
		cmd.Parameters.AddWithValue("TripDate", TripDate)
		cmd.Parameters.AddWithValue("Period", Period)
		cmd.Parameters.AddWithValue("RecordedBy", RecordedBy)
		' Area1 is stored as given, even when empty, while Area2 and Area3 below become NULL when
		' empty.
		cmd.Parameters.AddWithValue("Area1", Area1)
		If Area2 = "" Then
			cmd.Parameters.AddWithValue("Area2", DBNull.Value)
		Else
			cmd.Parameters.AddWithValue("Area2", Area2)
		End If
		If Area3 = "" Then
			cmd.Parameters.AddWithValue("Area3", DBNull.Value)
		Else
			cmd.Parameters.AddWithValue("Area3", Area3)
		End If
		cmd.Parameters.AddWithValue("Comments", Comments)
		cmd.Parameters.AddWithValue("LodgeName", LodgeName)
		cmd.Parameters.AddWithValue("RecordBy", RecordBy)
		If TotalFishers = NullInt Then
			cmd.Parameters.AddWithValue("TotalFishers", DBNull.Value)
		Else
			cmd.Parameters.AddWithValue("TotalFishers", TotalFishers)
		End If
		If TotalGuides = NullInt Then
			cmd.Parameters.AddWithValue("TotalGuides", DBNull.Value)
		Else
			cmd.Parameters.AddWithValue("TotalGuides", TotalGuides)
		End If
		If TotalBoats = NullInt Then
			cmd.Parameters.AddWithValue("TotalBoats", DBNull.Value)
		Else
			cmd.Parameters.AddWithValue("TotalBoats", TotalBoats)
		End If
		cmd.Parameters.AddWithValue("NoCatch", NoCatch)
		cmd.Parameters.AddWithValue("TripIDOld", TripIDOld)

		Dim result As Boolean = False
		Try
			result = ExecuteStatement(cmd)

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)

		End Try
		Return result
	End Function

	''' <summary>
	''' Returns MAX(trip_id), or NullInt when the table is empty because MAX then yields NULL. It
	''' runs on its own GetConnection call and closes that connection before returning.
	''' </summary>
	Private Function GetLastTripID() As Integer
		GetLastTripID = NullInt
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		cmd.Connection = cn
		cmd.CommandText = "SELECT MAX(trip_id) FROM tablet_trip"
		Try
			cn.Open()
			Dim Obj As Object = cmd.ExecuteScalar
			If Not Obj Is DBNull.Value Then GetLastTripID = Obj

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
	End Function

	''' <summary>
	''' Returns the id the next inserted trip is expected to get: 1 for an empty table, otherwise
	''' MAX(trip_id) + 1. The insert methods below compute the same value from GetLastTripID.
	''' </summary>
	Public Function GetNextTripID() As Integer
		GetNextTripID = 1
		Dim cn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		cmd.Connection = cn
		cmd.CommandText = "SELECT MAX(trip_id) FROM tablet_trip"
		Try
			cn.Open()
			Dim Obj As Object = cmd.ExecuteScalar
			If Not Obj Is DBNull.Value Then GetNextTripID = CInt(Obj) + 1

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
			Throw DBEx
		Finally
			cn.Close()
		End Try
	End Function

	''' <summary>
	''' Adds a new trip, removes the given client's fish and releases from trip TripIDOld, and
	''' writes the supplied fish and releases under the new trip, all in one transaction. Returns
	''' True on commit; on a SQLiteException everything rolls back, the error is logged and False is
	''' returned. Other exception types are not caught and propagate after Finally closes the
	''' connection.
	''' </summary>
	Public Function InsertRecordCatchDeleteCatch(ByVal DateEntered As Date, ByVal GuideName As String, ByVal Uploaded As Boolean, ByVal TripDate As Date, ByVal RecordedBy As String, _
					ByVal Area1 As String, ByVal Area2 As String, ByVal Area3 As String, ByVal Comments As String, ByVal LodgeName As String, ByVal RecordBy As String, _
					ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal StartTime As Date, ByVal StopTime As Date, _
					ByVal TargetSpecies As String, ByVal ClientID As Integer, ByVal RoomNumber As String, _
					ByVal TabletFishes As List(Of TabletFish), ByVal TabletReleases As List(Of TabletRelease), ByVal TripIDOld As Integer) As Boolean

		Dim result As Boolean = False

		Dim cn As SQLiteConnection = GetConnection()
		Dim trans As SQLiteTransaction = Nothing
		Dim cmd As SQLiteCommand = Nothing
		' The new trip's id is predicted before the insert: MAX(trip_id) of 41 gives 42, and an
		' empty table gives NullInt and so 1. The catch rows below link to the new trip only if
		' the insert receives that same id, and the read happens before the transaction starts.
		Dim tripID As Integer = GetLastTripID()
		If tripID = NullInt Then
			tripID = 1
		Else
			tripID += 1
		End If
		Try
			' StartTransaction is handed cmd and trans as Nothing and sets both, so every write
			' below runs on one command inside one transaction on cn.
			StartTransaction(cn, cmd, trans)

			InsertTabletTrip(DateEntered, GuideName, Uploaded, TripDate, RecordedBy, Area1, Area2, Area3, Comments, LodgeName, RecordBy, TotalFishers, TotalGuides, TotalBoats, NoCatch, StartTime, StopTime, TargetSpecies, cmd)

			Dim tabletFishBroker As New TabletFishBroker
			' The old rows are deleted only for ClientID; other clients' catches on TripIDOld stay
			' where they are.
			tabletFishBroker.DeleteTabletFish(TripIDOld, ClientID, cmd)
			For Each tabletFish As TabletFish In TabletFishes
				' Fish rows are written with NullInt for SideA and SideB, so those two values are
				' not carried over from the supplied TabletFish objects.
				tabletFishBroker.InsertTabletFish(tripID, DateEntered, tabletFish.ClientID, tabletFish.SpeciesName, tabletFish.Weight, tabletFish.Kept, tabletFish.Marked, tabletFish.LocationName, NullInt, NullInt, tabletFish.WeighType, tabletFish.GuideName, tabletFish.RoomNumber, tabletFish.DockHand, cmd)
			Next

			Dim tabletReleaseBroker As New TabletReleaseBroker
			tabletReleaseBroker.DeleteTabletRelease(TripIDOld, ClientID, cmd)
			For Each tabletRelease As TabletRelease In TabletReleases
				tabletReleaseBroker.InsertTabletRelease(tripID, DateEntered, tabletRelease.ClientID, tabletRelease.SpeciesName, tabletRelease.Quantity, tabletRelease.LocationName, tabletRelease.GuideName, tabletRelease.RoomNumber, tabletRelease.DockHand, tabletRelease.Marked, cmd)
			Next

			trans.Commit()
			result = True

		Catch DBEx As SQLiteException
			If Not trans Is Nothing Then trans.Rollback()
			LogManager.LogException(DBEx.Message)
		Finally
			cn.Close()
		End Try

		Return result
	End Function

	''' <summary>
	''' Inserts a trip together with its fish, releases, bio data and angler licence links in one
	''' transaction, returning True on commit and False after rollback on a SQLiteException.
	''' TabletFishes and TabletReleases must not be Nothing, since For Each over Nothing throws an
	''' error that the catch does not handle; bio data and licence lists may be Nothing.
	''' </summary>
	Public Function InsertRecordAndCatch(ByVal DateEntered As Date, ByVal GuideName As String, ByVal Uploaded As Boolean, ByVal TripDate As Date, ByVal RecordedBy As String, _
					ByVal Area1 As String, ByVal Area2 As String, ByVal Area3 As String, ByVal Comments As String, ByVal LodgeName As String, ByVal RecordBy As String, _
					ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal StartTime As Date, ByVal StopTime As Date, _
					ByVal TargetSpecies As String, ByVal TabletFishes As List(Of TabletFish), ByVal TabletReleases As List(Of TabletRelease), ByVal TabletBioData As List(Of TabletBioData), ByVal TabletLicenceNumbers As List(Of TabletAnglerLicenceTabletTrip)) As Boolean

		Dim result As Boolean = False

		Dim cn As SQLiteConnection = GetConnection()
		Dim trans As SQLiteTransaction = Nothing
		Dim cmd As SQLiteCommand = Nothing
		Dim tripID As Integer = GetLastTripID()
		If tripID = NullInt Then
			tripID = 1
		Else
			tripID += 1
		End If
		Try
			StartTransaction(cn, cmd, trans)

			InsertTabletTrip(DateEntered, GuideName, Uploaded, TripDate, RecordedBy, Area1, Area2, Area3, Comments, LodgeName, RecordBy, TotalFishers, TotalGuides, TotalBoats, NoCatch, StartTime, StopTime, TargetSpecies, cmd)

			Dim tabletFishBroker As New TabletFishBroker
			For Each tabletFish As TabletFish In TabletFishes
				tabletFishBroker.InsertTabletFish(tripID, DateEntered, tabletFish.ClientID, tabletFish.SpeciesName, tabletFish.Weight, tabletFish.Kept, tabletFish.Marked, tabletFish.LocationName, NullInt, NullInt, tabletFish.WeighType, tabletFish.GuideName, tabletFish.RoomNumber, tabletFish.DockHand, cmd)
			Next

			Dim tabletReleaseBroker As New TabletReleaseBroker
			For Each tabletRelease As TabletRelease In TabletReleases
				tabletReleaseBroker.InsertTabletRelease(tripID, DateEntered, tabletRelease.ClientID, tabletRelease.SpeciesName, tabletRelease.Quantity, tabletRelease.LocationName, tabletRelease.GuideName, tabletRelease.RoomNumber, tabletRelease.DockHand, tabletRelease.Marked, cmd)
			Next

			' Bio data is written only when the list has entries; any bio rows already stored
			' under the predicted id are removed first, so only the supplied list remains for that
			' trip.
			If Not TabletBioData Is Nothing AndAlso TabletBioData.Count > 0 Then
				Dim tabletBioDataBroker As New TabletBioDataBroker
				tabletBioDataBroker.DeleteBioData(tripID, cmd)
				For I As Integer = 0 To TabletBioData.Count - 1
					Dim bioData As TabletBioData = TabletBioData.Item(I)
					tabletBioDataBroker.InsertTabletBioData(tripID, bioData.SpeciesName, bioData.ForkLength, bioData.ForkLengthUnit, bioData.Weight, bioData.WeightUnit, bioData.Sex, _
					bioData.HeadTagNumber, bioData.QuotaCatch, bioData.AdiposeFin, bioData.DNANumber, bioData.ScaleBookNumber, bioData.ScaleNumber, bioData.FleshColor, bioData.Otolith, cmd)
					bioData = Nothing
				Next
			End If

			' Licence links are added only when a list is passed; an empty list adds nothing.
			If Not TabletLicenceNumbers Is Nothing Then
				Dim tataBroker As New TabletAnglerLicenceTabletTripBroker
				For I As Integer = 0 To TabletLicenceNumbers.Count - 1
					Dim TALN As TabletAnglerLicenceTabletTrip = TabletLicenceNumbers.Item(I)
					' TripID is set on the caller's own objects, so after this call every item in
					' TabletLicenceNumbers carries the new trip id.
					TALN.TripID = tripID
					tataBroker.InsertTabletAnglerLicenceTabletTrip(TALN.LicenceNumber, TALN.TripID, TALN.DisplayOrder, cmd)
					TALN = Nothing
				Next
			End If

			trans.Commit()
			result = True

		Catch DBEx As SQLiteException
			If Not trans Is Nothing Then trans.Rollback()
			LogManager.LogException(DBEx.Message)
		Finally
			cn.Close()
		End Try

		Return result
	End Function

	''' <summary>
	''' Creates a new trip and moves one existing fish row to it, in one transaction. The fish is
	''' updated by its FishID with the predicted new trip id, so the fish keeps its row and only its
	''' fields and trip link change. ClientID and RoomNumber are accepted but not passed on.
	''' </summary>
	Public Function InsertTripUpdateCatch(ByVal DateEntered As Date, ByVal GuideName As String, ByVal Uploaded As Boolean, ByVal TripDate As Date, ByVal RecordedBy As String, _
					ByVal Area1 As String, ByVal Area2 As String, ByVal Area3 As String, _
					ByVal Comments As String, ByVal LodgeName As String, ByVal RecordBy As String, _
					ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal StartTime As Date, ByVal StopTime As Date, _
					ByVal TargetSpecies As String, ByVal ClientID As Integer, ByVal RoomNumber As String, ByVal TabletFish As TabletFish) As Boolean

		Dim result As Boolean = False
		Dim cn As SQLiteConnection = GetConnection()
		Dim trans As SQLiteTransaction = Nothing
		Dim cmd As SQLiteCommand = Nothing
		Dim tripID As Integer = GetLastTripID()
		If tripID = NullInt Then
			tripID = 1
		Else
			tripID += 1
		End If
		Try
			StartTransaction(cn, cmd, trans)

			InsertTabletTrip(DateEntered, GuideName, Uploaded, TripDate, RecordedBy, Area1, Area2, Area3, _
				 Comments, LodgeName, RecordBy, TotalFishers, TotalGuides, TotalBoats, NoCatch, StartTime, StopTime, TargetSpecies, cmd)

			Dim tabletFishBroker As New TabletFishBroker
			' UpdateTabletFish receives the fish's SideA and SideB unchanged, unlike the insert
			' paths that write NullInt for them.
			tabletFishBroker.UpdateTabletFish(TabletFish.ClientID, TabletFish.SpeciesName, TabletFish.Weight, TabletFish.Kept, TabletFish.Marked, TabletFish.LocationName, TabletFish.SideA, TabletFish.SideB, tripID, TabletFish.GuideName, TabletFish.RoomNumber, TabletFish.DockHand, TabletFish.FishID, cmd)

			trans.Commit()
			result = True

		Catch DBEx As SQLiteException
			If Not trans Is Nothing Then trans.Rollback()
			LogManager.LogException(DBEx.Message)
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Same as InsertTripUpdateCatch but moves one release row, identified by its ReleaseID, to the
	''' newly inserted trip.
	''' </summary>
	Public Function InsertTripUpdateRelease(ByVal DateEntered As Date, ByVal GuideName As String, ByVal Uploaded As Boolean, ByVal TripDate As Date, ByVal RecordedBy As String, _
				  ByVal Area1 As String, ByVal Area2 As String, ByVal Area3 As String, _
				   ByVal Comments As String, ByVal LodgeName As String, ByVal RecordBy As String, _
				   ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal StartTime As Date, ByVal StopTime As Date, _
				   ByVal TargetSpecies As String, ByVal ClientID As Integer, ByVal RoomNumber As String, ByVal TabletRelease As TabletRelease) As Boolean

		Dim result As Boolean = False
		Dim cn As SQLiteConnection = GetConnection()
		Dim trans As SQLiteTransaction = Nothing
		Dim cmd As SQLiteCommand = Nothing
		Dim tripID As Integer = GetLastTripID()
		If tripID = NullInt Then
			tripID = 1
		Else
			tripID += 1
		End If
		Try
			StartTransaction(cn, cmd, trans)

			InsertTabletTrip(DateEntered, GuideName, Uploaded, TripDate, RecordedBy, Area1, Area2, Area3, _
				  Comments, LodgeName, RecordBy, TotalFishers, TotalGuides, TotalBoats, NoCatch, StartTime, StopTime, TargetSpecies, cmd)

			Dim tabletReleaseBroker As New TabletReleaseBroker
			tabletReleaseBroker.UpdateTabletRelease(TabletRelease.ClientID, TabletRelease.SpeciesName, TabletRelease.Quantity, TabletRelease.LocationName, tripID, TabletRelease.GuideName, TabletRelease.RoomNumber, TabletRelease.DockHand, TabletRelease.Marked, TabletRelease.ReleaseID, cmd)

			trans.Commit()
			result = True

		Catch DBEx As SQLiteException
			If Not trans Is Nothing Then trans.Rollback()
			LogManager.LogException(DBEx.Message)
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Creates a new trip, moves one fish to it, then deletes trip TripIDOld, all in one
	''' transaction, returning True only when every step succeeds.
	''' </summary>
	Public Function InsertDeleteTripUpdateCatch(ByVal DateEntered As Date, ByVal GuideName As String, ByVal Uploaded As Boolean, ByVal TripDate As Date, ByVal RecordedBy As String, _
						ByVal Area1 As String, ByVal Area2 As String, ByVal Area3 As String, _
						ByVal Comments As String, ByVal LodgeName As String, ByVal RecordBy As String, _
						ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal StartTime As Date, ByVal StopTime As Date, _
						ByVal TargetSpecies As String, ByVal TabletFish As TabletFish, ByVal TripIDOld As Integer) As Boolean

		Dim result As Boolean = False
		Dim cn As SQLiteConnection = GetConnection()
		Dim trans As SQLiteTransaction = Nothing
		Dim cmd As SQLiteCommand = Nothing
		Dim tripID As Integer = GetLastTripID()
		If tripID = NullInt Then
			tripID = 1
		Else
			tripID += 1
		End If
		Try
			StartTransaction(cn, cmd, trans)

			InsertTabletTrip(DateEntered, GuideName, Uploaded, TripDate, RecordedBy, Area1, Area2, Area3, _
				 Comments, LodgeName, RecordBy, TotalFishers, TotalGuides, TotalBoats, NoCatch, StartTime, StopTime, TargetSpecies, cmd)

			Dim tabletFishBroker As New TabletFishBroker
			tabletFishBroker.UpdateTabletFish(TabletFish.ClientID, TabletFish.SpeciesName, TabletFish.Weight, TabletFish.Kept, TabletFish.Marked, TabletFish.LocationName, TabletFish.SideA, TabletFish.SideB, tripID, TabletFish.GuideName, TabletFish.RoomNumber, TabletFish.DockHand, TabletFish.FishID, cmd)
			' The old trip is deleted only after the fish has been pointed at the new trip, so at
			' no point in the transaction is the moved fish left linked to a deleted trip.
			DeleteTabletTrip(TripIDOld, cmd)

			trans.Commit()
			result = True

		Catch DBEx As SQLiteException
			If Not trans Is Nothing Then trans.Rollback()
			LogManager.LogException(DBEx.Message)
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Same as InsertDeleteTripUpdateCatch but moves a release row, identified by its ReleaseID,
	''' before deleting trip TripIDOld.
	''' </summary>
	Public Function InsertDeleteTripUpdateRelease(ByVal DateEntered As Date, ByVal GuideName As String, ByVal Uploaded As Boolean, ByVal TripDate As Date, ByVal RecordedBy As String, _
					 ByVal Area1 As String, ByVal Area2 As String, ByVal Area3 As String, _
					  ByVal Comments As String, ByVal LodgeName As String, ByVal RecordBy As String, _
				   ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal StartTime As Date, ByVal StopTime As Date, _
				   ByVal TargetSpecies As String, ByVal TabletRelease As TabletRelease, ByVal TripIDOld As Integer) As Boolean

		Dim result As Boolean = False
		Dim cn As SQLiteConnection = GetConnection()
		Dim trans As SQLiteTransaction = Nothing
		Dim cmd As SQLiteCommand = Nothing
		Dim tripID As Integer = GetLastTripID()
		If tripID = NullInt Then
			tripID = 1
		Else
			tripID += 1
		End If
		Try
			StartTransaction(cn, cmd, trans)

			InsertTabletTrip(DateEntered, GuideName, Uploaded, TripDate, RecordedBy, Area1, Area2, Area3, _
				  Comments, LodgeName, RecordBy, TotalFishers, TotalGuides, TotalBoats, NoCatch, StartTime, StopTime, TargetSpecies, cmd)

			Dim tabletReleaseBroker As New TabletReleaseBroker
			tabletReleaseBroker.UpdateTabletRelease(TabletRelease.ClientID, TabletRelease.SpeciesName, TabletRelease.Quantity, TabletRelease.LocationName, tripID, TabletRelease.GuideName, TabletRelease.RoomNumber, TabletRelease.DockHand, TabletRelease.Marked, TabletRelease.ReleaseID, cmd)
			DeleteTabletTrip(TripIDOld, cmd)

			trans.Commit()
			result = True

		Catch DBEx As SQLiteException
			If Not trans Is Nothing Then trans.Rollback()
			LogManager.LogException(DBEx.Message)
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Inserts one trip, including its period, as a standalone statement through ExecuteStatement;
	''' no catch rows are written. Returns ExecuteStatement's result, or False after logging a
	''' SQLiteException.
	''' </summary>
	Public Function InsertRecord(ByVal DateEntered As Date, ByVal GuideName As String, ByVal Uploaded As Boolean, ByVal TripDate As Date, ByVal Period As String, ByVal RecordedBy As String, _
																ByVal Area1 As String, ByVal Area2 As String, ByVal Area3 As String, _
																ByVal Comments As String, ByVal LodgeName As String, ByVal RecordBy As String, _
																ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal StartTime As Date, ByVal StopTime As Date, ByVal TargetSpecies As String) As Boolean

		Dim cmd As New SQLiteCommand
		cmd.CommandText = "INSERT INTO tablet_trip(date_entered, guide_name, uploaded, trip_date, period, recorded_by, area1, area2, area3, comments, lodge_name, record_by, total_fishers, total_guides, total_boats, no_catch, start_time, stop_time, target_species) VALUES(@DateEntered, @GuideName, @Uploaded, @TripDate, @Period, @RecordedBy, @Area1, @Area2, @Area3, @Comments, @LodgeName, @RecordBy, @TotalFishers, @TotalGuides, @TotalBoats, @NoCatch, @StartTime, @StopTime, @TargetSpecies)"
		cmd.Parameters.Clear()
		cmd.Parameters.AddWithValue("DateEntered", DateEntered)
		If GuideName = "" Then
			cmd.Parameters.AddWithValue("GuideName", DBNull.Value)
		Else
			cmd.Parameters.AddWithValue("GuideName", GuideName)
		End If
		cmd.Parameters.AddWithValue("Uploaded", Uploaded)
		' Only the date part of TripDate is stored, so a value with a time of day is saved as
		' midnight of that day.
		cmd.Parameters.AddWithValue("TripDate", TripDate.Date)
		cmd.Parameters.AddWithValue("Period", Period)
		cmd.Parameters.AddWithValue("RecordedBy", RecordedBy)
		If Area1 = "" Then
			cmd.Parameters.AddWithValue("Area1", DBNull.Value)
		Else
			cmd.Parameters.AddWithValue("Area1", Area1)
		End If
		If Area2 = "" Then
			cmd.Parameters.AddWithValue("Area2", DBNull.Value)
		Else
			cmd.Parameters.AddWithValue("Area2", Area2)
		End If
		If Area3 = "" Then
			cmd.Parameters.AddWithValue("Area3", DBNull.Value)
		Else
			cmd.Parameters.AddWithValue("Area3", Area3)
		End If
		cmd.Parameters.AddWithValue("Comments", Comments)
		cmd.Parameters.AddWithValue("LodgeName", LodgeName)
		cmd.Parameters.AddWithValue("RecordBy", RecordBy)
		If TotalFishers = NullInt Then
			cmd.Parameters.AddWithValue("TotalFishers", DBNull.Value)
		Else
			cmd.Parameters.AddWithValue("TotalFishers", TotalFishers)
		End If
		If TotalGuides = NullInt Then
			cmd.Parameters.AddWithValue("TotalGuides", DBNull.Value)
		Else
			cmd.Parameters.AddWithValue("TotalGuides", TotalGuides)
		End If
		If TotalBoats = NullInt Then
			cmd.Parameters.AddWithValue("TotalBoats", DBNull.Value)
		Else
			cmd.Parameters.AddWithValue("TotalBoats", TotalBoats)
		End If
		cmd.Parameters.AddWithValue("NoCatch", NoCatch)
		cmd.Parameters.AddWithValue("StartTime", StartTime)
		cmd.Parameters.AddWithValue("StopTime", StopTime)
		cmd.Parameters.AddWithValue("TargetSpecies", TargetSpecies)

		Dim result As Boolean = False
		Try
			result = ExecuteStatement(cmd)

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
		End Try
		Return result
	End Function

	''' <summary>
	''' Inserts a trip row on the caller's command inside the caller's transaction. It writes no
	''' period column and leaves trip_id to the database, which is why the callers predict the new
	''' id separately.
	''' </summary>
	Private Sub InsertTabletTrip(ByVal DateEntered As Date, ByVal GuideName As String, ByVal Uploaded As Boolean, ByVal TripDate As Date, ByVal RecordedBy As String, _
																ByVal Area1 As String, ByVal Area2 As String, ByVal Area3 As String, _
																ByVal Comments As String, ByVal LodgeName As String, ByVal RecordBy As String, _
																ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal StartTime As Date, ByVal StopTime As Date, ByVal TargetSpecies As String, ByVal ActionCommand As SQLiteCommand)

		' Parameters are cleared first because the shared command still holds the previous
		' statement's parameters from other brokers.
		ActionCommand.CommandText = "INSERT INTO tablet_trip(date_entered, guide_name, uploaded, trip_date, recorded_by, area1, area2, area3, comments, lodge_name, record_by, total_fishers, total_guides, total_boats, no_catch, start_time, stop_time, target_species) VALUES(@DateEntered, @GuideName, @Uploaded, @TripDate,@RecordedBy, @Area1, @Area2, @Area3, @Comments, @LodgeName, @RecordBy, @TotalFishers, @TotalGuides, @TotalBoats, @NoCatch, @StartTime, @StopTime, @TargetSpecies)"
		ActionCommand.Parameters.Clear()
		ActionCommand.Parameters.AddWithValue("DateEntered", DateEntered)
		If GuideName = "" Then
			ActionCommand.Parameters.AddWithValue("GuideName", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("GuideName", GuideName)
		End If
		ActionCommand.Parameters.AddWithValue("Uploaded", Uploaded)
		ActionCommand.Parameters.AddWithValue("TripDate", TripDate.Date)
		ActionCommand.Parameters.AddWithValue("RecordedBy", RecordedBy)
		If Area1 = "" Then
			ActionCommand.Parameters.AddWithValue("Area1", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("Area1", Area1)
		End If
		If Area2 = "" Then
			ActionCommand.Parameters.AddWithValue("Area2", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("Area2", Area2)
		End If
		If Area3 = "" Then
			ActionCommand.Parameters.AddWithValue("Area3", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("Area3", Area3)
		End If
		ActionCommand.Parameters.AddWithValue("Comments", Comments)
		ActionCommand.Parameters.AddWithValue("LodgeName", LodgeName)
		ActionCommand.Parameters.AddWithValue("RecordBy", RecordBy)
		If TotalFishers = NullInt Then
			ActionCommand.Parameters.AddWithValue("TotalFishers", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("TotalFishers", TotalFishers)
		End If
		If TotalGuides = NullInt Then
			ActionCommand.Parameters.AddWithValue("TotalGuides", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("TotalGuides", TotalGuides)
		End If
		If TotalBoats = NullInt Then
			ActionCommand.Parameters.AddWithValue("TotalBoats", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("TotalBoats", TotalBoats)
		End If
		ActionCommand.Parameters.AddWithValue("NoCatch", NoCatch)
		ActionCommand.Parameters.AddWithValue("StartTime", StartTime)
		ActionCommand.Parameters.AddWithValue("StopTime", StopTime)
		ActionCommand.Parameters.AddWithValue("TargetSpecies", TargetSpecies)
		ActionCommand.ExecuteNonQuery()
	End Sub

	''' <summary>
	''' Updates trip TripIDNew and replaces its fish and releases for the client of each list's
	''' first entry, in one transaction. That client's fish and releases are deleted from both
	''' TripIDOld and TripIDNew before the supplied ones are inserted under TripIDNew, so they end
	''' up on the new trip only. An empty list leaves that kind of row untouched.
	''' </summary>
	Public Function UpdateRecordCatchDeleteCatch(ByVal DateEntered As Date, ByVal GuideName As String, ByVal Uploaded As Boolean, ByVal TripDate As Date, ByVal RecordedBy As String, _
																			   ByVal Area1 As String, ByVal Area2 As String, ByVal Area3 As String, _
																											   ByVal Comments As String, ByVal LodgeName As String, ByVal TripIDNew As Integer, ByVal RecordBy As String, _
																											   ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal StartTime As Date, ByVal StopTime As Date, ByVal TargetSpecies As String, _
																											   ByVal TabletFishes As List(Of TabletFish), ByVal TabletReleases As List(Of TabletRelease), ByVal TripIDOld As Integer) As Boolean


		Dim result As Boolean = False
		Dim cn As SQLiteConnection = GetConnection()
		Dim trans As SQLiteTransaction = Nothing
		Dim cmd As SQLiteCommand = Nothing
		Try
			StartTransaction(cn, cmd, trans)

			' UpdateTabletTrip also requires date_entered to equal DateEntered; when it does not,
			' no trip row changes and no error is raised, but the catch rows below are still
			' rewritten.
			UpdateTabletTrip(DateEntered, GuideName, Uploaded, TripDate, RecordedBy, Area1, Area2, Area3, Comments, LodgeName, RecordBy, TotalFishers, TotalGuides, TotalBoats, NoCatch, StartTime, StopTime, TargetSpecies, TripIDNew, cmd)
			If TabletFishes.Count > 0 Then
				Dim tabletFishBroker As New TabletFishBroker
				' Only the first entry's ClientID decides which existing fish are removed, so rows
				' of other clients in the list are inserted without any earlier rows of theirs
				' being deleted.
				tabletFishBroker.DeleteTabletFish(TripIDOld, TabletFishes(0).ClientID, cmd)
				tabletFishBroker.DeleteTabletFish(TripIDNew, TabletFishes(0).ClientID, cmd)
				For Each TabletFish As TabletFish In TabletFishes
					tabletFishBroker.InsertTabletFish(TripIDNew, DateEntered, TabletFish.ClientID, TabletFish.SpeciesName, TabletFish.Weight, TabletFish.Kept, TabletFish.Marked, TabletFish.LocationName, TabletFish.SideA, TabletFish.SideB, TabletFish.WeighType, TabletFish.GuideName, TabletFish.RoomNumber, TabletFish.DockHand, cmd)
				Next
			End If

			If TabletReleases.Count > 0 Then
				Dim tabletReleaseBroker As New TabletReleaseBroker
				tabletReleaseBroker.DeleteTabletRelease(TripIDOld, TabletReleases(0).ClientID, cmd)
				tabletReleaseBroker.DeleteTabletRelease(TripIDNew, TabletReleases(0).ClientID, cmd)
				For Each tabletRelease As TabletRelease In TabletReleases
					tabletReleaseBroker.InsertTabletRelease(TripIDNew, DateEntered, tabletRelease.ClientID, tabletRelease.SpeciesName, tabletRelease.Quantity, tabletRelease.LocationName, tabletRelease.GuideName, tabletRelease.RoomNumber, tabletRelease.DockHand, tabletRelease.Marked, cmd)
				Next
			End If
			trans.Commit()
			result = True

		Catch DBEx As SQLiteException
			If Not trans Is Nothing Then trans.Rollback()
			LogManager.LogException(DBEx.Message)
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Same as UpdateRecordCatchDeleteCatch, then deletes trip TripIDOld, so the old trip
	''' disappears once its matching catches have moved to TripIDNew. Period and ClientIDOld are
	''' accepted but not passed on.
	''' </summary>
	Public Function UpdateRecordAndCatchDeleteTripCatch(ByVal DateEntered As Date, ByVal GuideName As String, ByVal Uploaded As Boolean, ByVal TripDate As Date, ByVal Period As String, ByVal RecordedBy As String, _
																		   ByVal Area1 As String, ByVal Area2 As String, ByVal Area3 As String, _
																										   ByVal Comments As String, ByVal LodgeName As String, ByVal TripIDNew As Integer, ByVal RecordBy As String, _
																										   ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal StartTime As Date, ByVal StopTime As Date, _
																										   ByVal TargetSpecies As String, ByVal ClientIDOld As Integer, _
																										   ByVal TabletFishes As List(Of TabletFish), ByVal TabletReleases As List(Of TabletRelease), ByVal TripIDOld As Integer) As Boolean


		Dim result As Boolean = False
		Dim cn As SQLiteConnection = GetConnection()
		Dim trans As SQLiteTransaction = Nothing
		Dim cmd As SQLiteCommand = Nothing
		Try
			StartTransaction(cn, cmd, trans)

			UpdateTabletTrip(DateEntered, GuideName, Uploaded, TripDate, RecordedBy, Area1, Area2, Area3, Comments, LodgeName, RecordBy, TotalFishers, TotalGuides, TotalBoats, NoCatch, StartTime, StopTime, TargetSpecies, TripIDNew, cmd)
			If TabletFishes.Count > 0 Then
				Dim tabletFishBroker As New TabletFishBroker
				tabletFishBroker.DeleteTabletFish(TripIDOld, TabletFishes(0).ClientID, cmd)
				tabletFishBroker.DeleteTabletFish(TripIDNew, TabletFishes(0).ClientID, cmd)
				For Each TabletFish As TabletFish In TabletFishes
					tabletFishBroker.InsertTabletFish(TripIDNew, DateEntered, TabletFish.ClientID, TabletFish.SpeciesName, TabletFish.Weight, TabletFish.Kept, TabletFish.Marked, TabletFish.LocationName, TabletFish.SideA, TabletFish.SideB, TabletFish.WeighType, TabletFish.GuideName, TabletFish.RoomNumber, TabletFish.DockHand, cmd)
				Next
			End If

			If TabletReleases.Count > 0 Then
				Dim tabletReleaseBroker As New TabletReleaseBroker
				tabletReleaseBroker.DeleteTabletRelease(TripIDOld, TabletReleases(0).ClientID, cmd)
				tabletReleaseBroker.DeleteTabletRelease(TripIDNew, TabletReleases(0).ClientID, cmd)
				For Each tabletRelease As TabletRelease In TabletReleases
					tabletReleaseBroker.InsertTabletRelease(TripIDNew, DateEntered, tabletRelease.ClientID, tabletRelease.SpeciesName, tabletRelease.Quantity, tabletRelease.LocationName, tabletRelease.GuideName, tabletRelease.RoomNumber, tabletRelease.DockHand, tabletRelease.Marked, cmd)
				Next
			End If
			' The delete runs last, after the moved rows have been written under TripIDNew, and is
			' committed together with them.
			DeleteTabletTrip(TripIDOld, cmd)
			trans.Commit()
			result = True

		Catch DBEx As SQLiteException
			If Not trans Is Nothing Then trans.Rollback()
			LogManager.LogException(DBEx.Message)
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Saves edits to trip TripIDOld in place: updates the trip, replaces its fish and releases for
	''' one client and room, rewrites halibut bio data when there are no releases, and replaces all
	''' licence links, in one transaction. Returns True on commit and False after rollback on a
	''' SQLiteException.
	''' </summary>
	Public Function UpdateRecordAndCatch(ByVal DateEntered As Date, ByVal GuideName As String, ByVal Uploaded As Boolean, ByVal TripDate As Date, ByVal RecordedBy As String, _
																			   ByVal Area1 As String, ByVal Area2 As String, ByVal Area3 As String, _
																											   ByVal Comments As String, ByVal LodgeName As String, ByVal RecordBy As String, _
																											   ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal StartTime As Date, ByVal StopTime As Date, ByVal TargetSpecies As String, _
																											   ByVal TripIDOld As Integer, ByVal ClientIDOld As Integer, ByVal RoomNumberOld As String, _
																											   ByVal TabletFishes As List(Of TabletFish), ByVal TabletReleases As List(Of TabletRelease), ByVal TabletBioData As List(Of TabletBioData),
																										   ByVal AnglerLicences As List(Of TabletAnglerLicenceTabletTrip)) As Boolean


		Dim result As Boolean = False
		Dim cn As SQLiteConnection = GetConnection()
		Dim trans As SQLiteTransaction = Nothing
		Dim cmd As SQLiteCommand = Nothing

		Try
			StartTransaction(cn, cmd, trans)

			' The trip is updated by TripIDOld and DateEntered together, so the stored entry time
			' must match exactly or the trip row stays as it was.
			UpdateTabletTrip(DateEntered, GuideName, Uploaded, TripDate, RecordedBy, Area1, Area2, Area3, Comments, LodgeName, RecordBy, TotalFishers, TotalGuides, TotalBoats, NoCatch, StartTime, StopTime, TargetSpecies, TripIDOld, cmd)

			Dim tabletFishBroker As New TabletFishBroker
			If TabletFishes.Count > 0 Then
				' Deletion uses the first fish's client and room number, so the list is taken to
				' belong to one client and room.
				tabletFishBroker.DeleteTabletFish(TripIDOld, TabletFishes(0).ClientID, TabletFishes(0).RoomNumber, cmd)
				For Each TabletFish As TabletFish In TabletFishes
					tabletFishBroker.InsertTabletFish(TripIDOld, DateEntered, TabletFish.ClientID, TabletFish.SpeciesName, TabletFish.Weight, TabletFish.Kept, TabletFish.Marked, TabletFish.LocationName, TabletFish.SideA, TabletFish.SideB, TabletFish.WeighType, TabletFish.GuideName, TabletFish.RoomNumber, TabletFish.DockHand, cmd)
				Next
			Else
				' With no fish supplied, the old client and room's fish are removed, which is how
				' deleting every fish for that client is saved.
				tabletFishBroker.DeleteTabletFish(TripIDOld, ClientIDOld, RoomNumberOld, cmd)
			End If

			Dim tabletReleaseBroker As New TabletReleaseBroker
			If TabletReleases.Count > 0 Then
				tabletReleaseBroker.DeleteTabletRelease(TripIDOld, TabletReleases(0).ClientID, TabletReleases(0).RoomNumber, cmd)
				For Each tabletRelease As TabletRelease In TabletReleases
					tabletReleaseBroker.InsertTabletRelease(TripIDOld, DateEntered, tabletRelease.ClientID, tabletRelease.SpeciesName, tabletRelease.Quantity, tabletRelease.LocationName, tabletRelease.GuideName, tabletRelease.RoomNumber, tabletRelease.DockHand, tabletRelease.Marked, cmd)
				Next
			Else
				' The same rule as for fish: an empty release list clears the old client and
				' room's releases.
				tabletReleaseBroker.DeleteTabletRelease(TripIDOld, ClientIDOld, RoomNumberOld, cmd)

				Dim bioBroker As New TabletBioDataBroker
				' Halibut bio data for the trip is cleared and rewritten only on this branch, that
				' is when no releases are supplied; when releases are present, stored bio data is
				' left unchanged.
				bioBroker.DeleteHalibutBioData(TripIDOld, cmd)
				If Not TabletBioData Is Nothing AndAlso TabletBioData.Count > 0 Then
					For I As Integer = 0 To TabletBioData.Count - 1
						Dim bioData As TabletBioData = TabletBioData.Item(I)
						bioBroker.InsertTabletBioData(TripIDOld, bioData.SpeciesName, bioData.ForkLength, bioData.ForkLengthUnit, bioData.Weight, bioData.WeightUnit, bioData.Sex, _
						bioData.HeadTagNumber, bioData.QuotaCatch, bioData.AdiposeFin, bioData.DNANumber, bioData.ScaleBookNumber, bioData.ScaleNumber, bioData.FleshColor, bioData.Otolith, cmd)
						bioData = Nothing
					Next
				End If
			End If

			Dim tatb As New TabletAnglerLicenceTabletTripBroker
			' All licence links of the trip are removed first, so the saved set is exactly
			' AnglerLicences, and passing Nothing leaves the trip with none.
			tatb.DeleteTabletAnglerLicenceTabletTrips(TripIDOld, cmd)
			If Not AnglerLicences Is Nothing Then
				For I As Integer = 0 To AnglerLicences.Count - 1
					Dim TALN As TabletAnglerLicenceTabletTrip = AnglerLicences.Item(I)
					TALN.TripID = TripIDOld
					tatb.InsertTabletAnglerLicenceTabletTrip(TALN.LicenceNumber, TALN.TripID, TALN.DisplayOrder, cmd)
					TALN = Nothing
				Next
			End If
			trans.Commit()
			result = True

		Catch DBEx As SQLiteException
			If Not trans Is Nothing Then trans.Rollback()
			LogManager.LogException(DBEx.Message)
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Updates all trip columns except period on the caller's command. Parameters are bound by
	''' name, so the order in which they are added does not have to follow the SQL text.
	''' </summary>
	Private Sub UpdateTabletTrip(ByVal DateEntered As Date, ByVal GuideName As String, ByVal Uploaded As Boolean, ByVal TripDate As Date, ByVal RecordedBy As String, _
			 ByVal Area1 As String, ByVal Area2 As String, ByVal Area3 As String, _
			 ByVal Comments As String, ByVal LodgeName As String, ByVal RecordBy As String, _
			 ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal StartTime As Date, ByVal StopTime As Date, ByVal TargetSpecies As String, ByVal TripIDOld As Integer, ByVal ActionCommand As SQLiteCommand)
		' The WHERE requires both trip_id and date_entered to match, so setting date_entered to
		' @DateEntered never changes it; an update with a different entry time affects zero rows
		' and ExecuteNonQuery raises no error.
		ActionCommand.CommandText = "UPDATE tablet_trip SET date_entered = @DateEntered, guide_name = @GuideName, uploaded = @Uploaded, trip_date = @TripDate, recorded_by = @RecordedBy, area1 = @Area1, area2 = @Area2, area3 = @Area3, comments = @Comments, lodge_name = @LodgeName, record_by = @RecordBy, total_fishers = @TotalFishers, total_guides = @TotalGuides, total_boats = @TotalBoats, no_catch = @NoCatch, start_time = @StartTime, stop_time =@StopTime, target_species = @TargetSpecies WHERE trip_id = @TripIDOld AND date_entered= @DateEntered"
		ActionCommand.Parameters.Clear()
		If GuideName = "" Then
			ActionCommand.Parameters.AddWithValue("GuideName", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("GuideName", GuideName)
		End If
		ActionCommand.Parameters.AddWithValue("Uploaded", Uploaded)
		ActionCommand.Parameters.AddWithValue("TripDate", TripDate.Date)
		ActionCommand.Parameters.AddWithValue("RecordedBy", RecordedBy)
		If Area1 = "" Then
			ActionCommand.Parameters.AddWithValue("Area1", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("Area1", Area1)
		End If
		If Area2 = "" Then
			ActionCommand.Parameters.AddWithValue("Area2", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("Area2", Area2)
		End If
		If Area3 = "" Then
			ActionCommand.Parameters.AddWithValue("Area3", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("Area3", Area3)
		End If
		ActionCommand.Parameters.AddWithValue("Comments", Comments)
		ActionCommand.Parameters.AddWithValue("LodgeName", LodgeName)
		ActionCommand.Parameters.AddWithValue("RecordBy", RecordBy)
		If TotalFishers = NullInt Then
			ActionCommand.Parameters.AddWithValue("TotalFishers", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("TotalFishers", TotalFishers)
		End If
		If TotalGuides = NullInt Then
			ActionCommand.Parameters.AddWithValue("TotalGuides", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("TotalGuides", TotalGuides)
		End If
		If TotalBoats = NullInt Then
			ActionCommand.Parameters.AddWithValue("TotalBoats", DBNull.Value)
		Else
			ActionCommand.Parameters.AddWithValue("TotalBoats", TotalBoats)
		End If
		ActionCommand.Parameters.AddWithValue("NoCatch", NoCatch)
		ActionCommand.Parameters.AddWithValue("StartTime", StartTime)
		ActionCommand.Parameters.AddWithValue("StopTime", StopTime)
		ActionCommand.Parameters.AddWithValue("TargetSpecies", TargetSpecies)
		ActionCommand.Parameters.AddWithValue("TripIDOld", TripIDOld)
		ActionCommand.Parameters.AddWithValue("DateEntered", DateEntered)
		ActionCommand.ExecuteNonQuery()
	End Sub

	''' <summary>
	''' Sets the uploaded flag on every listed trip in one statement and returns ExecuteStatement's
	''' result, or False after logging a SQLiteException.
	''' </summary>
	Public Function UpdateUploaded(ByVal Uploaded As Boolean, ByVal TripIDs As List(Of Integer)) As Boolean
		Dim cmd As New SQLiteCommand
		Dim result As Boolean
		Dim list As String = ""
		' Builds the id list by concatenation: ids 4, 7 and 9 give "4,7,9," and the Trim below
		' drops the trailing comma. Only integers enter the text, because TripIDs is a list of
		' Integer.
		For I As Integer = 0 To TripIDs.Count - 1
			list &= TripIDs(I) & ","
		Next
		' An empty list leaves "" and the statement reads IN (), which SQLite accepts and which
		' matches no row.
		list = list.Trim(","c)
		cmd.CommandText = "UPDATE tablet_trip SET uploaded = @Uploaded WHERE trip_id IN (" & list & ")"
		cmd.Parameters.Clear()
		cmd.Parameters.AddWithValue("Uploaded", Uploaded)

		result = False
		Try
			result = ExecuteStatement(cmd)

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
		End Try

		Return result
	End Function

	''' <summary>
	''' Deletes a trip and all its fish and releases in one transaction and returns True when the
	''' commit succeeds.
	''' </summary>
	Public Function DeleteRecordAndCatch(ByVal TripID As Integer) As Boolean
		Dim result As Boolean = False

		Dim cn As SQLiteConnection = GetConnection()
		Dim trans As SQLiteTransaction = Nothing
		Dim cmd As SQLiteCommand = Nothing
		Try
			StartTransaction(cn, cmd, trans)

			' Releases and fish are deleted before the trip row, so no catch row is left pointing
			' at a trip that no longer exists within the transaction.
			Dim tabletReleaseBroker As New TabletReleaseBroker
			tabletReleaseBroker.DeleteTabletRelease(TripID, cmd)

			Dim tabletFishBroker As New TabletFishBroker
			tabletFishBroker.DeleteTabletFish(TripID, cmd)

			DeleteTabletTrip(TripID, cmd)

			trans.Commit()
			result = True

		Catch DBEx As SQLiteException
			LogManager.LogException(DBEx.Message)
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Deletes one trip row on the caller's command; it removes no child rows itself, so callers
	''' delete or move the trip's catches first.
	''' </summary>
	Private Sub DeleteTabletTrip(ByVal TripID As Integer, ByVal ActionCommand As SQLiteCommand)
		ActionCommand.CommandText = "DELETE FROM tablet_trip WHERE trip_id = @TripID"
		ActionCommand.Parameters.Clear()
		ActionCommand.Parameters.AddWithValue("TripID", TripID)
		ActionCommand.ExecuteNonQuery()
	End Sub

	''' <summary>
	''' Deletes the fish and release rows behind the selected list items in one transaction,
	''' together with bio data of the same trip, species and marked flag. Each item's Tag must hold
	''' the TabletFish or TabletRelease it shows; other tag types are skipped, and a Tag of Nothing
	''' throws when GetType is called, which the SQLiteException handler does not catch.
	''' </summary>
	Public Function DeleteTabletFishAndRelease(ByVal ListViewItems As Windows.Forms.ListView.SelectedListViewItemCollection) As Boolean
		Dim result As Boolean = False

		Dim cn As SQLiteConnection = GetConnection()
		Dim trans As SQLiteTransaction = Nothing
		Dim cmd As SQLiteCommand = Nothing
		Try
			StartTransaction(cn, cmd, trans)


			Dim trbroker As New TabletReleaseBroker
			Dim brokerFish As New TabletFishBroker

			Dim tabletRelease As TabletRelease = Nothing
			Dim tabletFish As TabletFish = Nothing

			Dim bioBroker As New TabletBioDataBroker

			For Each item As Windows.Forms.ListViewItem In ListViewItems
				If item.Tag.GetType Is GetType(TabletFish) Then
					tabletFish = item.Tag
					brokerFish.DeleteTabletFishByFishID(tabletFish.FishID, cmd)
					' Bio data is removed by trip, species and marked flag rather than by an id,
					' so deleting one fish also removes every bio row of that species and flag on
					' the trip.
					bioBroker.DeleteBioData(tabletFish.TripID, tabletFish.SpeciesName, tabletFish.Marked, cmd)

				ElseIf item.Tag.GetType Is GetType(TabletRelease) Then
					tabletRelease = item.Tag
					trbroker.DeleteTabletReleaseByReleaseID(tabletRelease.ReleaseID, cmd)
					bioBroker.DeleteBioData(tabletRelease.TripID, tabletRelease.SpeciesName, tabletRelease.Marked, cmd)
				End If
			Next

			trans.Commit()
			result = True

		Catch DBEx As SQLiteException
			If Not trans Is Nothing Then trans.Rollback()
			LogManager.LogException(DBEx.Message)
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Saves one fish, including a new trip link taken from TabletFish.TripID, and then deletes
	''' trip TripID, in one transaction; used when a fish moves to another trip and its old trip is
	''' dropped.
	''' </summary>
	Public Function DeleteTabletTripUpdateCatch(ByVal TripID As Integer, ByVal TabletFish As TabletFish) As Boolean
		Dim result As Boolean = False
		Dim cn As SQLiteConnection = GetConnection()
		Dim trans As SQLiteTransaction = Nothing
		Dim cmd As SQLiteCommand = Nothing
		Try
			StartTransaction(cn, cmd, trans)

			Dim tabletFishBroker As New TabletFishBroker
			tabletFishBroker.UpdateTabletFish(TabletFish.ClientID, TabletFish.SpeciesName, TabletFish.Weight, TabletFish.Kept, TabletFish.Marked, TabletFish.LocationName, TabletFish.SideA, TabletFish.SideB, TabletFish.TripID, TabletFish.GuideName, TabletFish.RoomNumber, TabletFish.DockHand, TabletFish.FishID, cmd)
			DeleteTabletTrip(TripID, cmd)

			trans.Commit()
			result = True

		Catch DBEx As SQLiteException
			If Not trans Is Nothing Then trans.Rollback()
			LogManager.LogException(DBEx.Message)
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Release counterpart of DeleteTabletTripUpdateCatch: updates the release by its ReleaseID,
	''' then deletes trip TripID.
	''' </summary>
	Public Function DeleteTabletTripUpdateRelease(ByVal TripID As Integer, ByVal TabletRelease As TabletRelease) As Boolean
		Dim result As Boolean = False
		Dim cn As SQLiteConnection = GetConnection()
		Dim trans As SQLiteTransaction = Nothing
		Dim cmd As SQLiteCommand = Nothing
		Try
			StartTransaction(cn, cmd, trans)

			Dim tabletReleaseBroker As New TabletReleaseBroker
			tabletReleaseBroker.UpdateTabletRelease(TabletRelease.ClientID, TabletRelease.SpeciesName, TabletRelease.Quantity, TabletRelease.LocationName, TabletRelease.TripID, TabletRelease.GuideName, TabletRelease.RoomNumber, TabletRelease.DockHand, TabletRelease.Marked, TabletRelease.ReleaseID, cmd)
			DeleteTabletTrip(TripID, cmd)

			trans.Commit()
			result = True

		Catch DBEx As SQLiteException
			If Not trans Is Nothing Then trans.Rollback()
			LogManager.LogException(DBEx.Message)
		Finally
			cn.Close()
		End Try
		Return result
	End Function

	''' <summary>
	''' Deletes only the trip row as a standalone statement; catch rows are left in place. A
	''' SQLiteException is logged, kept for LastError, and turned into a False result.
	''' </summary>
	Public Function DeleteRecord(ByVal TripID As Integer) As Boolean
		Dim cmd As New SQLiteCommand
		cmd.CommandText = "DELETE FROM tablet_trip WHERE trip_id = @TripID"
		cmd.Parameters.AddWithValue("TripID", TripID)

		Dim result As Boolean = False
		Try
			result = ExecuteStatement(cmd)

		Catch DBEx As SQLiteException
			m_error = DBEx
			LogManager.LogException(DBEx.Message)
		End Try
		Return result
	End Function

	''' <summary>
	''' Same statement as DeleteTabletTrip; DeleteTripAndCatches uses this one.
	''' </summary>
	Private Sub DeleteTrip(ByVal TripID As Integer, ByVal ActionCommand As SQLiteCommand)
		ActionCommand.CommandText = "DELETE FROM tablet_trip WHERE trip_id = @TripID"
		ActionCommand.Parameters.Clear()
		ActionCommand.Parameters.AddWithValue("TripID", TripID)
		ActionCommand.ExecuteNonQuery()
	End Sub

	''' <summary>
	''' Deletes a trip with its fish, releases, licence links and bio data in one transaction.
	''' Unlike the other transactional methods it catches every exception type, rolls back, stores
	''' the error for LastError and returns False.
	''' </summary>
	Public Function DeleteTripAndCatches(ByVal TripID As Integer) As Boolean
		Dim cmd As SQLiteCommand = Nothing
		Dim trans As SQLiteTransaction = Nothing
		Dim cn As SQLiteConnection = GetConnection()

		Dim fishBroker As New TabletFishBroker
		Dim releaseBroker As New TabletReleaseBroker
		Dim TATTBroker As New TabletAnglerLicenceTabletTripBroker
		Dim TBDB As New TabletBioDataBroker
		Dim result As Boolean = False

		Try
			StartTransaction(cn, cmd, trans)

			' Every child table is cleared before DeleteTrip removes the trip row itself, all on
			' the same command and transaction.
			fishBroker.DeleteTabletFishByTrip(TripID, cmd)
			releaseBroker.DeleteTabletRelease(TripID, cmd)
			TATTBroker.DeleteTabletAnglerLicenceTabletTrips(TripID, cmd)
			TBDB.DeleteBioData(TripID, cmd)
			DeleteTrip(TripID, cmd)

			trans.Commit()
			result = True

		Catch DBEx As Exception
			If Not trans Is Nothing Then trans.Rollback()
			m_error = DBEx
			LogManager.LogException(DBEx.Message)
		End Try
		Return result
	End Function

	''' <summary>
	''' The exception kept in m_error by DeleteRecord or DeleteTripAndCatches, or Nothing if neither
	''' has failed on this broker instance.
	''' </summary>
	Public ReadOnly Property LastError As Exception
		Get
			Return m_error
		End Get
	End Property

End Class
