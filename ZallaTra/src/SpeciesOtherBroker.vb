' Reads, replaces and clears the rows of the setup_species_other table. Reads open and close their
' own SQLite connection. The two XML helpers return commands with no connection for a caller to
' run, one for SQLite and one for SQL Server Compact. ManageSpeciesOther rewrites the whole table
' inside one transaction. It calls StartTransaction with the speciesCommand and speciesTran
' fields, then DeleteOtherSpecies and InsertOtherSpecies, which both execute through
' speciesCommand.
Imports System.Data.SQLite
Imports System.Data.SqlServerCe
Imports System.Collections.Generic

Public Class SpeciesOtherBroker
    Inherits RelationalBroker

    ''' <summary>
    ''' Shared by DeleteOtherSpecies and InsertOtherSpecies, so those two only work after
    ''' ManageSpeciesOther's StartTransaction call has prepared it; called on their own, they use
    ''' whatever the field last held.
    ''' </summary>
    Private speciesCommand As SQLiteCommand
    Private speciesTran As SQLiteTransaction

#Region "Getters"

    ''' <summary>
    ''' Return all of the species other records
    ''' </summary>
    ''' <returns>All the records</returns>
    Public Function GetRecords() As List(Of SpeciesOther)

        Dim SpeciesOtherList As New List(Of SpeciesOther)

        Dim connection As SQLiteConnection = GetConnection()
        Dim command As New SQLiteCommand
        command.Connection = connection

        command.CommandText = "SELECT * FROM setup_species_other ORDER BY species_name"

        Try
            connection.Open()

            Dim reader As SQLiteDataReader = command.ExecuteReader()

            Dim SpeciesOther As SpeciesOther

            ' Each row becomes one SpeciesOther, and the list stays sorted by species name;
            ' ToString turns a null column into an empty string rather than failing.
            While reader.Read()
                SpeciesOther = New SpeciesOther
                SpeciesOther.SpeciesName = reader("species_name").ToString
                SpeciesOther.SpeciesCode = reader("species_code").ToString
                SpeciesOther.SpeciesType = reader("species_type").ToString

                SpeciesOtherList.Add(SpeciesOther)

            End While
            reader.Close()
        Catch ex As SQLiteException
            Throw ex
        Finally
            ' Runs whether reading succeeded or the exception was rethrown, so this method does
            ' not leave the connection open.
            connection.Close()
        End Try

        Return SpeciesOtherList

    End Function

    ''' <summary>
    ''' No connection is set, so the caller must attach one before executing; the query is the same
    ''' as in GetRecords.
    ''' </summary>
    Public Function GetExportRecordsForXML() As SQLiteCommand

        Dim command As New SQLiteCommand
        command.CommandText = "SELECT * FROM setup_species_other ORDER BY species_name"

        Return command

    End Function

    ''' <summary>
    ''' Builds the same query as a SQL Server Compact command; it also has no connection attached.
    ''' </summary>
    Public Function GetImportRecordsForXML() As SqlCeCommand

        Dim command As New SqlCeCommand
        command.CommandText = "SELECT * FROM setup_species_other ORDER BY species_name"

        Return command

    End Function

#End Region

#Region "Manage Others"

    Public Function ManageSpeciesOther(ByVal SpeciesOtherList As List(Of SpeciesOther)) As Boolean
        Dim RetVal As Boolean
        RetVal = False

        Dim connection As SQLiteConnection = GetConnection()
        Try
            'wrap everything in a transaction
            StartTransaction(connection, speciesCommand, speciesTran)

            ' Clearing first makes the list the complete new contents, so an empty list commits an
            ' empty table.
            DeleteOtherSpecies()

            Dim SpeciesOther As SpeciesOther
            For intSpeciesCount As Integer = 0 To SpeciesOtherList.Count - 1
                SpeciesOther = SpeciesOtherList(intSpeciesCount)

                InsertOtherSpecies(SpeciesOther.SpeciesName, SpeciesOther.SpeciesCode, SpeciesOther.SpeciesType)
            Next

            ' Reached only if every insert succeeded; any failure skips the commit, logs the
            ' message, rolls back and returns False instead of throwing.
            speciesTran.Commit()
            RetVal = True

        Catch ex As Exception
            LogManager.LogException(ex.Message)
            If speciesTran IsNot Nothing Then speciesTran.Rollback()
        Finally
            connection.Close()
        End Try

        Return RetVal
    End Function

    Public Sub DeleteOtherSpecies()
        speciesCommand.CommandText = "DELETE FROM setup_species_other"
        speciesCommand.ExecuteNonQuery()

    End Sub

    Public Sub InsertOtherSpecies(ByVal SpeciesName As String, ByVal SpeciesCode As String, ByVal SpeciesType As String)
        speciesCommand.CommandText = "INSERT INTO setup_species_other (species_name, species_code, species_type) " & _
                                 "Values(@SpeciesName, @SpeciesCode, @SpeciesType)"
        ' The same command is reused for each row, so the previous row's parameters must be
        ' dropped before these are added.
        speciesCommand.Parameters.Clear()
        speciesCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        speciesCommand.Parameters.AddWithValue("SpeciesCode", SpeciesCode)
        speciesCommand.Parameters.AddWithValue("SpeciesType", SpeciesType)
        speciesCommand.ExecuteNonQuery()

    End Sub

#End Region

#Region "Handheld Update"
    ''' <summary>
    ''' Empties the handheld's table through ExecuteHandheldStatement and returns its result; a
    ''' SqlCeException is rethrown to the caller.
    ''' </summary>
    Public Function DeleteHandheldRecord() As Boolean
        Dim handheldcommand As SqlCeCommand = New SqlCeCommand

        handheldcommand.CommandText = "DELETE FROM setup_species_other"

        Dim bSuccess As Boolean = False

        Try
            bSuccess = ExecuteHandheldStatement(handheldcommand)
        Catch ex As SqlCeException
            Throw ex
        End Try

        Return bSuccess

    End Function
#End Region


End Class
