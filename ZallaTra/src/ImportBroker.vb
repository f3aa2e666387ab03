' Runs a list of SQL statements as one SQLite transaction, so either every statement is committed
' or the rollback discards them all. RunScript relies on the ImportCommand field that
' ManageUpgrade sets through StartTransaction. It must only run inside that method's transaction.
Imports System.Data.SQLite
Public Class ImportBroker
    Inherits RelationalBroker

#Region "Import"
    Private ImportCommand As SQLiteCommand
    Private ImportTran As SQLiteTransaction

    Public Function ManageUpgrade(ByVal InsertList As List(Of String)) As Boolean
        Dim success As Boolean = False

        Dim SQLiteConn As SQLiteConnection = GetConnection()

        Try

            ' Resetting the field first stops the Catch from rolling back a transaction left over
            ' from an earlier call if StartTransaction fails.
            ImportTran = Nothing
            StartTransaction(SQLiteConn, ImportCommand, ImportTran)

            For index As Integer = 0 To InsertList.Count - 1
                RunScript(InsertList(index))
            Next

            ImportTran.Commit()
            success = True
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            ' After the rollback the exception is rethrown, so on failure the caller gets the
            ' exception and never a False return.
            If ImportTran IsNot Nothing Then ImportTran.Rollback()
            Throw ex
        Finally
            SQLiteConn.Close()
        End Try

        Return success

    End Function
    Public Sub RunScript(ByVal Script As String)
        ImportCommand.CommandText = Script
        ImportCommand.ExecuteNonQuery()
    End Sub


#End Region
End Class
