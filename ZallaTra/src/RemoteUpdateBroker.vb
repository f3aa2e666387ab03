' Applies an upgrade script to the SQLite database as one transaction with foreign keys enforced.
' It commits on success, and on any failure it rolls back and rethrows; the connection is closed
' in both cases.
Imports System.Data.SQLite
Public Class RemoteUpdateBroker
    Inherits RelationalBroker
    Private UpgradeCommand As SQLiteCommand
    Private UpgradeTran As SQLiteTransaction
    Public Function ManageUpgrade(Script As String) As Boolean
        Dim WasSuccessful As Boolean = False
        Dim connection As SQLiteConnection = GetConnection()

        Try
            StartTransaction(connection, UpgradeCommand, UpgradeTran)
            RunScript(Script)
            UpgradeTran.Commit()
            WasSuccessful = True
        Catch ex As Exception
            If UpgradeTran IsNot Nothing Then
                UpgradeTran.Rollback()
            End If
            Throw ex

        Finally
            connection.Close()
        End Try
        Return WasSuccessful
    End Function
    ''' <summary>
    ''' Needs the command that ManageUpgrade's StartTransaction call sets up.
    ''' </summary>
    Public Sub RunScript(Script As String)
        UpgradeCommand.CommandText = Script
        UpgradeCommand.ExecuteNonQuery()

    End Sub


End Class
