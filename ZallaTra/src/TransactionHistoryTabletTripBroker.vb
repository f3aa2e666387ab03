''' <summary>
''' Links a transaction history entry to a tablet trip through rows in
''' transaction_history_tablet_trip. InsertRecord executes on its own through ExecuteStatement,
''' while InsertTransactionHistoryTabletTrip runs on a command supplied by the caller and so takes
''' part in that caller's transaction.
''' </summary>
Public Class TransactionHistoryTabletTripBroker : Inherits RelationalBroker

    ''' <summary>
    ''' New Guid throws if transaction_id is not GUID text, and CInt throws if tablet_trip_id is
    ''' null.
    ''' </summary>
    Private Function GetTransactionHistoryTabletTrip(ByVal reader As SQLite.SQLiteDataReader) As TransactionHistoryTabletTrip

        Dim tranTabTrip As New TransactionHistoryTabletTrip

        With tranTabTrip

            .TransactionID = New Guid(reader("transaction_id").ToString)
            .TabletTripID = CInt(reader("tablet_trip_id"))

        End With

        Return tranTabTrip

    End Function

    ''' <summary>
    ''' Any exception is logged and turns into False, so callers only see the Boolean.
    ''' </summary>
    Public Function InsertRecord(ByVal TabletTripID As Integer, ByVal TransactionID As Guid) As Boolean

        Dim command As New SQLite.SQLiteCommand
        command.CommandText = "INSERT INTO transaction_history_tablet_trip(tablet_trip_id, transaction_id) VALUES(@TabletTripID, @TransactionID)"

        command.Parameters.Clear()
        command.Parameters.AddWithValue("TabletTripID", TabletTripID)
        command.Parameters.AddWithValue("TransactionID", TransactionID.ToString)

        Dim result As Boolean = False


        Try
            result = Me.ExecuteStatement(command)
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Replaces whatever statement the command held; a failure propagates so the enclosing
    ''' transaction can be rolled back.
    ''' </summary>
    Public Sub InsertTransactionHistoryTabletTrip(ByVal TabletTripID As Integer, ByVal TransactionID As Guid, ByVal ActionCommand As SQLite.SQLiteCommand)
        ActionCommand.CommandText = "INSERT INTO transaction_history_tablet_trip(tablet_trip_id, transaction_id) VALUES(@TabletTripID, @TransactionID)"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TabletTripID", TabletTripID)
        ActionCommand.Parameters.AddWithValue("TransactionID", TransactionID.ToString)
        ActionCommand.ExecuteNonQuery()
    End Sub

End Class
