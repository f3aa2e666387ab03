' Reads and replaces the single host address and port pair kept in the mobile_config table.
' GetRecord reads every row through GetMobileConfig and keeps the last one. InsertRecord opens a
' transaction through RelationalBroker.StartTransaction. DeleteMobileConfig then empties the table
' and InsertMobileConfig writes the new pair on the same command, so a committed run leaves
' exactly one row and a failed one is rolled back. DeleteRecord removes rows for one address
' through the inherited ExecuteStatement.
Imports System.Data.SQLite

Public Class MobileConfigBroker
    Inherits RelationalBroker

    ''' <summary>
    ''' Copies the ip_address and port columns of the current row onto a new MobileConfig; the
    ''' caller must already have positioned the reader with Read.
    ''' </summary>
    Private Function GetMobileConfig(ByVal reader As SQLiteDataReader)
        Dim MobileConf As New MobileConfig
        MobileConf.IpAddress = reader("ip_address")
        MobileConf.Port = reader("port")

        Return MobileConf
    End Function

    Public Function GetRecord() As MobileConfig
        ' Stays Nothing when the table has no rows, so callers of GetRecord must handle a Nothing
        ' result.
        Dim MobileConf As MobileConfig = Nothing

        ' Create database connection and command
        Dim Connection As SQLiteConnection = GetConnection()
        Dim SQLCommand As New SQLiteCommand
        SQLCommand.Connection = Connection

        SQLCommand.CommandText = "SELECT * FROM mobile_config"

        Try
            ' Open database connection and Execute command
            Connection.Open()
            ' Get records
            Dim reader As SQLiteDataReader
            reader = SQLCommand.ExecuteReader()
            ' Convert records to objects
            While reader.Read()
                ' Each row overwrites the previous one, so if several rows exist only the last one
                ' read is returned.
                MobileConf = GetMobileConfig(reader)
            End While
            ' Close reader
            reader.Close()

        Catch ex As SQLiteException
            ' Log error
            LogManager.LogException(ex.Message)
            ' Throw exception
            Throw ex
        Finally
            ' Close database connection
            Connection.Close()
        End Try

        Return MobileConf
    End Function

    ''' <summary>
    ''' Replaces whatever configuration is stored with the given pair in one transaction; on any
    ''' error it rolls back, logs and returns False instead of throwing.
    ''' </summary>
    Public Function InsertRecord(ByVal IpAddress As String, ByVal Port As String) As Boolean
        Dim InsertResult As Boolean = False
        Dim ActionCommand As SQLiteCommand = Nothing
        Dim Transaction As SQLiteTransaction = Nothing

        ' Start Transaction
        Dim Connection As SQLiteConnection = GetConnection()
        Try
            RelationalBroker.StartTransaction(Connection, ActionCommand, Transaction)
            ' Deleting first keeps the table to a single row; both statements share ActionCommand
            ' and so run inside the same transaction.
            DeleteMobileConfig(ActionCommand)
            InsertMobileConfig(IpAddress, Port, ActionCommand)

            ' End Transaction
            Transaction.Commit()
            InsertResult = True
        Catch ex As Exception
            ' Transaction is still Nothing if StartTransaction itself failed, and then there is
            ' nothing to roll back.
            If Transaction IsNot Nothing Then Transaction.Rollback()
            ' Log error
            LogManager.LogException(ex.Message)
        Finally
            Connection.Close()
        End Try

        Return InsertResult
    End Function

    ''' <summary>
    ''' Expects a command already bound to an open connection and transaction, as InsertRecord
    ''' provides; parameters are added to whatever the command holds, and DeleteMobileConfig adds
    ''' none before it.
    ''' </summary>
    Public Sub InsertMobileConfig(ByVal IpAddress As String, ByVal Port As String, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "INSERT INTO mobile_config(ip_address, port) VALUES(@IpAddress, @Port)"

        ' Insert parameter
        ActionCommand.Parameters.Add(New SQLiteParameter("IpAddress", IpAddress))
        ActionCommand.Parameters.Add(New SQLiteParameter("Port", Port))
        ActionCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Takes no parameters and removes every row; InsertRecord runs it before the insert on the
    ''' shared command.
    ''' </summary>
    Public Sub DeleteMobileConfig(ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM mobile_config"
        ActionCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Removes only rows whose ip_address equals the argument; an SQLite error is logged and yields
    ''' False rather than an exception.
    ''' </summary>
    Public Function DeleteRecord(ByVal IPAddress As String) As Boolean
        Dim ActionCommand As New SQLiteCommand()
        ActionCommand.CommandText = "DELETE FROM mobile_config WHERE ip_address = @IPAddress"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("IPAddress", IPAddress)

        Dim DeleteResult As Boolean = False
        Try
            DeleteResult = ExecuteStatement(ActionCommand)
        Catch ex As SQLiteException
            ' Log error
            LogManager.LogException(ex.Message)
        End Try

        Return DeleteResult
    End Function

End Class
