' Reads and changes the version table, which holds the database version number, its label and its
' activation state, and runs upgrade SQL inside a transaction. ManageUpgrade opens a connection,
' starts a transaction and stores it with a command in the two class fields. RunScript then runs
' on that shared command, so it only works after ManageUpgrade has set those fields up, and its
' work is committed or rolled back as part of that same transaction.
Imports System.Data.SQLite

Public Class VersionBroker
    Inherits RelationalBroker

    ''' <summary>
    ''' Both fields are set only while ManageUpgrade is running. The command belongs to the
    ''' transaction on ManageUpgrade's connection.
    ''' </summary>
    Private UpdateTran As SQLiteTransaction
    Private UpdateCommand As SQLiteCommand

#Region " Get Data "
    ''' <summary>
    ''' Activated and ActivationEmail fall back to True and "" whenever GetOrdinal gives -1 for
    ''' their columns.
    ''' </summary>
    Public Shared Function GetVersion(ByVal reader As SQLiteDataReader) As Version
        Dim Version As New Version

        With Version
            .VersionNumber = reader("version_number")
            .Label = reader("version_label").ToString
            .DateUpdated = reader("date_updated")

            If reader.GetOrdinal("activated") <> -1 Then
                .Activated = reader("activated")
            Else
                .Activated = True
            End If

            If reader.GetOrdinal("activation_email") <> -1 Then
                .ActivationEmail = reader("activation_email").ToString
            Else
                .ActivationEmail = ""
            End If

        End With

        Return Version
    End Function
#End Region

#Region " Get Records "
    ''' <summary>
    ''' Gets the version of this DB
    ''' </summary>
    ''' <returns>Version</returns>
    ''' <remarks></remarks>
    Public Function GetRecord() As Version
        ' Stays an empty Version if the table has no rows. If there are several rows, the last one
        ' read is returned.
        Dim Version As New Version

        'create connection and command
        Dim SQLiteConnection As SQLiteConnection = GetConnection()

        Dim SQLiteCommand As New SQLiteCommand

        SQLiteCommand.Connection = SQLiteConnection
        SQLiteCommand.CommandText = "SELECT * FROM version "

        Try
            'open connection
            SQLiteConnection.Open()

            'execute the query
            Dim SQLiteDataReader As SQLiteDataReader = SQLiteCommand.ExecuteReader

            While SQLiteDataReader.Read

                Version = GetVersion(SQLiteDataReader)

            End While

            'close the data reader
            SQLiteDataReader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            'close the connection
            SQLiteConnection.Close()
        End Try

        Return Version
    End Function

    ''' <summary>
    ''' Returns a command for exporting version XML
    ''' </summary>
    ''' <returns>SQLITE command </returns>
    ''' <remarks></remarks>
    Public Function GetExportRecordsForXML() As SQLiteCommand
        Dim Guides As New List(Of Guide)
        Dim Command As New SQLiteCommand
        Command.CommandText = "SELECT * FROM version ORDER BY version_number"

        Return Command
    End Function

#End Region

    ''' <summary>
    ''' Shared, so it can be called without a broker instance. It returns False when the version
    ''' table has no rows, and otherwise the activated value of the last row read.
    ''' </summary>
    Public Shared Function IsActivated() As Boolean
        Dim Activated As Boolean = False

        'create connection and command
        Dim SQLiteConnection As SQLiteConnection = GetConnection()

        Dim SQLiteCommand As New SQLiteCommand

        SQLiteCommand.Connection = SQLiteConnection
        SQLiteCommand.CommandText = "SELECT activated FROM version"

        Try
            'open connection
            SQLiteConnection.Open()

            'execute the query
            Dim SQLiteDataReader As SQLiteDataReader = SQLiteCommand.ExecuteReader

            While SQLiteDataReader.Read

                Activated = SQLiteDataReader("activated")

            End While

            'close the data reader
            SQLiteDataReader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            'close the connection
            SQLiteConnection.Close()
        End Try

        Return Activated
    End Function

#Region " Version Upgrade"
    ''' <summary>
    ''' Updates the database
    ''' </summary>
    ''' <param name="Script"></param>
    ''' <returns>Boolean result</returns>
    ''' <remarks></remarks>
    Public Function ManageUpgrade(ByVal Script As String) As Boolean

        Dim Result As Boolean = False

        'create connection and command
        Dim SQLiteConnection As SQLiteConnection = GetConnection()

        Try
            ' Cleared first so that a failure before BeginTransaction does not roll back a
            ' transaction left over from an earlier call.
            UpdateTran = Nothing
            'open connection
            SQLiteConnection.Open()

            UpdateTran = SQLiteConnection.BeginTransaction()

            UpdateCommand = New SQLiteCommand()
            UpdateCommand.Connection = SQLiteConnection
            UpdateCommand.Transaction = UpdateTran

            Dim Sql As String = ""

            'run the script
            RunScript(Script)

            'commit the transaction
            UpdateTran.Commit()

            Result = True

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)


            If UpdateTran IsNot Nothing Then UpdateTran.Rollback()

            Throw ex
        Finally
            'close the connection

            SQLiteConnection.Close()
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Depends on UpdateCommand having been set by ManageUpgrade. Calling it on its own runs
    ''' outside any transaction or fails on a null command.
    ''' </summary>
    Public Sub RunScript(ByVal Script As String)
        UpdateCommand.CommandText = Script
        UpdateCommand.ExecuteNonQuery()
    End Sub
#End Region

#Region " Public Methods "


    ''' <summary>
    ''' Has no WHERE clause, so every row in version gets the same flag. Errors are logged and give
    ''' False instead of an exception.
    ''' </summary>
    Public Function UpdateActivated(ByVal Activated As Boolean) As Boolean
        Dim SQLiteCommand As New SQLiteCommand

        SQLiteCommand.CommandText = "UPDATE version SET activated = @Activated"

        SQLiteCommand.Parameters.Clear()
        SQLiteCommand.Parameters.AddWithValue("Activated", Activated)

        Dim Result As Boolean = False
        Try
            Result = ExecuteStatement(SQLiteCommand)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)

        End Try

        Return Result
    End Function


#End Region

End Class
