''' <summary>
''' Links a transaction history entry to a halibut trip through rows in
''' transaction_history_halibut_trip. InsertRecord runs its own statement via ExecuteStatement,
''' while InsertTransactionHistoryHalibutTrip reuses a caller's command so the row joins the
''' caller's transaction.
''' </summary>
Public Class TransactionHistoryHalibutTripBroker : Inherits RelationalBroker

    ''' <summary>
    ''' CStr and New Guid throw if transaction_id is null or not GUID text.
    ''' </summary>
    Private Function GetTransactionHistoryHalibutTrip(ByVal reader As SQLite.SQLiteDataReader) As TransactionHistoryHalibutTrip

        Dim transHalTrip As New TransactionHistoryHalibutTrip

        With transHalTrip

            .HalibutTripID = CInt(reader("halibut_trip_id"))
            .TransactionID = New Guid(CStr(reader("transaction_id")))

        End With

        Return transHalTrip

    End Function

    ''' <summary>
    ''' Standalone insert that returns ExecuteStatement's result; any exception is logged and yields
    ''' False.
    ''' </summary>
    Public Function InsertRecord(ByVal HalibutTripID As Integer, ByVal TransactionID As Guid) As Boolean

        Dim command As New SQLite.SQLiteCommand
        command.CommandText = "INSERT INTO transaction_history_halibut_trip(halibut_trip_id, transaction_id) VALUES(@HalibutTripID, @TransactionID)"

        command.Parameters.Clear()
        command.Parameters.AddWithValue("HalibutTripID", HalibutTripID)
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
    ''' Overwrites the command's text and parameters and lets exceptions propagate, so the caller
    ''' can roll back its whole transaction.
    ''' </summary>
    Public Sub InsertTransactionHistoryHalibutTrip(ByVal HalibutTripID As Integer, ByVal TransactionID As Guid, ByVal ActionCommand As SQLite.SQLiteCommand)
        ActionCommand.CommandText = "INSERT INTO transaction_history_halibut_trip(halibut_trip_id, transaction_id) VALUES(@HalibutTripID, @TransactionID)"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("HalibutTripID", HalibutTripID)
        ActionCommand.Parameters.AddWithValue("TransactionID", TransactionID.ToString)
        ActionCommand.ExecuteNonQuery()
    End Sub

End Class
