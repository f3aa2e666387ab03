' Keeps a list of species names in the setup_weigh table, read and rewritten through SQLite, plus
' SQL Server Compact commands for the handheld copy. ManageSetupWeigh starts a transaction on the
' shared speciesCommand and speciesTran fields, clears the table with DeleteSpecies, inserts each
' name with InsertSpecies, then commits. Those two helpers therefore depend on that open
' transaction.
Imports System.Data.SQLite
Imports System.Data.SqlServerCe

Public Class SetupWeighBroker
    Inherits RelationalBroker

#Region " ReadOnly Properties "


#End Region

#Region " Private Members "

    Private speciesCommand As SQLiteCommand
    Private speciesTran As SQLiteTransaction

#End Region

#Region " Brokers "

    ''' <summary>
    ''' Only species_name is read, so each SetupWeigh in the list has just SpeciesName set.
    ''' </summary>
    Public Function GetRecords() As List(Of SetupWeigh)
        Dim AList As New List(Of SetupWeigh)
        Dim c As SQLiteConnection = GetConnection()
        Dim cm As New SQLiteCommand
        cm.Connection = c
        cm.CommandText = "SELECT * FROM setup_weigh ORDER BY species_name"
        Try
            c.Open()
            Dim dr As SQLiteDataReader
            dr = cm.ExecuteReader()
            While dr.Read()
                Dim s As New SetupWeigh
                s.SpeciesName = dr.Item("species_name").ToString
                AList.Add(s)
            End While
            dr.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            c.Close()
        End Try

        Return AList
    End Function

    Public Function GetExportRecordsForXML() As SQLiteCommand
        Dim c As New SQLiteCommand
        c.CommandText = _
          "SELECT * FROM setup_weigh ORDER BY species_name"

        Return c
    End Function

    ''' <summary>
    ''' Builds a SqlCeCommand rather than a SQLiteCommand for the same query, with no connection
    ''' attached.
    ''' </summary>
    Public Function GetImportRecordsForXML() As SqlCeCommand

        Dim c As New SqlCeCommand
        c.CommandText = _
           "SELECT * FROM setup_weigh ORDER BY species_name"

        Return c
    End Function

    ''' <summary>
    ''' Any exception is logged, rolled back when speciesTran is set, and turned into a False result
    ''' instead of being thrown. An empty list commits an empty table.
    ''' </summary>
    Public Function ManageSetupWeigh(ByVal SetupWeighList As List(Of SetupWeigh)) As Boolean
        Dim success As Boolean = False
        Dim c As SQLiteConnection = GetConnection()

        Try
            StartTransaction(c, speciesCommand, speciesTran)

            DeleteSpecies()
            Dim i As Integer
            Dim s As SetupWeigh
            For i = 0 To SetupWeighList.Count - 1
                s = SetupWeighList(i)
                InsertSpecies(s.SpeciesName)
            Next

            speciesTran.Commit()

            success = True
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            If speciesTran IsNot Nothing Then speciesTran.Rollback()
        Finally
            c.Close()
        End Try

        Return success
    End Function

    Public Sub DeleteSpecies()
        speciesCommand.CommandText = "DELETE FROM setup_weigh"

        speciesCommand.ExecuteNonQuery()
    End Sub

    Public Sub InsertSpecies(ByVal SpeciesName As String)
        speciesCommand.CommandText = _
                "INSERT INTO setup_weigh " & _
                "(species_name) Values(@SpeciesName)"
        speciesCommand.Parameters.Clear()
        speciesCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        speciesCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Empties setup_weigh through ExecuteHandheldStatement and returns its result; a
    ''' SqlCeException is rethrown unchanged.
    ''' </summary>
    Public Function DeleteHandheldRecord() As Boolean
        Dim cm As New SqlCeCommand
        cm.CommandText = "DELETE FROM setup_weigh"
        Dim success As Boolean = False
        Try
            success = ExecuteHandheldStatement(cm)
        Catch ex As SqlCeException
            Throw ex
        End Try

        Return success
    End Function

#End Region

End Class
