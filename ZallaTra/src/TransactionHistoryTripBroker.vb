''' <summary>
''' Links a transaction history entry to a trip through rows in transaction_history_trip.
''' InsertRecord runs standalone via ExecuteStatement, while InsertTranHistoryTrip executes on a
''' caller's command so the row is part of the caller's transaction.
''' </summary>
Public Class TransactionHistoryTripBroker : Inherits RelationalBroker

    ''' <summary>
    ''' New Guid throws if transaction_id is not GUID text, and CInt throws if trip_id is null.
    ''' </summary>
    Private Function GetTransactionHistoryTrip(ByVal reader As SQLite.SQLiteDataReader) As TransactionHistoryTrip

        Dim tranTrip As New TransactionHistoryTrip

        With tranTrip
            .TransactionID = New Guid(reader("transaction_id").ToString)
            .TripID = CInt(reader("trip_id"))
        End With

        Return tranTrip

    End Function

    ''' <summary>
    ''' Any exception is logged and returned as False instead of propagating.
    ''' </summary>
    Public Function InsertRecord(ByVal TripID As Integer, ByVal TransactionID As Guid) As Boolean

        Dim command As New SQLite.SQLiteCommand
        command.CommandText = "INSERT INTO transaction_history_trip (trip_id, transaction_id) VALUES (@TripID, @TransactionID) "

        command.Parameters.Clear()
        command.Parameters.AddWithValue("TripID", TripID)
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
    ''' Reaching Return True means ExecuteNonQuery did not throw; failures surface as exceptions,
    ''' never as False.
    ''' </summary>
    Public Function InsertTranHistoryTrip(ByVal TripID As Integer, ByVal TransactionID As Guid, ByVal ActionCommand As SQLite.SQLiteCommand) As Boolean
        ActionCommand.CommandText = "INSERT INTO transaction_history_trip (trip_id, transaction_id) VALUES (@TripID, @TransactionID) "
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("TransactionID", TransactionID.ToString)
        ActionCommand.ExecuteNonQuery()
        Return True
    End Function

End Class
