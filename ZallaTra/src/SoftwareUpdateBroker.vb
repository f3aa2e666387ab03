' Keeps the software update URL in the software_update table of the SQLite database. It reads the
' URL, counts the rows, and inserts or overwrites the value. The reads open and close their own
' connection from GetConnection. The two writes build a command and pass it to ExecuteStatement,
' returning its result. SQLite errors are logged through LogManager and rethrown.
Imports System.Data.SQLite

Public Class SoftwareUpdateBroker
    Inherits RelationalBroker
    Dim StringEncrypt As New StringEncrypt

    ''' <summary>
    ''' Maps the current row of a reader that is already positioned, so the caller must have called
    ''' Read and got True first.
    ''' </summary>
    Public Shared Function GetSoftwareUpdate(ByVal reader As SQLiteDataReader) As SoftwareUpdate
        Dim SoftwareUpdate As New SoftwareUpdate
        SoftwareUpdate.UpdateURL = reader("update_url").ToString()
        Return SoftwareUpdate
    End Function

    Public Function GetRecord() As SoftwareUpdate
        Dim software_update As SoftwareUpdate = Nothing
        Dim cn As SQLiteConnection = GetConnection()
        Dim cmd As SQLiteCommand = New SQLiteCommand
        cmd.Connection = cn
        cmd.CommandText = "SELECT * FROM software_update"
        Try
            cn.Open()
            Dim reader As SQLiteDataReader = cmd.ExecuteReader()
            ' Each row replaces the previous result, so with several rows the last one read is
            ' returned, and with none the method returns Nothing.
            While (reader.Read())
                software_update = GetSoftwareUpdate(reader)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            cn.Close()
        End Try
        Return software_update
    End Function

    Public Function GetRecordCount() As Integer
        Dim sqlConnection As SQLiteConnection = GetConnection()
        Dim cmd As SQLiteCommand = New SQLiteCommand
        cmd.Connection = sqlConnection
        cmd.CommandText = "SELECT COUNT(*) FROM software_update"

        Try
            sqlConnection.Open()
            ' SQLite returns COUNT(*) as a 64-bit integer, which CInt narrows. The Finally block
            ' still closes the connection after this value is computed.
            Return CInt(cmd.ExecuteScalar())
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            sqlConnection.Close()
        End Try
    End Function

    Public Function InsertRecord(ByVal UpdateURL As String) As Boolean
        Dim cmd As SQLiteCommand = New SQLiteCommand
        cmd.CommandText = "INSERT INTO software_update(update_url) VALUES(@UpdateURL)"
        cmd.Parameters.Clear()
        cmd.Parameters.Add(New SQLiteParameter("UpdateURL", UpdateURL))
        Dim success = False
        Try
            success = ExecuteStatement(cmd)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try
        Return success
    End Function

    Public Function UpdateRecord(ByVal UpdateURL As String) As Boolean
        Dim cmd As SQLiteCommand = New SQLiteCommand
        ' With no WHERE clause every row gets the new URL, and on an empty table no row changes.
        ' So a count of zero from GetRecordCount means InsertRecord is the call that stores a URL.
        cmd.CommandText = "UPDATE software_update SET update_url = @UpdateURL"
        cmd.Parameters.Clear()
        cmd.Parameters.Add(New SQLiteParameter("UpdateURL", UpdateURL))
        Dim success As Boolean = False
        Try
            success = ExecuteStatement(cmd)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try
        Return success
    End Function

End Class
