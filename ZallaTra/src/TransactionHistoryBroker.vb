''' <summary>
''' Records export transactions in the SQLite transaction_history table and links each one to the
''' trips it covers. InsertRecord writes the history row alone through the inherited
''' ExecuteStatement. The two InsertRecords overloads work differently: they open one connection and
''' transaction, write the history row through InsertTransactionHistory, then pass the same command
''' to the link brokers. That way the link rows commit or roll back together with the history row.
''' The GUID is stored as its string form, and the reader mapping parses it back with New Guid.
''' </summary>
Public Class TransactionHistoryBroker : Inherits RelationalBroker

    ''' <summary>
    ''' Maps the current reader row to a TransactionHistory; New Guid throws if transaction_id is
    ''' not GUID text, and CDate throws if transaction_date cannot be converted.
    ''' </summary>
    Private Function GetTransactionHistory(ByVal reader As SQLite.SQLiteDataReader) As TransactionHistory

        Dim tranHistory As New TransactionHistory

        With tranHistory
            .TransactionID = New Guid(reader("transaction_id").ToString)
            .TransactionDate = CDate(reader("transaction_date"))
            .Status = reader("status").ToString
            .XMLString = reader("xml_string").ToString
        End With

        Return tranHistory

    End Function

    ''' <summary>
    ''' Writes only the history row with no link rows; any exception is logged and becomes False
    ''' instead of propagating.
    ''' </summary>
    Public Function InsertRecord(ByVal TransactionID As Guid, ByVal TransactionDate As Date, ByVal Status As String, ByVal XMLString As String) As Boolean

        Dim command As New SQLite.SQLiteCommand
        command.CommandText = "INSERT INTO transaction_history(transaction_id,transaction_date, status, xml_string) VALUES(@TransactionID,@TransactionDate, @Status, @XMLString)"

        command.Parameters.Clear()
        command.Parameters.AddWithValue("TransactionID", TransactionID.ToString)
        command.Parameters.AddWithValue("TransactionDate", TransactionDate)
        command.Parameters.AddWithValue("Status", Status)
        command.Parameters.AddWithValue("XMLString", XMLString)

        Dim result As Boolean = False

        Try
            result = ExecuteStatement(command)
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Writes the history row and every link row from the three lists in one transaction. The
    ''' result is True only when the commit runs; on any exception the transaction is rolled back if
    ''' started, the message is logged and the result stays False. A Nothing list is skipped and an
    ''' empty one adds no rows.
    ''' </summary>
    Public Function InsertRecords(ByVal TransactionID As Guid, ByVal TransactionDate As Date, ByVal Status As String, ByVal XMLString As String, ByVal TranHistTripList As List(Of TransactionHistoryTrip), ByVal TranHistTabletTripList As List(Of TransactionHistoryTabletTrip), ByVal TranHistHalibutTripList As List(Of TransactionHistoryHalibutTrip)) As Boolean
        Dim trans As SQLite.SQLiteTransaction = Nothing
        Dim command As SQLite.SQLiteCommand = Nothing
        ' Obtained before the Try so the Finally can close it on every path, including the early
        ' Return True.
        Dim conn As SQLite.SQLiteConnection = GetConnection()
        InsertRecords = False

        Dim TripTranBroker As New TransactionHistoryTripBroker
        Dim TabTripTranBroker As New TransactionHistoryTabletTripBroker
        Dim HalTripTranBroker As New TransactionHistoryHalibutTripBroker

        Try

            ' The steps below use command and trans, so they rely on this call assigning both on
            ' conn; if it throws, trans is still Nothing and no rollback runs.
            StartTransaction(conn, command, trans)

            ' The history row goes first, so the link rows that follow refer to a transaction_id
            ' already written in this transaction.
            InsertTransactionHistory(TransactionID, TransactionDate, Status, XMLString, command)

            If TranHistTripList IsNot Nothing Then
                For i = 0 To TranHistTripList.Count - 1
                    ' Each broker replaces this command's text and parameters but keeps its
                    ' connection and transaction.
                    TripTranBroker.InsertTranHistoryTrip(TranHistTripList.Item(i).TripID, TransactionID, command)
                Next
            End If


            If TranHistTabletTripList IsNot Nothing Then
                For i = 0 To TranHistTabletTripList.Count - 1
                    TabTripTranBroker.InsertTransactionHistoryTabletTrip(TranHistTabletTripList.Item(i).TabletTripID, TransactionID, command)
                Next
            End If

            If TranHistHalibutTripList IsNot Nothing Then
                For i = 0 To TranHistHalibutTripList.Count - 1
                    HalTripTranBroker.InsertTransactionHistoryHalibutTrip(TranHistHalibutTripList.Item(i).HalibutTripID, TransactionID, command)
                Next
            End If

            trans.Commit()
            Return True

        Catch ex As Exception
            If trans IsNot Nothing Then trans.Rollback()
            LogManager.LogException(ex.Message)

        Finally
            conn.Close()

        End Try

    End Function

    ''' <summary>
    ''' Routes one list of IDs by export type to a single link table; for example, TripIDs {5, 9}
    ''' with TabletDevice writes the history row plus rows (5, id) and (9, id) in
    ''' transaction_history_tablet_trip, committed together.
    ''' </summary>
    Public Function InsertRecords(ByVal TransactionID As Guid, ByVal TransactionDate As Date, ByVal Status As String, ByVal XMLString As String, ByVal TripIDs As List(Of Integer),
                                  ByVal ExportType As CRESTManager.ExportType) As Boolean

        Dim result As Boolean = False

        Dim conn As SQLite.SQLiteConnection = GetConnection()
        Dim command As SQLite.SQLiteCommand = Nothing
        Dim trans As SQLite.SQLiteTransaction = Nothing

        Try

            StartTransaction(conn, command, trans)

            InsertTransactionHistory(TransactionID, TransactionDate, Status, XMLString, command)

            ' An export type not listed here matches no case, so only the history row is written
            ' and committed.
            Select Case ExportType
                Case CRESTManager.ExportType.HandheldDevice

                    Dim tranHistBroker As New TransactionHistoryTripBroker

                    For i = 0 To TripIDs.Count - 1
                        tranHistBroker.InsertTranHistoryTrip(TripIDs.Item(i), TransactionID, command)
                    Next

                Case CRESTManager.ExportType.TabletDevice

                    Dim tabletTranHistBroker As New TransactionHistoryTabletTripBroker

                    For i = 0 To TripIDs.Count - 1
                        tabletTranHistBroker.InsertTransactionHistoryTabletTrip(TripIDs.Item(i), TransactionID, command)
                    Next

                Case CRESTManager.ExportType.RecHalibut, CRESTManager.ExportType.RecPaperLogbook
                    Dim halTranHistBroker As New TransactionHistoryHalibutTripBroker

                    For i = 0 To TripIDs.Count - 1
                        halTranHistBroker.InsertTransactionHistoryHalibutTrip(TripIDs.Item(i), TransactionID, command)
                    Next
            End Select

            trans.Commit()
            result = True

        Catch ex As SQLite.SQLiteException
            ' Only SQLiteException is caught, so other exception types skip this rollback and
            ' propagate after Finally closes the connection.
            If trans IsNot Nothing Then trans.Rollback()
            LogManager.LogException(ex.Message)

        Finally
            conn.Close()

        End Try

        Return result

    End Function

    ''' <summary>
    ''' Runs on the caller's command, so it joins that command's transaction; errors propagate to
    ''' the caller's Catch.
    ''' </summary>
    Private Function InsertTransactionHistory(ByVal TransactionID As Guid, ByVal TransactionDate As Date, ByVal Status As String, ByVal XMLString As String, ByVal ActionCommand As SQLite.SQLiteCommand) As Integer
        ActionCommand.CommandText = "INSERT INTO transaction_history (transaction_id, transaction_date, status, xml_string) VALUES(@TransactionID,@TransactionDate, @Status, @XMLString)"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TransactionID", TransactionID.ToString)
        ActionCommand.Parameters.AddWithValue("TransactionDate", TransactionDate)
        ActionCommand.Parameters.AddWithValue("Status", Status)
        ActionCommand.Parameters.AddWithValue("XMLString", XMLString)
        ActionCommand.ExecuteNonQuery()
    End Function

End Class
