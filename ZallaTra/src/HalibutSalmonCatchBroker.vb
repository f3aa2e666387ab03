''' <summary>
''' Reads and writes the rows of the halibut_salmon_catch table that belong to one trip. It converts
''' between nullable count columns and the NullInt value held by HalibutSalmonCatch objects.
''' GetRecords opens its own connection, runs a parameterized query on trip_id and hands each row to
''' GetHalibutSalmonCatch to build the list it returns. InsertSalmonCatch and DeleteSalmonCatch
''' instead run on a command the caller supplies, so the caller owns that command's connection and
''' any transaction around it. A caller can replace a trip's rows by deleting them and then
''' inserting the new set.
''' </summary>
Public Class HalibutSalmonCatchBroker
    Inherits ZallaTra.RelationalBroker

    ''' <summary>
    ''' Maps the reader's current row to a new object, so the caller must already have advanced the
    ''' reader with Read. Each nullable count column holding DBNull becomes NullInt, which keeps a
    ''' missing count distinct from a recorded zero. The two ID columns are assigned without a null
    ''' check.
    ''' </summary>
    Private Function GetHalibutSalmonCatch(ByVal reader As SQLite.SQLiteDataReader) As HalibutSalmonCatch
        Dim halibutsalmoncatch As New HalibutSalmonCatch

        With halibutsalmoncatch
            .SalmonCatchID = reader.Item("salmon_catch_id")
            .TripID = reader.Item("trip_id")
            ' ToString turns a DBNull species name into an empty string instead of failing the
            ' assignment.
            .SpeciesName = reader.Item("species_name").ToString
            If reader("present_kept") Is DBNull.Value Then
                .PresentKept = NullInt
            Else
                .PresentKept = reader.Item("present_kept")
            End If
            If reader("absent_kept") Is DBNull.Value Then
                .AbsentKept = NullInt
            Else
                .AbsentKept = reader.Item("absent_kept")
            End If
            If reader("present_released") Is DBNull.Value Then
                .PresentReleased = NullInt
            Else
                .PresentReleased = reader.Item("present_released")
            End If
            If reader("absent_released") Is DBNull.Value Then
                .AbsentReleased = NullInt
            Else
                .AbsentReleased = reader.Item("absent_released")
            End If
            If reader("unknown_released") Is DBNull.Value Then
                .UnknownReleased = NullInt
            Else
                .UnknownReleased = reader.Item("unknown_released")
            End If
        End With

        Return halibutsalmoncatch
    End Function

    ''' <summary>
    ''' Returns an empty list when the trip has no rows. The query has no ORDER BY, so rows come
    ''' back in whatever order SQLite yields them.
    ''' </summary>
    Public Function GetRecords(ByVal TripID As Integer) As List(Of HalibutSalmonCatch)
        Dim halibutsalmoncatchlist As New List(Of HalibutSalmonCatch)

        Dim conn As SQLite.SQLiteConnection = GetConnection()
        Dim readcmd As New SQLite.SQLiteCommand
        readcmd.Connection = conn

        readcmd.CommandText = "SELECT * FROM halibut_salmon_catch WHERE trip_id = @TripID"
        readcmd.Parameters.Clear()
        readcmd.Parameters.AddWithValue("TripID", TripID)

        Try
            conn.Open()
            Dim reader As SQLite.SQLiteDataReader
            reader = readcmd.ExecuteReader()

            Dim halibutsalmoncatch As HalibutSalmonCatch = Nothing

            While reader.Read
                halibutsalmoncatch = GetHalibutSalmonCatch(reader)
                halibutsalmoncatchlist.Add(halibutsalmoncatch)
            End While
            reader.Close()
        Catch ex As SQLite.SQLiteException
            Throw ex
        Finally
            ' The Finally closes the connection whether the read succeeds or throws, so no call
            ' leaves its connection open.
            conn.Close()
        End Try

        Return halibutsalmoncatchlist
    End Function

    ''' <summary>
    ''' Writes one row, storing any count equal to NullInt as SQL NULL. This is the reverse of the
    ''' mapping in GetHalibutSalmonCatch, so a row that is read and inserted again keeps its missing
    ''' counts. For example, PresentKept = NullInt binds DBNull, while PresentKept = 0 binds zero.
    ''' </summary>
    Public Sub InsertSalmonCatch(ByVal TripID As Integer, ByVal SpeciesName As String, ByVal PresentKept As Integer, ByVal AbsentKept As Integer, _
                                           ByVal PresentReleased As Integer, ByVal AbsentReleased As Integer, ByVal UnknownReleased As Integer, ByVal ActionCommand As SQLite.SQLiteCommand)
        ActionCommand.CommandText = "INSERT INTO halibut_salmon_catch(trip_id, species_name, present_kept, absent_kept, present_released, absent_released, unknown_released) VALUES(@TripID, @SpeciesName, @PresentKept, @AbsentKept, @PresentReleased, @AbsentReleased, @UnknownReleased)"

        ' The supplied command may carry parameters from an earlier statement, so they are cleared
        ' before new ones are bound.
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        If PresentKept = NullInt Then
            ActionCommand.Parameters.AddWithValue("PresentKept", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("PresentKept", PresentKept)
        End If
        If AbsentKept = NullInt Then
            ActionCommand.Parameters.AddWithValue("AbsentKept", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("AbsentKept", AbsentKept)
        End If
        If PresentReleased = NullInt Then
            ActionCommand.Parameters.AddWithValue("PresentReleased", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("PresentReleased", PresentReleased)
        End If
        If AbsentReleased = NullInt Then
            ActionCommand.Parameters.AddWithValue("AbsentReleased", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("AbsentReleased", AbsentReleased)
        End If
        If UnknownReleased = NullInt Then
            ActionCommand.Parameters.AddWithValue("UnknownReleased", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("UnknownReleased", UnknownReleased)
        End If

        ' Executes on the caller's connection; nothing here opens or closes it.
        ActionCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Deletes every catch row for the trip, not a single row, and no error is raised when no rows
    ''' match.
    ''' </summary>
    Public Sub DeleteSalmonCatch(ByVal TripID As Integer, ByVal ActionCommand As SQLite.SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM halibut_salmon_catch WHERE trip_id = @TripID"

        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.ExecuteNonQuery()
    End Sub
End Class
