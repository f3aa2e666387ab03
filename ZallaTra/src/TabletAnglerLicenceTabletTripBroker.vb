' Stores the licence numbers attached to a trip, each with a display order, in
' tablet_angler_licence_tablet_trip. GetRecords manages its own SQLite connection. The insert and
' delete methods run on a command the caller supplies, so the caller decides the connection and
' any transaction. Rewriting a trip's licences means calling DeleteTabletAnglerLicenceTabletTrips
' for the trip, then one insert per licence.
Imports System.Data.SQLite


Public Class TabletAnglerLicenceTabletTripBroker
    Inherits RelationalBroker

#Region "Getters"
    Private Function GetTabletAnglerLicenceTabletTrip(ByVal reader As SQLiteDataReader) As TabletAnglerLicenceTabletTrip

        Dim TabletAnglerLicenceTabletTrip As New TabletAnglerLicenceTabletTrip

        With TabletAnglerLicenceTabletTrip
            .LicenceNumber = reader("licence_number").ToString
            ' CInt requires trip_id and display_order to hold numbers; a null value in either
            ' column throws.
            .TripID = CInt(reader("trip_id"))
            .DisplayOrder = CInt(reader("display_order"))
        End With

        Return TabletAnglerLicenceTabletTrip

    End Function

    Public Function GetRecords(ByVal TripID As Integer) As List(Of TabletAnglerLicenceTabletTrip)
        Dim TabletAnglerLicenceTabletTripList As New List(Of TabletAnglerLicenceTabletTrip)
        Dim connection As SQLiteConnection = GetConnection()
        Dim command As New SQLiteCommand
        command.Connection = connection
        ' Rows come back sorted by display_order, not by insertion: rows inserted with orders 2
        ' then 1 are returned as the order-1 row, then the order-2 row.
        command.CommandText = "SELECT * FROM tablet_angler_licence_tablet_trip WHERE trip_id = @TripID ORDER BY display_order"
        command.Parameters.Clear()
        command.Parameters.AddWithValue("TripID", TripID)
        Try
            connection.Open()
            Dim TabletAnglerLicenceTabletTrip As TabletAnglerLicenceTabletTrip
            Dim reader As SQLiteDataReader = command.ExecuteReader()
            TabletAnglerLicenceTabletTrip = Nothing
            While reader.Read()
                TabletAnglerLicenceTabletTrip = GetTabletAnglerLicenceTabletTrip(reader)
                TabletAnglerLicenceTabletTripList.Add(TabletAnglerLicenceTabletTrip)
            End While
            reader.Close()
        Catch ex As SQLiteException
            ' The error is logged before being rethrown, and Finally still closes the connection.
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return TabletAnglerLicenceTabletTripList
    End Function
#End Region

#Region "Setters"
#Region "Inserts"

    Public Sub InsertTabletAnglerLicenceTabletTrip(ByVal LicenceNumber As String, _
                                                   ByVal TripID As Integer, _
                                                   ByVal DisplayOrder As Integer, _
                                                   ByVal ActionCommand As SQLiteCommand)

        ActionCommand.CommandText = "INSERT INTO tablet_angler_licence_tablet_trip(licence_number, trip_id, display_order) " & _
                                    "VALUES(@LicenceNumber, @TripID, @DisplayOrder)"
        ' ActionCommand may be reused across rows, so earlier parameters are cleared before these
        ' are added.
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("LicenceNumber", LicenceNumber)
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("DisplayOrder", DisplayOrder)

        ActionCommand.ExecuteNonQuery()

    End Sub
#End Region

#Region "Deletes"
    Public Sub DeleteTabletAnglerLicenceTabletTrips(ByVal TripID As Integer, _
                                                         ByVal ActionCommand As SQLiteCommand)
        ' Removes every licence row for the trip, not a single licence; a trip with no rows is
        ' left unchanged without error.
        ActionCommand.CommandText = "DELETE FROM tablet_angler_licence_tablet_trip WHERE trip_id = @TripID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.ExecuteNonQuery()
    End Sub

#End Region
#End Region


End Class
