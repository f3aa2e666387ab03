' Reads and writes rows of the tablet_release table in SQLite, and every reader turns each row
' into a TabletRelease through one private mapper. Each query method opens its own connection from
' GetConnection, logs and rethrows an exception, and closes the connection in Finally, while the
' two XML methods return a command with no connection for the caller to run. The
' Update/Insert/Delete…TabletRelease helpers work on a caller-owned command and never open, commit
' or close, so UpdateRecord and InsertRecord can chain them with trip totals in one transaction.
' NullInt ids and empty guide or mark strings become SQL NULL on write and read back as NullInt or
' ''.
Imports System.Data.SQLite
Imports System.Collections.Generic

''' <summary>
''' Relies on RelationalBroker for GetConnection, StartTransaction, ExecuteStatement and the NullInt
''' sentinel. No member here keeps a command or connection in a field, so nothing carries over from
''' one call to the next.
''' </summary>
Public Class TabletReleaseBroker
    Inherits RelationalBroker

#Region "Private Class Methods"

    ''' <summary>
    ''' Copies the current row of an open reader into a new TabletRelease, so the caller must
    ''' already have called Read and got True. Only client_id and dock_hand are checked for DBNull,
    ''' which means date_entered, release_id, trip_id and quantity are expected to be non-null in
    ''' every row read.
    ''' </summary>
    Private Function GetTabletRelease(ByVal reader As SQLiteDataReader) As TabletRelease
        Dim ActionObject As TabletRelease = New TabletRelease

        ActionObject.DateEntered = reader("date_entered")
        ActionObject.ReleaseID = reader("release_id")
        ActionObject.TripID = reader("trip_id")
        ' A NULL client_id becomes NullInt, the same sentinel the insert and update helpers turn
        ' back into NULL. A row read and then written again therefore still has no client.
        If reader("client_id") Is DBNull.Value Then
            ActionObject.ClientID = NullInt
        Else
            ActionObject.ClientID = reader("client_id")
        End If
        ' DBNull.ToString gives an empty string, so for species_name, location_name, guide_name,
        ' room_number and marked a NULL and a stored '' both come back as ''.
        ActionObject.SpeciesName = reader("species_name").ToString()
        ActionObject.Quantity = reader("quantity")
        ActionObject.LocationName = reader("location_name").ToString()
        ActionObject.GuideName = reader("guide_name").ToString()
        ActionObject.RoomNumber = reader("room_number").ToString()
        If reader("dock_hand") Is DBNull.Value Then
            ActionObject.DockHand = NullInt
        Else
            ActionObject.DockHand = CInt(reader("dock_hand"))
        End If
        ActionObject.Marked = reader("marked").ToString()
        Return ActionObject
    End Function

#End Region

#Region "Public Class Methods"

    ''' <summary>
    ''' Unlike the other single-row lookups, this one starts from a new empty TabletRelease. An
    ''' unknown id therefore returns a blank object, never Nothing, and callers cannot test for
    ''' Nothing to detect a missing row.
    ''' </summary>
    Public Function GetRecord(ByVal ReleaseID As Integer) As TabletRelease
        Dim ActionObject As TabletRelease = New TabletRelease

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ActionCommand.Connection = ActionConnection
        ActionCommand.CommandText = "SELECT * FROM tablet_release WHERE release_id = @ReleaseID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("ReleaseID", ReleaseID)

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            ' If several rows matched, each is mapped in turn and only the last one read is kept.
            While reader.Read
                ActionObject = GetTabletRelease(reader)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ' Runs after success and after failure, so the connection opened above is always
            ' closed. The reader is closed only on the success path, just before this point.
            ActionConnection.Close()
        End Try
        Return ActionObject
    End Function

    ''' <summary>
    ''' Finds the release for one client, species and trip, or returns Nothing when no row matches.
    ''' client_id is compared with '=', so passing NullInt never matches a row whose client_id is
    ''' NULL; GetPiecesRecord covers that case.
    ''' </summary>
    Public Function GetRecordByClient(ByVal TripID As Integer, ByVal SpeciesName As String, ByVal ClientID As Integer) As TabletRelease
        Dim ActionObject As TabletRelease = Nothing

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ActionCommand.Connection = ActionConnection
        ActionCommand.CommandText = "SELECT * FROM tablet_release WHERE trip_id = @TripID AND species_name = @SpeciesName AND client_id = @ClientID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ActionCommand.Parameters.AddWithValue("ClientID",ClientID)

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            While reader.Read
                ActionObject = GetTabletRelease(reader)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionObject
    End Function

    ''' <summary>
    ''' Same lookup keyed on guide_name, returning Nothing on no match. An empty guide name is
    ''' stored as NULL by InsertTabletRelease and UpdateTabletRelease, so passing '' here finds
    ''' nothing; rows without a guide are reached through GetPiecesRecord or GetRecordByLodge.
    ''' </summary>
    Public Function GetRecordByGuide(ByVal TripID As Integer, ByVal SpeciesName As String, ByVal GuideName As String) As TabletRelease
        Dim ActionObject As TabletRelease = Nothing

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ActionCommand.Connection = ActionConnection
        ActionCommand.CommandText = "SELECT * FROM tablet_release WHERE trip_id = @TripID AND species_name = @SpeciesName AND guide_name = @GuideName"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ActionCommand.Parameters.AddWithValue("GuideName", GuideName)

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            While reader.Read
                ActionObject = GetTabletRelease(reader)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionObject
    End Function

    ''' <summary>
    ''' Finds the release for a species on a trip that has no guide, no client and no room. Returns
    ''' Nothing when there is none, and the last matching row when there are several.
    ''' </summary>
    Public Function GetRecordByLodge(ByVal TripID As Integer, ByVal SpeciesName As String) As TabletRelease
        Dim ActionObject As TabletRelease = Nothing

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ActionCommand.Connection = ActionConnection
        ' NULLIF turns an empty room_number into NULL before the test. The write helpers store
        ' RoomNumber unchanged, so rows saved with '' count as having no room, just like rows
        ' where the column is NULL.
        ActionCommand.CommandText = "SELECT * FROM tablet_release WHERE trip_id = @TripID AND species_name = @SpeciesName AND guide_name IS NULL AND client_id IS NULL AND NULLIF(room_number, '') IS NULL"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            While reader.Read
                ActionObject = GetTabletRelease(reader)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionObject
    End Function

    ''' <summary>
    ''' Matches only trip, species and room; guide and client are not checked. If several releases
    ''' share that room, the last one read is returned, and Nothing is returned when none match.
    ''' </summary>
    Public Function GetRecordByRoom(ByVal TripID As Integer, ByVal SpeciesName As String, ByVal RoomNumber As String) As TabletRelease
        Dim ActionObject As TabletRelease = Nothing

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ActionCommand.Connection = ActionConnection
        ActionCommand.CommandText = "SELECT * FROM tablet_release WHERE trip_id = @TripID AND species_name = @SpeciesName AND room_number = @RoomNumber "
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ActionCommand.Parameters.AddWithValue("RoomNumber", RoomNumber)

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            While reader.Read
                ActionObject = GetTabletRelease(reader)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionObject
    End Function

    ''' <summary>
    ''' Finds one release by the full combination of client, guide, room, species and trip. It
    ''' applies the same sentinels as the write helpers, so a NullInt client or an empty guide is
    ''' matched with IS NULL instead of '='. Returns Nothing when no row matches.
    ''' </summary>
    Public Function GetPiecesRecord(ByVal ClientID As Integer, ByVal TripID As Integer, ByVal SpeciesName As String, ByVal GuideName As String, ByVal RoomNumber As String) As TabletRelease
        Dim ActionObject As TabletRelease = Nothing

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ' room_number is always compared with '=', so a row whose room_number is NULL is never
        ' found here. An empty RoomNumber matches only rows that stored ''.
        Dim Where As String = "WHERE trip_id = @TripID AND species_name = @SpeciesName AND room_number = @RoomNumber "
        ' Example: ClientID = NullInt and GuideName = 'G1' give '... AND client_id IS NULL AND
        ' guide_name = @GuideName'.
        If ClientID = NullInt Then
            Where += " AND client_id IS NULL"
        Else
            Where += " AND client_id = @ClientID"
        End If
        ' In VB a Nothing string compares equal to '', so a missing guide name also takes the IS
        ' NULL branch.
        If GuideName = "" Then
            Where += " AND guide_name IS NULL"
        Else
            Where += " AND guide_name = @GuideName"
        End If
        ActionCommand.Connection = ActionConnection
        ActionCommand.CommandText = "SELECT * FROM tablet_release " & Where
        ActionCommand.Parameters.Clear()
        If ClientID = NullInt Then
            ActionCommand.Parameters.AddWithValue("ClientID", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("ClientID", ClientID)
        End If
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        If GuideName = "" Then
            ActionCommand.Parameters.AddWithValue("GuideName", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("GuideName", GuideName)
        End If
        ActionCommand.Parameters.AddWithValue("RoomNumber", RoomNumber)

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            While reader.Read
                ActionObject = GetTabletRelease(reader)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionObject
    End Function

    ''' <summary>
    ''' Gets all records from DB
    ''' </summary>
    Public Function GetRecords() As List(Of TabletRelease)
        ' Returns every release in the table. Rows are sorted by date_entered, and release_id
        ' orders rows entered at the same moment. An empty table gives an empty list, not Nothing.
        Dim ActionObject As TabletRelease
        Dim ActionList As List(Of TabletRelease) = New List(Of TabletRelease)

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ActionCommand.Connection = ActionConnection
        ActionCommand.CommandText = "SELECT * FROM tablet_release ORDER BY date_entered, release_id"

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            While reader.Read
                ActionObject = GetTabletRelease(reader)
                ActionList.Add(ActionObject)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionList
    End Function

    ''' <summary>
    ''' Gets all records from DB by trip_id and client_id
    ''' </summary>
    Public Function GetRecords(ByVal TripID As Integer, ByVal ClientID As Integer) As List(Of TabletRelease)
        Dim ActionObject As TabletRelease
        Dim ActionList As List(Of TabletRelease) = New List(Of TabletRelease)

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ActionCommand.Connection = ActionConnection
        ' Rows come back sorted by species name. Because client_id is matched with '=', rows with
        ' a NULL client_id never appear, even when NullInt is passed.
        ActionCommand.CommandText = "SELECT * FROM tablet_release WHERE trip_id = @TripID AND client_id = @ClientID ORDER BY species_name"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("ClientID", ClientID)

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            ActionObject = Nothing
            While reader.Read
                ActionObject = GetTabletRelease(reader)
                ActionList.Add(ActionObject)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionList
    End Function

    ''' <summary>
    ''' Gets all records from DB by trip_id
    ''' </summary>
    Public Function GetRecords(ByVal TripID As Integer) As List(Of TabletRelease)
        Dim ActionObject As TabletRelease
        Dim ActionList As List(Of TabletRelease) = New List(Of TabletRelease)

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ActionCommand.Connection = ActionConnection
        ' Returns all releases of one trip in entry order, with release_id giving a stable order
        ' for equal date_entered values. A trip with no releases gives an empty list.
        ActionCommand.CommandText = "SELECT * FROM tablet_release WHERE trip_id = @TripID ORDER BY date_entered, release_id"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            While reader.Read
                ActionObject = GetTabletRelease(reader)
                ActionList.Add(ActionObject)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionList
    End Function

    Public Function GetRecordsOrderBySpecies(ByVal TripID As Integer) As List(Of TabletRelease)
        Dim ActionObject As TabletRelease
        Dim ActionList As List(Of TabletRelease) = New List(Of TabletRelease)

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ' The shared report filter comes from TabletReportBroker.GetWhere as raw SQL text written
        ' against tablet_fish. Renaming that table in the text makes the same conditions apply to
        ' tablet_release columns, and an empty filter leaves only the trip condition.
        Dim Filter As String = TabletReportBroker.GetWhere()
        If Filter <> "" Then
            Filter = " AND " & Filter.Replace("tablet_fish", "tablet_release")
        End If
        ActionCommand.Connection = ActionConnection
        ' Only tablet_release.* is selected, so the client join adds no fields to the result; it
        ' makes client columns available to the appended filter. Despite the method name, rows are
        ' sorted by date_entered first and by species_name only within the same date.
        ActionCommand.CommandText = "SELECT tablet_release.* FROM tablet_release LEFT JOIN client ON tablet_release.client_id = client.client_id WHERE trip_id = @TripID " & Filter & "ORDER BY date_entered, species_name"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            While reader.Read
                ActionObject = GetTabletRelease(reader)
                ActionList.Add(ActionObject)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionList
    End Function

    ''' <summary>
    ''' Lists releases from trips recorded per client that are not yet uploaded. Each optional
    ''' argument narrows the query only when it differs from its unset value: NullInt for ClientID
    ''' and TripID, Nothing (the default Date) for TripDate, and '' for the strings.
    ''' </summary>
    Public Function GetCatchReviewRecords(ByVal TripID As Integer, ByVal ClientID As Integer, ByVal TripDate As Date, ByVal Period As String, ByVal TripName As String, ByVal LocationName As String) As List(Of TabletRelease)
        Dim ActionObject As TabletRelease
        Dim ActionList As List(Of TabletRelease) = New List(Of TabletRelease)

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        Dim Where As String = ""
        If ClientID <> NullInt Then
            Where += " AND tablet_release.client_id = @ClientID"
            ' Parameters are added as each clause is chosen, before CommandText is set. The order
            ' does not matter because parameters are matched to the text by name.
            ActionCommand.Parameters.AddWithValue("ClientID", ClientID)
        End If
        ' The test compares against the default Date. .Date drops the time of day before binding,
        ' so a value carrying 14:30 is sent with time 00:00.
        If TripDate <> Nothing Then
            Where += " AND trip_date = @TripDate"
            ActionCommand.Parameters.AddWithValue("TripDate", TripDate.Date)
        End If
        If Period <> "" Then
            Where += " AND period = @Period"
            ActionCommand.Parameters.AddWithValue("Period", Period)
        End If
        If TripName <> "" Then
            Where += " AND trip_name = @TripName"
            ActionCommand.Parameters.AddWithValue("TripName", TripName)
        End If
        If LocationName <> "" Then
            Where += " AND tablet_release.location_name = @LocationName"
            ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
        End If
        If TripID <> NullInt Then
            Where += " AND tablet_release.trip_id = @TripID"
            ActionCommand.Parameters.AddWithValue("TripID", TripID)
        End If
        ActionCommand.Connection = ActionConnection
        ' Because uploaded is tested in WHERE, releases with no matching trip are dropped: the
        ' LEFT JOIN yields NULL there, and NULL never equals false. Rows whose client first_name
        ' is 'Client' are kept only when group_name or trip_name is set. Rows with no client row
        ' get NULL from first_name and pass only through a non-null name column.
        ActionCommand.CommandText = "SELECT tablet_release.* FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN client ON tablet_release.client_id = client.client_id WHERE tablet_trip.uploaded = @False AND tablet_trip.record_by = @RecordBy AND (client.first_name <> 'Client' OR group_name IS NOT NULL OR trip_name IS NOT NULL) " & Where & " ORDER BY tablet_release.client_id, tablet_release.species_name, tablet_release.quantity"
        ActionCommand.Parameters.AddWithValue("False", False)
        ActionCommand.Parameters.AddWithValue("RecordBy", "client")

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            ActionObject = Nothing
            While reader.Read
                ActionObject = GetTabletRelease(reader)
                ActionList.Add(ActionObject)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionList
    End Function

    ''' <summary>
    ''' Counterpart of GetCatchReviewRecords for trips recorded per guide. It keeps the rows that
    ''' method drops, those whose client is named 'Client' with no group or trip name, and it also
    ''' keeps rows with no client_id at all.
    ''' </summary>
    Public Function GetCatchReviewRecordsByGuide(ByVal TripID As Integer, ByVal GuideName As String, ByVal TripDate As Date, ByVal Period As String, ByVal LocationName As String) As List(Of TabletRelease)
        Dim ActionObject As TabletRelease
        Dim ActionList As List(Of TabletRelease) = New List(Of TabletRelease)

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        Dim Where As String = ""
        If TripDate <> Nothing Then
            Where += " AND trip_date = @TripDate"
            ActionCommand.Parameters.AddWithValue("TripDate", TripDate.Date)
        End If
        If Period <> "" Then
            Where += " AND period = @Period"
            ActionCommand.Parameters.AddWithValue("Period", Period)
        End If
        If GuideName <> "" Then
            Where += " AND (tablet_release.guide_name = @GuideName OR tablet_trip.guide_name = @GuideName)"
            ' The value is trimmed but the emptiness test above is not, so a name made only of
            ' spaces still adds the clause and is sent as ''.
            ActionCommand.Parameters.AddWithValue("GuideName", GuideName.Trim())
        End If
        If LocationName <> "" Then
            Where += " AND tablet_release.location_name = @LocationName"
            ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
        End If
        If TripID <> NullInt Then
            Where += " AND tablet_release.trip_id = @TripID"
            ActionCommand.Parameters.AddWithValue("TripID", TripID)
        End If
        ActionCommand.Connection = ActionConnection
        ' record_by must be 'guide'. As in the client version, the uploaded test makes the LEFT
        ' JOIN to tablet_trip drop releases without a trip. Sorting by client, species and
        ' quantity keeps each client's rows together.
        ActionCommand.CommandText = "SELECT tablet_release.* FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN client ON tablet_release.client_id = client.client_id WHERE tablet_trip.uploaded = @False AND tablet_trip.record_by = @RecordBy AND ((client.first_name = 'Client' AND group_name IS NULL AND trip_name IS NULL) OR tablet_release.client_id IS NULL) " & Where & " ORDER BY tablet_release.client_id, tablet_release.species_name, tablet_release.quantity"
        ActionCommand.Parameters.AddWithValue("False", False)
        ActionCommand.Parameters.AddWithValue("RecordBy", "guide")

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            ActionObject = Nothing
            While reader.Read
                ActionObject = GetTabletRelease(reader)
                ActionList.Add(ActionObject)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionList
    End Function

    ''' <summary>
    ''' Review list for trips recorded per lodge. No client or guide condition is applied, only the
    ''' optional date, period, location and trip filters and the not-uploaded test.
    ''' </summary>
    Public Function GetCatchReviewRecordsByLodge(ByVal TripID As Integer, ByVal TripDate As Date, ByVal Period As String, ByVal LocationName As String) As List(Of TabletRelease)
        Dim ActionObject As TabletRelease
        Dim ActionList As List(Of TabletRelease) = New List(Of TabletRelease)

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        Dim Where As String = ""
        If TripDate <> Nothing Then
            Where += " AND trip_date = @TripDate"
            ActionCommand.Parameters.AddWithValue("TripDate", TripDate.Date)
        End If
        If Period <> "" Then
            Where += " AND period = @Period"
            ActionCommand.Parameters.AddWithValue("Period", Period)
        End If
        If LocationName <> "" Then
            Where += " AND location_name = @LocationName"
            ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
        End If
        If TripID <> NullInt Then
            Where += " AND tablet_release.trip_id = @TripID"
            ActionCommand.Parameters.AddWithValue("TripID", TripID)
        End If
        ActionCommand.Connection = ActionConnection
        ' Unlike the client and guide versions, there is no test on client columns here. Every
        ' non-uploaded lodge-recorded release that passes the optional filters is returned.
        ActionCommand.CommandText = "SELECT tablet_release.* FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN client ON tablet_release.client_id = client.client_id WHERE tablet_trip.uploaded = @False AND tablet_trip.record_by = @RecordBy " & Where & " ORDER BY tablet_release.client_id, tablet_release.species_name, tablet_release.quantity"
        ActionCommand.Parameters.AddWithValue("False", False)
        ActionCommand.Parameters.AddWithValue("RecordBy", "lodge")

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            ActionObject = Nothing
            While reader.Read
                ActionObject = GetTabletRelease(reader)
                ActionList.Add(ActionObject)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionList
    End Function

    ''' <summary>
    ''' This is the only review query that does not test record_by, so it returns non-uploaded
    ''' releases from trips of every recording mode. The optional room and other filters narrow the
    ''' list.
    ''' </summary>
    Public Function GetCatchReviewRecordsByRoom(ByVal TripID As Integer, ByVal TripDate As Date, ByVal Period As String, ByVal Room As String, ByVal LocationName As String) As List(Of TabletRelease)
        Dim ActionObject As TabletRelease
        Dim ActionList As List(Of TabletRelease) = New List(Of TabletRelease)

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        Dim Where As String = ""
        If TripDate <> Nothing Then
            Where += " AND trip_date = @TripDate"
            ActionCommand.Parameters.AddWithValue("TripDate", TripDate.Date)
        End If
        If Period <> "" Then
            Where += " AND period = @Period"
            ActionCommand.Parameters.AddWithValue("Period", Period)
        End If
        ' An empty Room adds no condition, so every room is included. A non-empty Room matches
        ' only rows stored with exactly that text.
        If Room <> "" Then
            Where += " AND room_number = @Room"
            ActionCommand.Parameters.AddWithValue("Room", Room)
        End If
        If LocationName <> "" Then
            Where += " AND tablet_release.location_name = @LocationName"
            ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
        End If
        If TripID <> NullInt Then
            Where += " AND tablet_release.trip_id = @TripID"
            ActionCommand.Parameters.AddWithValue("TripID", TripID)
        End If
        ActionCommand.Connection = ActionConnection
        ActionCommand.CommandText = "SELECT tablet_release.* FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT JOIN client ON tablet_release.client_id = client.client_id WHERE tablet_trip.uploaded = @False " & Where & " ORDER BY tablet_release.client_id, tablet_release.species_name, tablet_release.quantity"
        ActionCommand.Parameters.AddWithValue("False", False)

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            ActionObject = Nothing
            While reader.Read
                ActionObject = GetTabletRelease(reader)
                ActionList.Add(ActionObject)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionList
    End Function

    ''' <summary>
    ''' Builds the command that selects the records not yet uploaded for export
    ''' </summary>
    Public Function GetExportRecordsForXML(ByVal Filter As String) As SQLiteCommand
        ' Returns a command with no connection attached, so the caller must set Connection and
        ' execute it. Globals.CatchBy chooses which side of the 'Client' first-name split is
        ' exported: 'By Guide' takes rows whose client is named 'Client' with no trip or group
        ' name, and any other value takes the rest.
        Dim ActionCommand As SQLiteCommand = New SQLiteCommand

        Dim ClientFilter As String = ""
        ' Both branches test client columns, so a release with no client row fails each of them
        ' and is never exported. GetCatchReviewRecordsByGuide, by contrast, does include rows with
        ' a NULL client_id.
        If Globals.CatchBy = "By Guide" Then
            ClientFilter = " AND (client.first_name = 'Client' AND client.trip_name IS NULL AND client.group_name IS NULL) "
        Else
            ClientFilter = " AND (client.first_name <> 'Client' OR client.trip_name IS NOT NULL OR client.group_name IS NOT NULL) "
        End If
        ' Filter is spliced in as raw SQL between the client test and ORDER BY, so it must be
        ' empty or a complete continuation of the WHERE clause. species_code comes back as
        ' hart_code. Location, client and species are outer-joined and read NULL when no match
        ' exists, while the INNER JOIN drops releases without a trip.
        ActionCommand.CommandText = "SELECT tablet_release.trip_id, tablet_release.release_id, tablet_release.species_name, species.species_code AS hart_code, tablet_release.quantity, location.sub_area, client.tag_number FROM tablet_release tablet_release INNER JOIN tablet_trip tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id LEFT OUTER JOIN location location on tablet_release.location_name = location.location_name LEFT OUTER JOIN client client on tablet_release.client_id = client.client_id LEFT JOIN species ON tablet_release.species_name = species.species_name WHERE tablet_trip.uploaded = @False " & ClientFilter & Filter & " ORDER BY release_id, species.species_name"
        ActionCommand.Parameters.AddWithValue("False", False)
        Return ActionCommand
    End Function

    ''' <summary>
    ''' Returns a command that reads the whole table in the same order as GetRecords(). No
    ''' connection or parameters are set, so the caller supplies the connection before running it.
    ''' </summary>
    Public Function GetImportRecordsForXML() As SQLiteCommand
        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ActionCommand.CommandText = "SELECT * FROM tablet_release ORDER BY date_entered, release_id"
        Return ActionCommand
    End Function

    ''' <summary>
    ''' Counts non-uploaded releases on trips of one date and period for a given guide and client.
    ''' ExecuteScalar returns the COUNT as an Object, which is narrowed to Integer implicitly on
    ''' assignment.
    ''' </summary>
    Public Function GetRecordCount(ByVal TripDate As Date, ByVal Period As String, ByVal GuideName As String, ByVal ClientID As Integer) As Integer
        Dim ActionCount As Integer = 0

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ActionCommand.Connection = ActionConnection
        ' Guide and client are matched with '=', so an empty guide name (stored as NULL) or a
        ' NullInt client never counts any rows.
        ActionCommand.CommandText = "SELECT COUNT(*) FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id WHERE trip_date = @TripDate AND period = @Period AND tablet_release.guide_name = @GuideName AND client_id = @ClientID AND uploaded = @False"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripDate", TripDate.Date)
        ActionCommand.Parameters.AddWithValue("Period", Period)
        ActionCommand.Parameters.AddWithValue("GuideName", GuideName)
        ActionCommand.Parameters.AddWithValue("ClientID", ClientID)
        ActionCommand.Parameters.AddWithValue("False", False)

        Try
            ActionConnection.Open()
            ActionCount = ActionCommand.ExecuteScalar
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionCount
    End Function

    ''' <summary>
    ''' Same count without the client condition, so it covers every client of that guide for the
    ''' given date and period.
    ''' </summary>
    Public Function GetRecordCount(ByVal TripDate As Date, ByVal Period As String, ByVal GuideName As String) As Integer
        Dim ActionCount As Integer = 0

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ActionCommand.Connection = ActionConnection
        ActionCommand.CommandText = "SELECT COUNT(*) FROM tablet_release LEFT JOIN tablet_trip ON tablet_release.trip_id = tablet_trip.trip_id WHERE trip_date = @TripDate AND period = @Period AND tablet_release.guide_name = @GuideName AND uploaded = @False"
        ActionCommand.Parameters.Clear()
        ' .Date strips the time of day before binding, as in the review queries, so the count
        ' depends only on the calendar day.
        ActionCommand.Parameters.AddWithValue("TripDate", TripDate.Date)
        ActionCommand.Parameters.AddWithValue("Period", Period)
        ActionCommand.Parameters.AddWithValue("GuideName", GuideName)
        ActionCommand.Parameters.AddWithValue("False", False)

        Try
            ActionConnection.Open()
            ActionCount = ActionCommand.ExecuteScalar
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionCount
    End Function

    ''' <summary>
    ''' Counts a trip's releases that belong to any client other than the one given. '&lt;&gt;'
    ''' against NULL is never true, so rows without a client are left out: with client_ids 5, 7 and
    ''' NULL, ClientID 5 gives 1.
    ''' </summary>
    Public Function GetRecordCount(ByVal TripID As Integer, ByVal ClientID As Integer) As Integer
        Dim ActionCount As Integer = 0

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ActionCommand.Connection = ActionConnection
        ActionCommand.CommandText = "SELECT COUNT(*) FROM tablet_release WHERE trip_id = @TripID AND client_id <> @ClientID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("ClientID", ClientID)

        Try
            ActionConnection.Open()
            ActionCount = ActionCommand.ExecuteScalar
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionCount
    End Function

    ''' <summary>
    ''' Total releases on one trip, whatever their client, guide or room. A trip with none gives 0.
    ''' </summary>
    Public Function GetRecordCount(ByVal TripID As Integer) As Integer
        Dim ActionCount As Integer = 0

        Dim ActionConnection As SQLiteConnection = GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ActionCommand.Connection = ActionConnection
        ActionCommand.CommandText = "SELECT COUNT(*) FROM tablet_release WHERE trip_id = @TripID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            ActionConnection.Open()
            ActionCount = ActionCommand.ExecuteScalar
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ActionConnection.Close()
        End Try
        Return ActionCount
    End Function

    ''' <summary>
    ''' Returns a trip's releases whose species is set up with weigh_type 'POUND'. The WHERE test on
    ''' the joined table removes species with no tablet_setup_species_weight row, so the LEFT JOIN
    ''' behaves as an inner join.
    ''' </summary>
    Public Function GetSalmonRelRecords(ByVal TripID As Integer) As List(Of TabletRelease)

        Dim ActionConnection As SQLiteConnection = RelationalBroker.GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        Dim ActionObject As TabletRelease
        Dim ActionList As New List(Of TabletRelease)

        ActionCommand.Connection = ActionConnection
        ActionCommand.CommandText = "SELECT tablet_release.* FROM tablet_release LEFT JOIN tablet_setup_species_weight ON tablet_setup_species_weight.species_name = tablet_release.species_name WHERE tablet_setup_species_weight.weigh_type = 'POUND' AND tablet_release.trip_id = @TripID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            ActionObject = Nothing
            While reader.Read
                ActionObject = GetTabletRelease(reader)
                ActionList.Add(ActionObject)
            End While

        Catch y As Exception
            LogManager.LogException(y.Message)
            Throw(y)
        Finally
            ActionConnection.Close()
        End Try

        Return ActionList

    End Function

    ''' <summary>
    ''' Complement of GetSalmonRelRecords for species whose weigh_type is anything but 'POUND'. A
    ''' NULL weigh_type, or a species with no setup row, fails both '=' and '&lt;&gt;', so such
    ''' releases appear in neither list.
    ''' </summary>
    Public Function GetNonSalmonRelRecords(ByVal TripID As Integer) As List(Of TabletRelease)

        Dim ActionConnection As SQLiteConnection = RelationalBroker.GetConnection()

        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        Dim ActionObject As TabletRelease
        Dim ActionList As New List(Of TabletRelease)

        ActionCommand.Connection = ActionConnection
        ActionCommand.CommandText = "SELECT tablet_release.* FROM tablet_release LEFT JOIN tablet_setup_species_weight ON tablet_setup_species_weight.species_name = tablet_release.species_name WHERE tablet_setup_species_weight.weigh_type <> 'POUND' AND tablet_release.trip_id = @TripID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)

        Try
            ActionConnection.Open()
            Dim reader As SQLiteDataReader = ActionCommand.ExecuteReader
            ActionObject = Nothing
            While reader.Read
                ActionObject = GetTabletRelease(reader)
                ActionList.Add(ActionObject)
            End While

        Catch y As Exception
            LogManager.LogException(y.Message)
            Throw (y)
        Finally
            ActionConnection.Close()
        End Try

        Return ActionList

    End Function

    ''' <summary>
    ''' Rewrites one release and the trip totals in a single transaction. Both helpers run on the
    ''' command that StartTransaction provides, and the commit makes the two writes visible
    ''' together. A SQLiteException rolls back, is logged and gives False instead of being rethrown;
    ''' other exception types pass through, and the Finally still closes the connection.
    ''' </summary>
    Public Function UpdateRecord(ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal ClientID As Integer, ByVal SpeciesName As String, ByVal Quantity As Integer, ByVal LocationName As String, ByVal TripID As Integer, ByVal GuideName As String, ByVal RoomNumber As String, ByVal DockHand As Integer, ByVal Marked As String, ByVal ReleaseIDOld As Integer) As Boolean
        Dim Result As Boolean = False

        Dim ActionConnection As SQLiteConnection = GetConnection()
        Dim ActionCommand As SQLiteCommand = Nothing
        Dim ActionTransaction As SQLiteTransaction = Nothing

        Try
            ' ActionCommand and ActionTransaction start as Nothing and are used afterwards, so
            ' StartTransaction fills them in through its arguments.
            RelationalBroker.StartTransaction(ActionConnection, ActionCommand, ActionTransaction)
            UpdateTabletRelease(ClientID, SpeciesName, Quantity, LocationName, TripID, GuideName, RoomNumber, DockHand, Marked, ReleaseIDOld, ActionCommand)
            Dim ParentBroker As TabletTripBroker = New TabletTripBroker
            ' UpdateTotals runs on the same command after the release update, so the totals are
            ' written inside the same transaction as the release.
            ParentBroker.UpdateTotals(TotalFishers, TotalGuides, TotalBoats, NoCatch, TripID, ActionCommand)
            ActionTransaction.Commit()
            Result = True
        Catch ex As SQLiteException
            ' This check covers a failure inside StartTransaction that happens before any
            ' transaction exists.
            If Not ActionTransaction Is Nothing Then ActionTransaction.Rollback()
            LogManager.LogException(ex.Message)
        Finally
            ActionConnection.Close()
        End Try
        Return Result

    End Function

    ''' <summary>
    ''' Writes every column of the row identified by ReleaseIDOld, using the caller's command. It
    ''' neither opens nor commits, so it joins whatever transaction that command carries, and
    ''' release_id itself never changes.
    ''' </summary>
    Public Sub UpdateTabletRelease(ByVal ClientID As Integer, ByVal SpeciesName As String, ByVal Quantity As Integer, ByVal LocationName As String, ByVal TripID As Integer, ByVal GuideName As String, ByVal RoomNumber As String, ByVal DockHand As Integer, ByVal Marked As String, ByVal ReleaseIDOld As Integer, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "UPDATE tablet_release SET client_id = @ClientID, species_name = @SpeciesName, trip_id = @TripID, quantity = @Quantity, location_name = @LocationName, guide_name = @GuideName, room_number = @RoomNumber, dock_hand = @DockHand, marked = @Marked WHERE release_id = @ReleaseIDOld"
        ' Clearing first lets one command run several statements in turn, as UpdateRecord does
        ' before calling UpdateTotals.
        ActionCommand.Parameters.Clear()
        ' Sentinels become SQL NULL: NullInt for the client and dock hand, '' for guide and
        ' marked. LocationName and RoomNumber are written as given, so an empty room is stored as
        ' '', which is why GetRecordByLodge tests NULLIF(room_number, '').
        If ClientID = NullInt Then
            ActionCommand.Parameters.AddWithValue("ClientID", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("ClientID", ClientID)
        End If
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ActionCommand.Parameters.AddWithValue("Quantity", Quantity)
        ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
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
        If Marked = "" Then
            ActionCommand.Parameters.AddWithValue("Marked", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("Marked", Marked)
        End If
        ActionCommand.Parameters.AddWithValue("ReleaseIDOld", ReleaseIDOld)
        ActionCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Adds one release, optionally deletes a tablet_fish row, and updates the trip totals, all in
    ''' one transaction so that none of them persists unless all succeed. Returns True only after
    ''' the commit; a SQLiteException rolls everything back, is logged and gives False.
    ''' </summary>
    Public Function InsertRecord(ByVal TripID As Integer, ByVal TotalFishers As Integer, ByVal TotalGuides As Integer, ByVal TotalBoats As Integer, ByVal NoCatch As Boolean, ByVal DateEntered As Date, ByVal ClientID As Integer, ByVal SpeciesName As String, ByVal Quantity As Integer, ByVal LocationName As String, ByVal GuideName As String, ByVal RoomNumber As String, ByVal DockHand As Integer, ByVal FishID As Integer, ByVal Marked As String) As Boolean
        Dim Result As Boolean = False

        Dim ActionConnection As SQLiteConnection = GetConnection()
        Dim ActionCommand As SQLiteCommand = Nothing
        Dim ActionTransaction As SQLiteTransaction = Nothing

        Try
            RelationalBroker.StartTransaction(ActionConnection, ActionCommand, ActionTransaction)
            InsertTabletRelease(TripID, DateEntered, ClientID, SpeciesName, Quantity, LocationName, GuideName, RoomNumber, DockHand, Marked, ActionCommand)
            Dim ChildBroker As TabletFishBroker = New TabletFishBroker
            ' FishID = NullInt skips the delete. Any other value removes that fish row through
            ' TabletFishBroker on the same command, so the removal is rolled back with the insert
            ' if a later step fails.
            If FishID <> NullInt Then ChildBroker.DeleteTabletFishByFishID(FishID, ActionCommand)
            Dim ParentBroker As TabletTripBroker = New TabletTripBroker
            ParentBroker.UpdateTotals(TotalFishers, TotalGuides, TotalBoats, NoCatch, TripID, ActionCommand)
            ActionTransaction.Commit()

            Result = True
        Catch ex As SQLiteException
            If Not ActionTransaction Is Nothing Then ActionTransaction.Rollback()
            LogManager.LogException(ex.Message)
        Finally
            ActionConnection.Close()
        End Try
        Return Result

    End Function

    ''' <summary>
    ''' Inserts one row using the caller's command without committing. release_id is not in the
    ''' column list, so the table supplies its value, and InsertRecord does not read it back. The
    ''' NULL mapping is the same as in UpdateTabletRelease.
    ''' </summary>
    Public Sub InsertTabletRelease(ByVal TripID As Integer, ByVal DateEntered As Date, ByVal ClientID As Integer, ByVal SpeciesName As String, ByVal Quantity As Integer, ByVal LocationName As String, ByVal GuideName As String, ByVal RoomNumber As String, ByVal DockHand As Integer, ByVal Marked As String, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "INSERT INTO tablet_release (trip_id, date_entered, client_id, species_name, quantity, location_name, guide_name, room_number, dock_hand,marked) VALUES(@TripID, @DateEntered, @ClientID, @SpeciesName, @Quantity, @LocationName, @GuideName, @RoomNumber, @DockHand, @Marked)"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ' DateEntered keeps its time of day, unlike the .Date lookups, and it is the first sort
        ' key in GetRecords and GetImportRecordsForXML.
        ActionCommand.Parameters.AddWithValue("DateEntered", DateEntered)
        If ClientID = NullInt Then
            ActionCommand.Parameters.AddWithValue("ClientID", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("ClientID", ClientID)
        End If
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ActionCommand.Parameters.AddWithValue("Quantity", Quantity)
        ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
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
        If Marked = "" Then
            ActionCommand.Parameters.AddWithValue("Marked", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("Marked", Marked)
        End If
        ActionCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Deletes one release outside any caller transaction and does not touch trip totals. The
    ''' command has no connection of its own, so ExecuteStatement from RelationalBroker runs it and
    ''' supplies the Boolean result. A SQLiteException is logged and False is returned, not
    ''' rethrown.
    ''' </summary>
    Public Function DeleteRecord(ByVal ReleaseID As Integer) As Boolean
        Dim ActionCommand As SQLiteCommand = New SQLiteCommand
        ActionCommand.CommandText = "DELETE FROM tablet_release WHERE release_id = @ReleaseID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("ReleaseID", ReleaseID)
        Dim result As Boolean = False
        Try
            result = ExecuteStatement(ActionCommand)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
        End Try
        Return result
    End Function

    Public Sub DeleteTabletRelease(ByVal TripID As Integer, ByVal ClientID As Integer, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM tablet_release WHERE trip_id = @TripID AND client_id = @ClientID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("ClientID", ClientID)
        ActionCommand.ExecuteNonQuery()
    End Sub

    Public Sub DeleteTabletRelease(ByVal TripID As Integer, ByVal ClientID As Integer, ByVal RoomNumber As String, ByVal ActionCommand As SQLiteCommand)
        Dim q As String = "DELETE FROM tablet_release WHERE trip_id = @TripID "
        ' The same two tests decide both the SQL text and the parameters bound below, so they must
        ' always be changed together.
        If ClientID <> NullInt Then
            q += "AND client_id = @ClientID "
        End If
        If RoomNumber <> "" Then q += "AND room_number = @RoomNumber "
        ActionCommand.CommandText = q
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
    ''' Deletes every release in one room of a trip, whatever the client. An empty RoomNumber
    ''' matches only rows stored with '', never rows whose room is NULL.
    ''' </summary>
    Public Sub DeleteTabletReleaseByRoomNum(ByVal TripID As Integer, ByVal RoomNumber As String, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM tablet_release WHERE trip_id =@TripID AND room_number = @RoomNumber"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("RoomNumber", RoomNumber)
        ActionCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Deletes every release of the trip, using the caller's command, so the deletion is part of
    ''' the caller's transaction and is committed or rolled back with it.
    ''' </summary>
    Public Sub DeleteTabletRelease(ByVal TripID As Integer, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM tablet_release WHERE trip_id = @TripID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Deletes one release by id using the caller's command. Unlike DeleteRecord, it neither
    ''' catches nor logs, so errors reach the caller, which owns any rollback.
    ''' </summary>
    Public Sub DeleteTabletReleaseByReleaseID(ByVal ReleaseID As Integer, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM tablet_release WHERE release_id = @ReleaseID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("ReleaseID", ReleaseID)
        ActionCommand.ExecuteNonQuery()
    End Sub

#End Region

End Class
