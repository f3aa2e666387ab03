' Reads the shellfish_effort_location table of the local SQLite database into
' ShellfishEffortLocation objects, and builds bare select commands for XML transfer. Each reading
' method takes a connection from GetConnection and runs one query, fixed or parameterised. It
' copies each row's columns onto an object and closes the connection in a Finally block on every
' path. SQLite errors are logged through LogManager and then thrown again, so callers still see
' them. The two XML methods only set the query text and return the command with no connection,
' leaving connection and execution to the caller.
Imports System.Data.SQLite
Imports System.Data.SqlServerCe

Public Class ShellfishEffortLocationBroker
    Inherits RelationalBroker

    ''' <summary>
    ''' Looks up one location by its four key columns. The object is created before the query runs,
    ''' so when no row matches the caller gets an empty ShellfishEffortLocation rather than Nothing.
    ''' When several rows match, each pass of the loop overwrites the fields, so the last row read
    ''' wins.
    ''' </summary>
    Public Function GetRecord(ByVal LodgeName As String, ByVal Device As String, ByVal StartTime As Date, ByVal Time As Date) As ShellfishEffortLocation
        Dim shellfish_effort_location As New ShellfishEffortLocation
        Dim sqlConnection As SQLiteConnection = GetConnection()
        Dim cmd As SQLiteCommand = New SQLiteCommand
        cmd.Connection = sqlConnection

        cmd.CommandText = "SELECT * FROM shellfish_effort_location WHERE lodge_name = @LodgeName AND start_time = @StartTime AND device = @Device AND time = @Time"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("LodgeName", LodgeName)
        cmd.Parameters.AddWithValue("StartTime", StartTime)
        cmd.Parameters.AddWithValue("Device", Device)
        cmd.Parameters.AddWithValue("Time", Time)

        Try
            sqlConnection.Open()
            Dim reader As SQLiteDataReader = cmd.ExecuteReader()
            While (reader.Read())
                ' lodge_name, start_time and time are assigned without ToString, so they rely on
                ' implicit conversion and need non-NULL values. The other columns go through
                ' ToString, which turns a NULL into an empty string.
                shellfish_effort_location.LodgeName = reader("lodge_name")
                shellfish_effort_location.Device = reader("device").ToString()
                shellfish_effort_location.StartTime = reader("start_time")
                shellfish_effort_location.Time = reader("time")
                shellfish_effort_location.SpeciesName = reader("species_name").ToString()
                shellfish_effort_location.Kind = reader("kind").ToString()
                shellfish_effort_location.Latitude = reader("latitude").ToString()
                shellfish_effort_location.Longitude = reader("longitude").ToString()
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ' Runs both after success and when the exception is rethrown, so the connection opened
            ' above is closed on every path out of the Try.
            sqlConnection.Close()
        End Try
        Return shellfish_effort_location
    End Function

    Public Function GetRecords() As List(Of ShellfishEffortLocation)
        Dim locations As New List(Of ShellfishEffortLocation)
        Dim sqlConnection As SQLiteConnection = GetConnection()
        Dim cmd As SQLiteCommand = New SQLiteCommand
        cmd.Connection = sqlConnection

        ' Sorting by the same four columns as the lookup key groups rows by lodge, then device,
        ' then trip start, with each trip's readings in time order.
        cmd.CommandText = "SELECT * FROM shellfish_effort_location ORDER BY lodge_name, device, start_time, time"

        Try
            sqlConnection.Open()
            Dim reader As SQLiteDataReader = cmd.ExecuteReader()
            While (reader.Read())
                ' A fresh object per row is needed because the list holds references; reusing one
                ' object would make every entry show the last row.
                Dim shellfish_effort_location As New ShellfishEffortLocation
                shellfish_effort_location.LodgeName = reader("lodge_name")
                shellfish_effort_location.Device = reader("device").ToString()
                shellfish_effort_location.StartTime = reader("start_time")
                shellfish_effort_location.Time = reader("time")
                shellfish_effort_location.SpeciesName = reader("species_name").ToString()
                shellfish_effort_location.Kind = reader("kind").ToString()
                shellfish_effort_location.Latitude = reader("latitude").ToString()
                shellfish_effort_location.Longitude = reader("longitude").ToString()
                locations.Add(shellfish_effort_location)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            sqlConnection.Close()
        End Try
        ' An empty table gives an empty list, never Nothing.
        Return locations
    End Function

    Public Function GetRecords(ByVal LodgeName As String, ByVal Device As String, ByVal StartTime As Date) As List(Of ShellfishEffortLocation)
        Dim locations As New List(Of ShellfishEffortLocation)
        Dim sqlConnection As SQLiteConnection = GetConnection()
        Dim cmd As SQLiteCommand = New SQLiteCommand
        cmd.Connection = sqlConnection

        ' The WHERE clause fixes lodge, device and start time, so time is the only ORDER BY column
        ' that varies, and the list comes back as one trip's readings in time order.
        cmd.CommandText = "SELECT * FROM shellfish_effort_location WHERE lodge_name = @LodgeName AND start_time = @StartTime AND device = @Device ORDER BY lodge_name, device, start_time, time"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("LodgeName", LodgeName)
        cmd.Parameters.AddWithValue("StartTime", StartTime)
        cmd.Parameters.AddWithValue("Device", Device)

        Try
            sqlConnection.Open()
            Dim reader As SQLiteDataReader = cmd.ExecuteReader()
            While (reader.Read())
                Dim shellfish_effort_location As New ShellfishEffortLocation
                shellfish_effort_location.LodgeName = reader("lodge_name")
                shellfish_effort_location.Device = reader("device").ToString()
                shellfish_effort_location.StartTime = reader("start_time")
                shellfish_effort_location.Time = reader("time")
                shellfish_effort_location.SpeciesName = reader("species_name").ToString()
                shellfish_effort_location.Kind = reader("kind").ToString()
                shellfish_effort_location.Latitude = reader("latitude").ToString()
                shellfish_effort_location.Longitude = reader("longitude").ToString()
                locations.Add(shellfish_effort_location)
            End While
            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            sqlConnection.Close()
        End Try
        Return locations
    End Function

    ''' <summary>
    ''' The command has no connection, so the caller must assign one before executing it. Its query
    ''' and sort order match the parameterless GetRecords.
    ''' </summary>
    Public Function GetImportRecordsForXML() As SQLiteCommand
        Dim cmd As SQLiteCommand = New SQLiteCommand

        cmd.CommandText = "SELECT * FROM shellfish_effort_location ORDER BY lodge_name, device, start_time, time"
        Return cmd
    End Function

    Public Function GetHandheldXML() As SqlCeCommand
        Dim cmd As SqlCeCommand = New SqlCeCommand

        ' Runs against the handheld's SQL Server Compact database through SqlCeCommand. It has no
        ' ORDER BY, so row order is whatever that engine returns.
        cmd.CommandText = "SELECT * FROM shellfish_effort_location"
        Return cmd
    End Function

End Class
