''' <summary>
''' Stores and reads map boundary rows, with columns min_x, max_y, max_x and min_y, in the SQLite
''' map table. InsertRecord takes a new id from GetMaxMapID plus one, read on a separate connection
''' just before the insert. UpdateRecord then changes the row with that id. GetRecord reads every
''' row but keeps only the last one's values, and SQLite errors are logged and rethrown throughout.
''' </summary>
Public Class MapBroker
    Inherits RelationalBroker

#Region "Private Members"
    Private Function GetMaxMapID() As Integer

        Dim oConnection As SQLite.SQLiteConnection = GetConnection()
        Dim oCommand As New SQLite.SQLiteCommand
        ' Stays 0 when the table is empty, because MAX then yields NULL, so the first inserted map
        ' gets id 1.
        Dim iMaxMapID As Integer = 0

        oCommand.Connection = oConnection

        oCommand.CommandText = "SELECT MAX(map_id) FROM map"

        Try
            oConnection.Open()

            ' The query runs once for the NULL check and again to read the value.
            If Not oCommand.ExecuteScalar Is DBNull.Value Then
                iMaxMapID = oCommand.ExecuteScalar
            End If

        Catch ex As Exception
            ' Catches any exception, not just SQLite ones, logs it and rethrows it.
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            oConnection.Close()
        End Try

        Return iMaxMapID

    End Function
#End Region

#Region "SELECT"
    Public Function GetRecord() As Map

        ' An empty table returns this new Map with its default values.
        Dim oMap As New Map
        Dim oConnection As SQLite.SQLiteConnection = GetConnection()
        Dim oCommand As New SQLite.SQLiteCommand

        Dim oReader As SQLite.SQLiteDataReader

        oCommand.Connection = oConnection

        oCommand.CommandText = "SELECT * FROM map"

        Try
            oConnection.Open()

            oReader = oCommand.ExecuteReader
            ' Each row overwrites the same object's fields, so with several rows only the last
            ' row's values are returned.
            While oReader.Read
                oMap.MapID = oReader.Item("map_id")
                oMap.MaxX = oReader.Item("max_x").ToString
                oMap.MaxY = oReader.Item("max_y").ToString
                oMap.MinX = oReader.Item("min_x").ToString
                oMap.MinY = oReader.Item("min_y").ToString
            End While
            oReader.Close()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            oConnection.Close()
        End Try

        Return oMap

    End Function
    Public Function GetRecordCount() As Integer

        Dim iTotalCount As Integer
        Dim oConnection As SQLite.SQLiteConnection = GetConnection()
        Dim oCommand As New SQLite.SQLiteCommand

        oCommand.Connection = oConnection
        oCommand.CommandText = "SELECT COUNT(*) FROM map"

        Try
            oConnection.Open()

            ' ExecuteScalar's Object result is converted implicitly to Integer.
            iTotalCount = oCommand.ExecuteScalar

        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            oConnection.Close()
        End Try

        Return iTotalCount

    End Function
#End Region

#Region "INSERT"
    ''' <summary>
    ''' Parameters come in the order MinX, MaxY, MaxX, MinY, and the insert lists its columns in
    ''' that same order.
    ''' </summary>
    Public Function InsertRecord(ByVal MinX As String, ByVal MaxY As String, ByVal MaxX As String, ByVal MinY As String) As Boolean


        Dim oCommand As New SQLite.SQLiteCommand
        Dim bResult As Boolean = False
        ' The next id is the current maximum plus one; for example, ids 1 and 3 give 4.
        Dim iNewMapID As Integer = GetMaxMapID() + 1

        oCommand.CommandText = "INSERT INTO map(map_id,min_x, max_y, max_x, min_y) VALUES(@MapID,@MinX, @MaxY, @MaxX, @MinY)"

        oCommand.Parameters.Clear()
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("MapID", iNewMapID))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("MinX", MinX))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("MaxY", MaxY))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("MaxX", MaxX))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("MinY", MinY))


        Try
            bResult = ExecuteStatement(oCommand)
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return bResult

    End Function
#End Region

#Region "UPDATE"
    ''' <summary>
    ''' Matches on map_id; if no row has MapID, nothing changes.
    ''' </summary>
    Public Function UpdateRecord(ByVal MinX As String, ByVal MaxY As String, ByVal MaxX As String, ByVal MinY As String, ByVal MapID As Integer) As Boolean

        Dim oCommand As New SQLite.SQLiteCommand
        Dim bResult As Boolean = False

        oCommand.CommandText = "UPDATE map SET min_x = @MinX, max_y = @MaxY, max_x = @MaxX, min_y = @MinY WHERE map_id = @MapID"

        oCommand.Parameters.Clear()
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("MinX", MinX))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("MaxY", MaxY))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("MaxX", MaxX))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("MinY", MinY))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("MapID", MapID))

        Try
            bResult = ExecuteStatement(oCommand)
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return bResult

    End Function
#End Region

End Class
