' Maps rows of the halibut_trip_info_time_stamp table to HalibutTripInfoTimeStamp objects, and
' inserts or deletes stamp rows through a SQLiteCommand the caller supplies. The write methods
' never open, commit or close anything. They only rewrite the command's text and parameters and
' execute it, so the caller must pass a command already bound to an open connection, plus any
' transaction the batch should share. Each write clears the parameter collection first, so one
' command can be reused across these calls in any order.
Imports System.Data.SQLite
Public Class HalibutTripInfoTimeStampBroker
    Inherits RelationalBroker

#Region "Generate Data-Object"

    ''' <summary>
    ''' Reads only the row the reader is already positioned on, so the caller must have called Read
    ''' and had it return True. trip_id and date_time_stamp are cast directly, so a DBNull in either
    ''' makes CType throw an InvalidCastException.
    ''' </summary>
    Private Function GetHalibutTripInfoTimeStamp(ByVal reader As SQLiteDataReader) As HalibutTripInfoTimeStamp
        Dim thisRecord As New HalibutTripInfoTimeStamp
        With thisRecord
            .TripID = CType(reader("trip_id"), Integer)
            .DateTimeStamp = CType(reader("date_time_stamp"), Date)
            .StampType = reader("stamp_type").ToString
        End With
        Return thisRecord
    End Function

#End Region

#Region "InsertRecords"

    Public Sub InsertHalibutTripInfoTimeStamp(ByVal TripID As Integer, ByVal DateTimeStamp As Date, ByVal StampType As String, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "INSERT INTO halibut_trip_info_time_stamp(trip_id, date_time_stamp, stamp_type) " & _
                              "VALUES(@TripID, @DateTimeStamp, @StampType)"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("DateTimeStamp", DateTimeStamp)
        ActionCommand.Parameters.AddWithValue("StampType", StampType)
        ActionCommand.ExecuteNonQuery()
    End Sub

    Public Sub InsertMultipleHalibutTripInfoTimeStamp(ByVal TripIDs As String, ByVal DateTimeStamp As Date, ByVal StampType As String, ByVal ActionCommand As SQLiteCommand)
        ' Splits a comma-separated list and skips any piece IsNumeric rejects. For example, "12,
        ' x,,40" gives "12", " x", "" and "40", so only 12 and 40 are inserted. An empty input
        ' string inserts nothing.
        Dim aryTripID() As String = TripIDs.Split(Chr(44))
        For a = 0 To aryTripID.Length - 1
            If IsNumeric(aryTripID(a)) Then
                ActionCommand.CommandText = "INSERT INTO halibut_trip_info_time_stamp(trip_id, date_time_stamp, stamp_type) " & _
                              "VALUES(@TripID, @DateTimeStamp, @StampType)"
                ' AddWithValue appends to the collection. Without this Clear, the second pass of
                ' the loop would carry the previous trip's parameters as duplicates.
                ActionCommand.Parameters.Clear()
                ActionCommand.Parameters.AddWithValue("TripID", CType(aryTripID(a), Integer))
                ActionCommand.Parameters.AddWithValue("DateTimeStamp", DateTimeStamp)
                ActionCommand.Parameters.AddWithValue("StampType", StampType)
                ActionCommand.ExecuteNonQuery()
            End If
        Next
    End Sub

#End Region

#Region "DeleteRecords"

    ''' <summary>
    ''' Removes every stamp row for the trip. A trip with no stamps is not an error; zero rows are
    ''' affected.
    ''' </summary>
    Public Sub DeleteHalibutTripInfoTimeStamps(ByVal TripID As Integer, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM halibut_trip_info_time_stamp WHERE trip_id = @TripID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.ExecuteNonQuery()
    End Sub

#End Region

End Class
