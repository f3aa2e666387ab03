' Maintains the setup_species_acronym lookup table, which pairs species names with acronyms.
' Single reads open their own connection and log and rethrow SQLite errors. ManageSpeciesAcronym
' replaces the whole table inside one transaction: it clears the table, then inserts each pair
' from the list through the shared speciesCommand, and commits only if every step succeeds. Bare
' select commands are built for XML export and import, and a separate SqlCe command empties the
' same table on the handheld.
Imports System.Data.SQLite
Imports System.Data.SqlServerCe

Public Class SpeciesAcronymBroker
    Inherits RelationalBroker
    ''' <summary>
    ''' Shared between ManageSpeciesAcronym and the Delete and Insert methods. Those two methods run
    ''' their SQL through it, so they depend on it being set up for the current transaction before
    ''' they are called.
    ''' </summary>
    Private speciesCommand As System.Data.SQLite.SQLiteCommand
    Private speciesTran As System.Data.SQLite.SQLiteTransaction

    Public Function GetRecords() As List(Of SpeciesAcronym)
        Dim SpeciesAcronyms As New List(Of SpeciesAcronym)
        Dim cn As SQLiteConnection = GetConnection()
        Dim cmd As SQLiteCommand = New SQLiteCommand
        cmd.Connection = cn
        cmd.CommandText = "SELECT * FROM setup_species_acronym ORDER BY species_name"
        Try
            cn.Open()
            Dim reader As SQLiteDataReader = cmd.ExecuteReader()
            While (reader.Read())
                Dim SpeciesAcronym = New SpeciesAcronym
                SpeciesAcronym.SpeciesName = reader("species_name").ToString()
                SpeciesAcronym.Acronym = reader("acronym").ToString()

                SpeciesAcronyms.Add(SpeciesAcronym)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            cn.Close()
        End Try
        Return SpeciesAcronyms
    End Function

    Public Function GetRecord(ByVal SpeciesName As String) As SpeciesAcronym
        Dim SpeciesAcronym As SpeciesAcronym = Nothing
        Dim cn As SQLiteConnection = GetConnection()
        Dim cmd As SQLiteCommand = New SQLiteCommand
        cmd.Connection = cn
        cmd.CommandText = "SELECT * FROM setup_species_acronym WHERE species_name = @SpeciesName"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("SpeciesName", SpeciesName)
        Try
            cn.Open()
            Dim reader As SQLiteDataReader = cmd.ExecuteReader()
            While (reader.Read())
                ' The result stays Nothing when no row matches; if several rows share the name,
                ' the last one read is returned.
                SpeciesAcronym = New SpeciesAcronym
                SpeciesAcronym.SpeciesName = reader("species_name").ToString()
                SpeciesAcronym.Acronym = reader("acronym").ToString()
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            cn.Close()
        End Try
        Return SpeciesAcronym
    End Function

    ''' <summary>
    ''' Same query as GetImportRecordsForXML. Both return a command without a connection for the
    ''' caller to attach and execute.
    ''' </summary>
    Public Function GetExportRecordsForXML() As SQLiteCommand
        Dim cmd As SQLiteCommand = New SQLiteCommand

        cmd.CommandText = "SELECT * FROM setup_species_acronym ORDER BY species_name"
        Return cmd
    End Function

    Public Function GetImportRecordsForXML() As SQLiteCommand
        Dim cmd As SQLiteCommand = New SQLiteCommand
        cmd.CommandText = "SELECT * FROM setup_species_acronym ORDER BY species_name"
        Return cmd
    End Function

    Public Function ManageSpeciesAcronym(ByVal SpeciesAcronymList As List(Of SpeciesAcronym)) As Boolean
        Dim sqlConnection As SQLiteConnection
        Dim success As Boolean = False
        sqlConnection = GetConnection()
        Try

            Dim SpeciesAcronym As SpeciesAcronym
            Dim i As Integer
            Try
                ' Reset before StartTransaction so that the Rollback check in the Catch block does
                ' not act on a transaction left over from an earlier call.
                speciesTran = Nothing
                StartTransaction(sqlConnection, speciesCommand, speciesTran)
                ' Clearing before inserting makes the list the complete new contents. An empty
                ' list leaves the table empty, still commits, and returns True.
                DeleteSpeciesAcronyms()

                For i = 0 To SpeciesAcronymList.Count - 1
                    SpeciesAcronym = SpeciesAcronymList.Item(i)
                    InsertSpeciesAcronyms(SpeciesAcronym.SpeciesName, SpeciesAcronym.Acronym)
                Next
                speciesTran.Commit()
                success = True
            Catch ex As Exception
                LogManager.LogException(ex.Message)
                If speciesTran IsNot Nothing Then speciesTran.Rollback()
            End Try
        Finally
            sqlConnection.Close()
        End Try

        Return success
    End Function


    Public Sub DeleteSpeciesAcronyms()
        speciesCommand.CommandText = "DELETE FROM setup_species_acronym"
        speciesCommand.ExecuteNonQuery()
    End Sub

    Public Sub InsertSpeciesAcronyms(ByVal SpeciesName As String, ByVal Acronym As String)
        speciesCommand.CommandText = "INSERT INTO setup_species_acronym (species_name, acronym) Values(@SpeciesName, @Acronym)"
        ' The same command object is reused for every pair, so the previous pair's parameters must
        ' be removed before this pair's values are added.
        speciesCommand.Parameters.Clear()
        speciesCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        speciesCommand.Parameters.AddWithValue("Acronym", Acronym)

        speciesCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Empties the table on the handheld's SQL Server Compact database. Errors are rethrown without
    ''' the logging that the SQLite methods do.
    ''' </summary>
    Public Function DeleteHandheldRecord() As Boolean
        Dim cmd As SqlCeCommand = New SqlCeCommand

        cmd.CommandText = "DELETE FROM setup_species_acronym"
        Dim success As Boolean = False
        Try
            success = ExecuteHandheldStatement(cmd)
        Catch ex As SqlCeException
            Throw ex
        End Try
        Return success
    End Function

End Class
