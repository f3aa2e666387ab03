''' <summary>
''' Reads and writes halibut_catch rows for one trip. GetRecords opens its own connection and maps
''' rows through GetHalibutCatch, which turns NULL kept and released counts into NullInt.
''' InsertCatch turns NullInt back into NULL. It and DeleteCatches run on a command the caller
''' supplies, which leaves the connection and any transaction to the caller.
''' </summary>
Public Class HalibutCatchBroker
    Inherits RelationalBroker

    Private Function GetHalibutCatch(ByVal reader As SQLite.SQLiteDataReader) _
            As HalibutCatch
        Dim halibutCatch As New HalibutCatch
        With halibutCatch
            ' catch_id and trip_id use CInt with no NULL check, so those columns must hold values;
            ' weigh_type gives an empty string for NULL.
            .CatchID = CInt(reader.Item("catch_id"))
            .TripID = CInt(reader.Item("trip_id"))
            .SpeciesName = reader.Item("species_name").ToString

            'Check for null numbers
            If reader.Item("kept") Is DBNull.Value Then
                .Kept = NullInt
            Else
                .Kept = CInt(reader.Item("kept"))
            End If

            'Check for null numbers
            If reader.Item("released") Is DBNull.Value Then
                .Released = NullInt
            Else
                .Released = CInt(reader.Item("released"))
            End If

            .WeighType = reader.Item("weigh_type").ToString
        End With

        Return halibutCatch
    End Function

    Public Function GetRecords(ByVal TripID As Integer) _
            As List(Of HalibutCatch)

        Dim halibutCatches As New List(Of HalibutCatch)

        Dim Connection As SQLite.SQLiteConnection = GetConnection()

        Dim Command As New SQLite.SQLiteCommand
        Command.Connection = Connection
        ' There is no ORDER BY, so row order is whatever SQLite returns, and errors are rethrown
        ' without logging.
        Command.CommandText = "SELECT * FROM halibut_catch WHERE trip_id = @TripID"

        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("TripID", TripID)

        Try
            Connection.Open()
            Dim reader As SQLite.SQLiteDataReader = Command.ExecuteReader
            Dim halibutCatch As HalibutCatch = Nothing

            While reader.Read
                halibutCatch = GetHalibutCatch(reader)
                halibutCatches.Add(halibutCatch)
            End While

            reader.Close()
        Catch ex As SQLite.SQLiteException
            Throw ex
        Finally
            Connection.Close()
        End Try
        Return halibutCatches
    End Function

    Public Sub InsertCatch(ByVal TripID As Integer, ByVal SpeciesName As String, ByVal Kept As Integer, ByVal Released As Integer, ByVal WeighType As String, ByVal ActionCommand As SQLite.SQLiteCommand)

        ' The text and parameters are reset on each call, so one caller-owned command can serve
        ' many inserts.
        ActionCommand.CommandText = "INSERT INTO halibut_catch(trip_id, species_name, kept, released, weigh_type) " + _
                                    "VALUES(@TripID, @SpeciesName, @Kept, @Released, @WeighType)"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)

        'Check for null numbers
        If Kept = NullInt Then
            ActionCommand.Parameters.AddWithValue("Kept", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("Kept", Kept)
        End If
        'Check for null numbers
        If Released = NullInt Then
            ActionCommand.Parameters.AddWithValue("Released", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("Released", Released)
        End If

        ActionCommand.Parameters.AddWithValue("WeighType", WeighType)

        ActionCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Deletes every catch row for the trip on the caller's command, so it can share a transaction
    ''' with later InsertCatch calls; the row count is not returned.
    ''' </summary>
    Public Sub DeleteCatches(ByVal TripID As Integer, ByVal ActionCommand As SQLite.SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM halibut_catch WHERE trip_id = @TripID"

        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)

        ActionCommand.ExecuteNonQuery()
    End Sub


End Class
