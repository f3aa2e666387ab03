' Reads and rewrites the tablet species weighing setup kept in the SQLite table
' tablet_setup_species_weight. The list queries join each row to species and keep only rows whose
' species passes InProgramList and is synced with CREST. They then split the rows by the used flag
' or by whether the name is one of six salmon species, and every row goes through the one
' hydrator. Writes run on the shared speciesCommand and speciesTran fields after StartTransaction,
' so DeleteSpecies and InsertSpecies only work while ManageSetupTabletWeigh has that transaction
' open. Read failures are logged and rethrown, while the write methods log the errors they catch
' and return False instead.
Imports System.Data.SQLite
Imports System.Data.SqlServerCe

Public Class SetupTabletWeighBroker
    Inherits RelationalBroker

#Region " ReadOnly Properties "


#End Region

#Region " Private Members "

    ''' <summary>
    ''' Shared by DeleteSpecies, InsertSpecies, AssignRecords and UnassignRecords during a
    ''' transaction from StartTransaction, so each use replaces its CommandText and parameters.
    ''' </summary>
    Private speciesCommand As SQLiteCommand
    ''' <summary>
    ''' Set to Nothing before each transaction so the Catch only rolls back when StartTransaction
    ''' produced a transaction for the current call.
    ''' </summary>
    Private speciesTran As SQLiteTransaction

#End Region

#Region " Hydrators "

    'Hydrates a Other setup object.  This must mirror the field list in
    'the getSpecies strings used to extract data.
    Private Function GetSetupTabletWeigh(ByVal reader As SQLiteDataReader) As SetupTabletWeigh
        Dim r As New SetupTabletWeigh
        r.SpeciesName = reader.Item("species_name").ToString
        r.WeighType = reader.Item("weigh_type").ToString
        ' A NULL is_default is read as False rather than cast, since CType cannot turn DBNull into
        ' a Boolean.
        If reader.Item("is_default") Is DBNull.Value Then
            r.IsDefault = False
        Else
            r.IsDefault = CType(reader.Item("is_default"), Boolean)
        End If
        ' marks, releases and used are cast directly, so these columns must hold a value or CType
        ' throws on DBNull.
        r.Marks = CType(reader.Item("marks"), Boolean)
        r.Releases = CType(reader.Item("releases"), Boolean)
        r.Used = CType(reader.Item("used"), Boolean)

        Return r
    End Function

#End Region

#Region " Brokers "

    Public Function GetDisplayRecords() As List(Of SetupTabletWeigh)
        Dim AList As New List(Of SetupTabletWeigh)
        Dim c As SQLiteConnection = GetConnection()
        Dim cm As New SQLiteCommand
        cm.Connection = c
        ' Despite the LEFT JOIN, a weigh row with no matching species is dropped, because
        ' species.synced_with_CREST is then NULL and NULL = @True is not true.
        cm.CommandText = _
            "SELECT DISTINCT tssw.* FROM tablet_setup_species_weight tssw " & _
            "LEFT JOIN species ON species.species_name = tssw.species_name " & _
            "WHERE tssw.used = @True AND InProgramList(species.programs) = @True AND species.synced_with_CREST = @True " & _
            "ORDER BY tssw.is_default <> @True, tssw.species_name"
        cm.Parameters.Clear()
        ' One named parameter serves every @True in the text.
        cm.Parameters.AddWithValue("True", True)

        Try
            c.Open()
            Dim dr As SQLiteDataReader
            dr = cm.ExecuteReader()
            Dim s As SetupTabletWeigh = Nothing
            While dr.Read()
                s = GetSetupTabletWeigh(dr)
                AList.Add(s)
            End While
            dr.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ' The connection is closed here whether the read completes or the exception is
            ' rethrown.
            c.Close()
        End Try

        Return AList
    End Function

    ''' <summary>
    ''' Same filter and ordering as GetDisplayRecords, but for rows whose used flag is false, which
    ''' are the species AssignRecords can move back into use.
    ''' </summary>
    Public Function GetUnassignedRecords() As List(Of SetupTabletWeigh)
        Dim AList As New List(Of SetupTabletWeigh)
        Dim c As SQLiteConnection = GetConnection()
        Dim cm As New SQLiteCommand
        cm.Connection = c
        cm.CommandText = _
            "SELECT DISTINCT tablet_setup_species_weight.* FROM tablet_setup_species_weight " & _
            "LEFT JOIN species ON tablet_setup_species_weight.species_name = species.species_name " & _
            " WHERE tablet_setup_species_weight.used = @False AND InProgramList(species.programs) = @True AND species.synced_with_CREST = @True " & _
            "ORDER BY tablet_setup_species_weight.is_default <> @True, tablet_setup_species_weight.species_name"
        cm.Parameters.Clear()
        cm.Parameters.AddWithValue("False", False)
        cm.Parameters.AddWithValue("True", True)

        Try
            c.Open()
            Dim dr As SQLiteDataReader
            dr = cm.ExecuteReader()
            Dim s As SetupTabletWeigh = Nothing
            While dr.Read()
                s = GetSetupTabletWeigh(dr)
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

    ''' <summary>
    ''' Returns the used rows for the six hard-coded salmon species that also pass the program and
    ''' CREST checks. No ORDER BY is given, so the rows come in whatever order SQLite returns.
    ''' </summary>
    Public Function GetSalmonSpecies() As List(Of SetupTabletWeigh)
        Dim AList As New List(Of SetupTabletWeigh)
        Dim c As SQLiteConnection = GetConnection()
        Dim cm As New SQLiteCommand
        Dim salmonList() As String = {"Chinook", "Coho", "Chum", "Pink", "Sockeye", "Steelhead"}

        Dim i As Integer
        Dim salmonString = ""
        ' Builds an OR chain from the array, and only the last name gets no trailing OR. With
        ' these six names the result is (tssw.species_name = 'Chinook' OR ... OR tssw.species_name
        ' = 'Steelhead').
        For i = 0 To salmonList.Count - 1
            If i < salmonList.Count - 1 Then
                salmonString += "tssw.species_name = '" & salmonList(i) & "' OR "
            Else
                salmonString += "tssw.species_name = '" & salmonList(i) & "'"
            End If
        Next
        If salmonString <> "" Then
            ' The parentheses keep the OR chain from mixing with the ANDs that follow it in the
            ' WHERE clause.
            salmonString = "(" & salmonString & ")"
        End If
        cm.Connection = c
        cm.CommandText = _
            "SELECT DISTINCT tssw.* FROM tablet_setup_species_weight tssw " & _
            "LEFT JOIN species ON species.species_name = tssw.species_name " & _
            "WHERE " & salmonString & " AND used = @True AND InProgramList(species.programs) = @True AND species.synced_with_CREST = @True "
        cm.Parameters.AddWithValue("True", True)

        Try
            c.Open()
            Dim dr As SQLiteDataReader
            dr = cm.ExecuteReader()
            Dim s As SetupTabletWeigh = Nothing
            While dr.Read()
                s = GetSetupTabletWeigh(dr)
                AList.Add(s)
            End While
            dr.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            c.Close()
        End Try

        Return AList
    End Function

    ''' <summary>
    ''' Complement of GetSalmonSpecies: used rows whose species is none of the six salmon names,
    ''' still limited by the program and CREST checks, and sorted by name.
    ''' </summary>
    Public Function GetOtherSpecies() As List(Of SetupTabletWeigh)
        Dim AList As New List(Of SetupTabletWeigh)
        Dim c As SQLiteConnection = GetConnection()
        Dim cm As New SQLiteCommand

        Dim salmonList() As String = {"Chinook", "Coho", "Chum", "Pink", "Sockeye", "Steelhead"}
        Dim i As Integer
        Dim salmonString = ""
        For i = 0 To salmonList.Count - 1
            If i < salmonList.Count - 1 Then
                ' Joins the names with <> and AND, giving (tssw.species_name <> 'Chinook' AND ...
                ' AND tssw.species_name <> 'Steelhead'), which excludes all six.
                salmonString += "tssw.species_name <> '" & salmonList(i) & "' AND "
            Else
                salmonString += "tssw.species_name <> '" & salmonList(i) & "'"
            End If
        Next
        If salmonString <> "" Then
            salmonString = "(" & salmonString & ")"
        End If
        cm.Connection = c
        ' The used test is the literal 1, not a parameter. IIf adds the joining AND only when the
        ' salmon clause is non-empty, so an empty clause still leaves a valid WHERE.
        cm.CommandText = _
            "SELECT DISTINCT tssw.* FROM tablet_setup_species_weight tssw " & _
            "LEFT JOIN species ON species.species_name = tssw.species_name " & _
            "WHERE tssw.used = 1 " & _
            IIf(salmonString <> "", " AND ", "") & _
            salmonString & _
            " AND InProgramList(species.programs) = @True AND species.synced_with_CREST = @True " & _
            " ORDER BY tssw.species_name"
        cm.Parameters.Clear()
        cm.Parameters.AddWithValue("True", True)

        Try
            c.Open()
            Dim dr As SQLiteDataReader
            dr = cm.ExecuteReader()
            Dim s As SetupTabletWeigh = Nothing
            While dr.Read()
                s = GetSetupTabletWeigh(dr)
                AList.Add(s)
            End While
            dr.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            c.Close()
        End Try

        Return AList
    End Function

    ''' <summary>
    ''' Looks up one row by species name and returns Nothing when no row matches. If several match,
    ''' the loop keeps the last one read.
    ''' </summary>
    Public Function GetRecord(ByVal SpeciesName As String) As SetupTabletWeigh
        Dim x As SetupTabletWeigh = Nothing
        Dim c As SQLiteConnection = GetConnection()
        Dim cm As New SQLiteCommand
        cm.Connection = c
        cm.CommandText = "SELECT * FROM tablet_setup_species_weight WHERE species_name = @SpeciesName"
        cm.Parameters.Clear()
        cm.Parameters.AddWithValue("SpeciesName", SpeciesName)
        Try
            c.Open()
            Dim dr As SQLiteDataReader
            dr = cm.ExecuteReader()
            While dr.Read()
                x = GetSetupTabletWeigh(dr)
            End While
            dr.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            c.Close()
        End Try
        Return x
    End Function

    ''' <summary>
    ''' Returns a command that has not run and has no connection, so the caller must attach one;
    ''' GetImportRecordsForXML below builds the same query.
    ''' </summary>
    Public Function GetExportRecordsForXML() As SQLiteCommand
        Dim c As New SQLiteCommand
        c.CommandText = _
          "SELECT * FROM tablet_setup_species_weight ORDER BY species_name"

        Return c
    End Function

    Public Function GetImportRecordsForXML() As SQLiteCommand

        Dim c As New SQLiteCommand
        c.CommandText = _
           "SELECT * FROM tablet_setup_species_weight ORDER BY species_name"

        Return c
    End Function

    ''' <summary>
    ''' Replaces the whole table with the given list in one transaction: every existing row is
    ''' deleted, each item is inserted, then the transaction commits. Any exception rolls back, so
    ''' the old rows stay, and it is logged and gives False instead of being thrown. An empty list
    ''' commits an empty table.
    ''' </summary>
    Public Function ManageSetupTabletWeigh(ByVal SetupTabletWeighList As List(Of SetupTabletWeigh)) As Boolean
        Dim success As Boolean = False
        Dim c As SQLiteConnection = GetConnection()

        ' Cleared first so that, if StartTransaction itself fails, a transaction left in the field
        ' by an earlier call is not rolled back.
        speciesTran = Nothing
        Try
            StartTransaction(c, speciesCommand, speciesTran)

            DeleteSpecies()
            Dim i As Integer
            Dim s As SetupTabletWeigh
            For i = 0 To SetupTabletWeighList.Count - 1
                s = SetupTabletWeighList(i)
                InsertSpecies(s.SpeciesName, _
                              s.WeighType, _
                              s.IsDefault, _
                              s.Marks, _
                              s.Releases, _
                              s.Used)
            Next

            speciesTran.Commit()

            success = True
        Catch ex As Exception
            If speciesTran IsNot Nothing Then speciesTran.Rollback()
            LogManager.LogException(ex.Message)
        Finally
            c.Close()
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Runs on speciesCommand as StartTransaction left it and does not commit, so it belongs inside
    ''' ManageSetupTabletWeigh's transaction.
    ''' </summary>
    Public Sub DeleteSpecies()
        speciesCommand.CommandText = "DELETE FROM tablet_setup_species_weight"

        speciesCommand.ExecuteNonQuery()
    End Sub

    Public Sub InsertSpecies(ByVal SpeciesName As String, ByVal WeighType As String, ByVal IsDefault As Boolean, ByVal Marks As Boolean, ByVal Releases As Boolean, ByVal Used As Boolean)
        speciesCommand.CommandText = _
                "INSERT INTO tablet_setup_species_weight " & _
                "(species_name, weigh_type, is_default, marks, releases, used) Values(@SpeciesName, @WeighType, @IsDefault, @Marks, @Releases, @Used)"
        ' Cleared on each call because the same command is reused for every row, and AddWithValue
        ' would otherwise add duplicate parameters.
        speciesCommand.Parameters.Clear()
        speciesCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        speciesCommand.Parameters.AddWithValue("WeighType", WeighType)
        speciesCommand.Parameters.AddWithValue("IsDefault", IsDefault)
        speciesCommand.Parameters.AddWithValue("Marks", Marks)
        speciesCommand.Parameters.AddWithValue("Releases", Releases)
        speciesCommand.Parameters.AddWithValue("Used", Used)
        speciesCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Sets used to false for each listed species in one transaction, and a name with no row
    ''' updates nothing without error. Only SQLiteException is caught, rolled back and logged, with
    ''' False returned. Other exceptions leave the method after Finally closes the connection.
    ''' </summary>
    Public Function UnassignRecords(ByVal SetupTabletWeighList As List(Of SetupTabletWeigh)) As Boolean
        Dim success As Boolean = False
        Dim c As SQLiteConnection = GetConnection()

        speciesTran = Nothing
        Try
            StartTransaction(c, speciesCommand, speciesTran)

            speciesCommand.CommandText = "UPDATE tablet_setup_species_weight SET used = @False WHERE species_name = @SpeciesName"

            Dim i As Integer
            For i = 0 To SetupTabletWeighList.Count - 1
                ' Cleared on each pass because the same command runs once per species with a new
                ' SpeciesName.
                speciesCommand.Parameters.Clear()
                speciesCommand.Parameters.AddWithValue("SpeciesName", SetupTabletWeighList(i).SpeciesName)
                speciesCommand.Parameters.AddWithValue("False", False)
                speciesCommand.ExecuteNonQuery()
            Next
            speciesTran.Commit()
            success = True
        Catch ex As SQLiteException
            If Not speciesTran Is Nothing Then
                speciesTran.Rollback()
            End If
            LogManager.LogException(ex.ToString)
        Finally
            c.Close()
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Mirror of UnassignRecords that sets used to true, moving species from GetUnassignedRecords
    ''' into GetDisplayRecords.
    ''' </summary>
    Public Function AssignRecords(ByVal SetupTabletWeighList As List(Of SetupTabletWeigh)) As Boolean
        Dim success As Boolean = False
        Dim c As SQLiteConnection = GetConnection()

        speciesTran = Nothing
        Try
            StartTransaction(c, speciesCommand, speciesTran)

            speciesCommand.CommandText = "UPDATE tablet_setup_species_weight SET used = @True WHERE species_name = @SpeciesName"

            Dim i As Integer
            For i = 0 To SetupTabletWeighList.Count - 1
                speciesCommand.Parameters.Clear()
                speciesCommand.Parameters.AddWithValue("SpeciesName", SetupTabletWeighList(i).SpeciesName)
                speciesCommand.Parameters.AddWithValue("True", True)
                speciesCommand.ExecuteNonQuery()
            Next
            speciesTran.Commit()
            success = True
        Catch ex As SQLiteException
            If Not speciesTran Is Nothing Then
                speciesTran.Rollback()
            End If
            LogManager.LogException(ex.ToString)
        Finally
            c.Close()
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Changes one species' weigh type through ExecuteStatement and returns its result, with no
    ''' transaction. A SQLiteException is logged and gives False.
    ''' </summary>
    Public Function UpdateWeighType(ByVal SpeciesName As String, ByVal WeighType As String) As Boolean
        Dim c As New SQLiteCommand
        c.CommandText = "UPDATE tablet_setup_species_weight SET weigh_type = @WeighType WHERE species_name = @SpeciesName"
        c.Parameters.Clear()
        c.Parameters.AddWithValue("WeighType", WeighType)
        c.Parameters.AddWithValue("SpeciesName", SpeciesName)
        Dim success As Boolean = False
        Try
            success = ExecuteStatement(c)
        Catch ex As SQLiteException
            LogManager.LogException(ex.ToString)
        End Try

        Return success
    End Function

#End Region


End Class
