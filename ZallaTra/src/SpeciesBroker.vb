' Reads species rows from a local SQLite database into Species objects and keeps that table in
' step with the CREST species lookup list. Every read method follows the same path: build the SQL
' text, bind named parameters, open a connection from GetConnection, map each row through
' GetSpecies, then close the connection in a Finally block, logging and rethrowing SQLite errors.
' Several readers splice caller-supplied WHERE and ORDER BY fragments straight into the SQL. Some
' readers merge Halibut, Chinook, Coho or Lingcod variants into one entry per name. The sync
' members expect GetLookupCodes to fill m_Species before GetCodeString or UpdateLookupCodes read
' it, and the write steps run on a command the caller supplies rather than opening a connection
' themselves.
Imports System.Data.SQLite
Imports CREST.API
Imports CREST.API.Code
Imports CREST.API.CrestRemoteService

''' <summary>
''' Besides the read queries, this class implements the SyncableObject members, so a sync run can
''' ask it for its lookup code, table names, last update time and error text, and can fetch, apply
''' and prune CREST species codes through it.
''' </summary>
Public Class SpeciesBroker
    Inherits RelationalBroker
    Implements CRESTManager.SyncableObject 'used for crest syncing

#Region "Class Variables"

    ''' <summary>
    ''' Holds the species DTO array from the last successful GetLookupCodes call and stays Nothing
    ''' until then. GetCodeString and UpdateLookupCodes both iterate it, so a failed fetch leaves
    ''' whatever array an earlier call stored.
    ''' </summary>
    Private m_Species() As SpeciesCodeDTO = Nothing

    'Error message specifically for the syncing
    Private m_ErrorMessage As String = ""

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Maps the current reader row to a new Species without advancing the reader, so callers must
    ''' have called Read first. Nullable columns get explicit DBNull checks: last_updated maps to
    ''' Nothing and mobile_order_by maps to NullInt. Other text columns use ToString, so a NULL
    ''' there becomes an empty string. original_species is converted from its string form with
    ''' CBool.
    ''' </summary>
    Private Function GetSpecies(ByVal reader As SQLiteDataReader) As Species
        Dim objSpecies As New Species
        With objSpecies
            .SpeciesName = reader("species_name").ToString
            .SpeciesCode = reader("species_code").ToString
            .SpeciesType = reader("species_type").ToString
            .SyncedWithCREST = CType(reader("synced_with_CREST"), Boolean)
            If reader("last_updated") Is DBNull.Value Then
                .LastUpdated = Nothing
            Else
                .LastUpdated = CType(reader("last_updated"), Date)
            End If
            .Programs = reader("programs").ToString
            .OriginalSpecies = CBool(reader("original_species").ToString)
            .SpeciesGroup = reader("species_group").ToString
            ' alternative_display_name comes from module_species in the module queries, is
            ' supplied as an empty literal in the default-list query, and is absent from the plain
            ' species.* queries. When the column is not there, an empty name is stored.
            If reader.GetOrdinal("alternative_display_name") <> -1 Then
                .AlternativeDisplayName = reader("alternative_display_name").ToString
            Else
                .AlternativeDisplayName = ""
            End If
            If reader("mobile_order_by") Is DBNull.Value Then
                .MobileOrderBy = NullInt
            Else
                .MobileOrderBy = CInt(reader("mobile_order_by"))
            End If
        End With
        Return objSpecies
    End Function

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Returns all species ordered by name, optionally limited to CREST-synced rows in the current
    ''' program list. ExcludeList is placed verbatim inside NOT IN (...), so it must already be a
    ''' comma-separated list of quoted SQL literals, for example 'Coho','Pink'. An empty ExcludeList
    ''' adds no clause.
    ''' </summary>
    Public Function GetRecords(ByVal Filter As Boolean, ByVal ExcludeList As String) As List(Of Species)
        Dim SpeciesList As New List(Of Species)
        Dim objCommand As New SQLiteCommand
        Dim objConnection As SQLiteConnection = GetConnection()

        Dim SQLWhere As String = ""
        If Filter Then SQLWhere = "WHERE InProgramList(programs) = @True AND synced_with_CREST = @True "

        If ExcludeList <> "" Then
            ' Picks the joiner for the exclusion clause: WHERE when Filter left the clause empty,
            ' AND when the filter condition is already present. This keeps the clause valid for
            ' all four combinations of Filter and ExcludeList.
            If SQLWhere = "" Then
                SQLWhere = "WHERE "
            Else
                SQLWhere &= " AND "
            End If
            SQLWhere &= " species_name NOT IN (" & ExcludeList & ")"
        End If

        objCommand.Connection = objConnection
        objCommand.CommandText = "SELECT species.* FROM species " & SQLWhere & "ORDER BY species_name"
        objCommand.Parameters.Clear()
        ' Bound even when Filter is False and @True does not occur in the SQL. An unused parameter
        ' does no harm here.
        objCommand.Parameters.AddWithValue("True", True)
        Try
            objConnection.Open()
            Dim reader As SQLiteDataReader = objCommand.ExecuteReader()
            Dim objSpecies As Species = Nothing
            While reader.Read
                objSpecies = GetSpecies(reader)
                SpeciesList.Add(objSpecies)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            objConnection.Close()
        End Try
        Return SpeciesList
    End Function

    'Read all Species for a specific module
    Public Function GetRecordsByModule(ByVal ModuleName As String, ByVal Filter As String, ByVal OrderBy As String) As List(Of Species)
        Dim SpeciesList As New List(Of Species)
        Dim objConnection As SQLiteConnection = GetConnection()
        Dim objCommand As New SQLiteCommand

        Dim strWhere As String = ""
        If Filter <> "" Then
            strWhere = "WHERE module_species.module_name = @ModuleName AND (" & Filter & ") "
        Else
            strWhere = "WHERE module_species.module_name = @ModuleName "
        End If

        Dim strOrder As String = ""
        If OrderBy <> "" Then
            strOrder = "ORDER BY " & OrderBy
        Else
            strOrder = "ORDER BY module_species.display_order, species.species_name"
        End If

        objCommand.Connection = objConnection
        ' The synced and program conditions are always appended after strWhere with a leading AND,
        ' which is why both strWhere variants begin with WHERE and end with a space. DISTINCT
        ' collapses rows that the module_species join repeats.
        objCommand.CommandText = "SELECT DISTINCT species.*, alternative_display_name FROM module_species LEFT JOIN species " & _
                                 "ON module_species.species_name = species.species_name " & strWhere & _
                                 " AND InProgramList(species.programs) = @True AND species.synced_with_CREST = @True " & strOrder
        objCommand.Parameters.Clear()
        objCommand.Parameters.AddWithValue("True", True)
        objCommand.Parameters.AddWithValue("ModuleName", ModuleName)

        Try
            objConnection.Open()
            Dim reader As SQLiteDataReader = objCommand.ExecuteReader()
            Dim objSpecies As Species = Nothing
            While reader.Read
                objSpecies = GetSpecies(reader)
                SpeciesList.Add(objSpecies)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            objConnection.Close()
        End Try
        Return SpeciesList
    End Function

    Public Function GetRecordsByModuleAndCode(ByVal ModuleName As String, ByVal SpeciesCode As String, ByVal Filter As String, ByVal OrderBy As String) As List(Of Species)
        Dim SpeciesList As New List(Of Species)
        Dim objConnection As SQLiteConnection = GetConnection()
        Dim objCommand As New SQLiteCommand

        Dim strWhere As String = ""
        If Filter <> "" Then
            strWhere = "WHERE species.species_code = @SpeciesCode AND module_species.module_name = @ModuleName AND (" & Filter & ") "
        Else
            strWhere = "WHERE species.species_code = @SpeciesCode AND module_species.module_name = @ModuleName "
        End If

        Dim strOrder As String = ""
        If OrderBy <> "" Then
            strOrder = "ORDER BY " & OrderBy
        Else
            strOrder = "ORDER BY module_species.display_order, species.species_name"
        End If

        objCommand.Connection = objConnection
        objCommand.CommandText = "SELECT DISTINCT species.*, alternative_display_name FROM module_species LEFT JOIN species " & _
                                 "ON module_species.species_name = species.species_name " & strWhere & _
                                 " AND InProgramList(species.programs) = @True AND species.synced_with_CREST = @True " & strOrder
        objCommand.Parameters.Clear()
        objCommand.Parameters.AddWithValue("True", True)
        objCommand.Parameters.AddWithValue("ModuleName", ModuleName)
        objCommand.Parameters.AddWithValue("SpeciesCode", SpeciesCode)

        Try
            objConnection.Open()
            Dim reader As SQLiteDataReader = objCommand.ExecuteReader()
            Dim objSpecies As Species = Nothing
            While reader.Read
                objSpecies = GetSpecies(reader)
                SpeciesList.Add(objSpecies)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            objConnection.Close()
        End Try
        Return SpeciesList
    End Function

    ''' <summary>
    ''' Runs three queries in a fixed order on one open connection and concatenates their rows into
    ''' one list: the module's salmon catch list, an all-species default list, and the module's
    ''' dropdown list. Each dictionary is keyed by list name. A missing key, an empty value or a
    ''' Nothing dictionary falls back to the built-in condition or order for that list.
    ''' </summary>
    Public Function GetTargetSpeciesByModule(ByVal ModuleName As String, ByVal FilterByDict As Dictionary(Of String, String), ByVal OrderByDict As Dictionary(Of String, String)) As List(Of Species)
        Dim SpeciesList As New List(Of Species)
        Dim objConnection As SQLiteConnection = GetConnection()
        Dim objCommand As New SQLiteCommand


        Dim collSQL As New List(Of String)

        Dim strSQLSalmonCatchList As String = ""
        Dim strOtherCatchDefaultListWhere As String = ""
        Dim strOrderByOtherCatchDefaultList As String = ""
        Dim strSQLOtherCatchDropDownList As String = ""

        'strSQLSalmonCatchList
        Dim strSalmonCatchListWhere As String = ""
        If Not FilterByDict Is Nothing AndAlso FilterByDict.ContainsKey("SalmonCatchList") AndAlso FilterByDict("SalmonCatchList").ToString <> "" Then
            strSalmonCatchListWhere = "WHERE module_species.module_name = @ModuleName AND (" & FilterByDict("SalmonCatchList").ToString & ") "
        Else
            strSalmonCatchListWhere = "WHERE module_species.module_name = @ModuleName "
        End If

        Dim strSalmonCatchListOrder As String = ""
        If Not OrderByDict Is Nothing AndAlso OrderByDict.ContainsKey("SalmonCatchList") AndAlso OrderByDict("SalmonCatchList").ToString <> "" Then
            strSalmonCatchListOrder = "ORDER BY " & OrderByDict("SalmonCatchList").ToString
        Else
            strSalmonCatchListOrder = "ORDER BY module_species.display_order, species.species_name"
        End If
        strSQLSalmonCatchList = _
            "SELECT DISTINCT species.*, alternative_display_name FROM module_species LEFT JOIN species " & _
            "ON module_species.species_name = species.species_name " & strSalmonCatchListWhere & _
            " AND InProgramList(species.programs) = @True AND species.synced_with_CREST = @True " & strSalmonCatchListOrder
        collSQL.Add(strSQLSalmonCatchList)

        'strSQLOtherCatchDefault
        If Not FilterByDict Is Nothing AndAlso FilterByDict.ContainsKey("OtherCatchDefaultList") AndAlso FilterByDict("OtherCatchDefaultList").ToString <> "" Then
            ' The default list reads the species table alone, so no module condition applies.
            ' Without a filter, the IIf below supplies WHERE; with a filter, it supplies AND.
            strOtherCatchDefaultListWhere = "WHERE (" & FilterByDict("OtherCatchDefaultList").ToString & ") "
        End If

        ' Unlike the two module queries, this list has no fallback order. When no OrderBy is
        ' given, its rows come back in whatever order SQLite returns them.
        If Not OrderByDict Is Nothing AndAlso OrderByDict.ContainsKey("OtherCatchDefaultList") AndAlso OrderByDict("OtherCatchDefaultList").ToString <> "" Then
            strOrderByOtherCatchDefaultList = "ORDER BY " & OrderByDict("OtherCatchDefaultList").ToString
        End If

        Dim strSQLOtherCatchDefault As String = ""
        ' The empty alternative_display_name column gives this query the same column set as the
        ' module queries, so GetSpecies reads every list the same way.
        strSQLOtherCatchDefault = "SELECT DISTINCT species.*, '' AS alternative_display_name FROM species " & strOtherCatchDefaultListWhere & " " & _
            IIf(strOtherCatchDefaultListWhere = "", "WHERE ", " AND ") & " InProgramList(species.programs) = @True AND " & _
            "species.synced_with_CREST = @True " & strOrderByOtherCatchDefaultList
        collSQL.Add(strSQLOtherCatchDefault)

        'strSQLOtherCatchDropdownList
        Dim strOtherCatchDropdownListWhere As String = ""
        If Not FilterByDict Is Nothing AndAlso FilterByDict.ContainsKey("OtherCatchDropdownList") AndAlso FilterByDict("OtherCatchDropdownList").ToString <> "" Then
            strOtherCatchDropdownListWhere = "WHERE module_species.module_name = @ModuleName AND (" & FilterByDict("OtherCatchDropdownList").ToString & ") "
        Else
            strOtherCatchDropdownListWhere = "WHERE module_species.module_name = @ModuleName "
        End If

        Dim strSQLOtherCatchDropdownListOrderBy As String = ""
        If Not OrderByDict Is Nothing AndAlso OrderByDict.ContainsKey("OtherCatchDropdownList") AndAlso OrderByDict("OtherCatchDropdownList").ToString <> "" Then
            strSQLOtherCatchDropdownListOrderBy = "ORDER BY " & OrderByDict("OtherCatchDropdownList").ToString
        Else
            strSQLOtherCatchDropdownListOrderBy = "ORDER BY module_species.display_order, species.species_name"
        End If
        strSQLOtherCatchDropDownList = _
            "SELECT DISTINCT species.*, alternative_display_name FROM module_species LEFT JOIN species " & _
            "ON module_species.species_name = species.species_name " & strOtherCatchDropdownListWhere & _
            " AND InProgramList(species.programs) = @True AND species.synced_with_CREST = @True " & strSQLOtherCatchDropdownListOrderBy
        collSQL.Add(strSQLOtherCatchDropDownList)

        objCommand.Connection = objConnection

        Try
            objConnection.Open()
            ' The command object is reused for every query. Its parameters are cleared and
            ' re-added on each pass, and each reader is closed before the next ExecuteReader.
            ' ModuleName is bound even for the default query, which does not use it.
            For i As Integer = 0 To collSQL.Count - 1
                objCommand.CommandText = collSQL.Item(i)
                objCommand.Parameters.Clear()
                objCommand.Parameters.AddWithValue("True", True)
                objCommand.Parameters.AddWithValue("ModuleName", ModuleName)

                Dim reader As SQLiteDataReader = objCommand.ExecuteReader()
                Dim objSpecies As Species = Nothing
                While reader.Read
                    objSpecies = GetSpecies(reader)
                    ' Variant names collapse to one canonical entry across all three queries. For
                    ' example, a row named "Coho Wild" is renamed "Coho" and added only if no
                    ' "Coho" entry exists yet, so later variants are skipped. The check builds a
                    ' throwaway Species carrying only the name, so it finds a match only if
                    ' Species equality compares SpeciesName.
                    If objSpecies.SpeciesName.StartsWith("Halibut ") OrElse objSpecies.SpeciesName = "Halibut" Then
                        Dim objExistHalibut As New Species
                        ' Every Halibut variant, whether Rec or Quota, becomes "Halibut (Rec)".
                        ' Unlike the other three groups, its AlternativeDisplayName is left as the
                        ' row supplied it.
                        objExistHalibut.SpeciesName = "Halibut (Rec)"
                        If Not SpeciesList.Contains(objExistHalibut) Then
                            objSpecies.SpeciesName = "Halibut (Rec)"
                            SpeciesList.Add(objSpecies)
                        End If
                    ElseIf objSpecies.SpeciesName.StartsWith("Chinook ") OrElse objSpecies.SpeciesName = "Chinook" Then
                        Dim objExistChinook As New Species
                        objExistChinook.SpeciesName = "Chinook"
                        If Not SpeciesList.Contains(objExistChinook) Then
                            objSpecies.SpeciesName = "Chinook"
                            objSpecies.AlternativeDisplayName = "Chinook"
                            SpeciesList.Add(objSpecies)
                        End If
                    ElseIf objSpecies.SpeciesName.StartsWith("Coho ") OrElse objSpecies.SpeciesName = "Coho" Then
                        Dim objExistCoho As New Species
                        objExistCoho.SpeciesName = "Coho"
                        If Not SpeciesList.Contains(objExistCoho) Then
                            objSpecies.SpeciesName = "Coho"
                            objSpecies.AlternativeDisplayName = "Coho"
                            SpeciesList.Add(objSpecies)
                        End If
                    ElseIf objSpecies.SpeciesName.EndsWith(" Lingcod") OrElse objSpecies.SpeciesName = "Lingcod" Then
                        Dim objExistLingcod As New Species
                        objExistLingcod.SpeciesName = "Lingcod"
                        If Not SpeciesList.Contains(objExistLingcod) Then
                            objSpecies.SpeciesName = "Lingcod"
                            objSpecies.AlternativeDisplayName = "Lingcod"
                            SpeciesList.Add(objSpecies)
                        End If
                    Else
                        SpeciesList.Add(objSpecies)
                    End If
                End While
                reader.Close()
            Next
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            objConnection.Close()
        End Try
        Return SpeciesList
    End Function

    ''' <summary>
    ''' Filter and OrderBy are raw SQL fragments. The synced and program conditions are always
    ''' added, joined with WHERE or AND depending on whether a filter was given. Halibut rows are
    ''' reduced to at most one "(Rec)" entry and one "(Quota)" entry.
    ''' </summary>
    Public Function GetRecordsByFilterOrder(ByVal Filter As String, ByVal OrderBy As String, ByVal ExcludeHalibutQuota As Boolean) As List(Of Species)
        Dim SpeciesList As New List(Of Species)
        Dim objCommand As New SQLiteCommand
        Dim objConnection As SQLiteConnection = GetConnection()

        Dim SQLWhere As String = ""
        If Filter <> "" Then
            SQLWhere = "WHERE (" & Filter & ") "
        End If
        Dim strOrder As String = ""
        If OrderBy <> "" Then
            strOrder = "ORDER BY " & OrderBy
        End If

        objCommand.Connection = objConnection
        objCommand.CommandText = "SELECT DISTINCT species.* FROM species " & SQLWhere & " " & _
            IIf(SQLWhere = "", "WHERE ", " AND ") & " InProgramList(species.programs) = @True AND " & _
            "species.synced_with_CREST = @True " & strOrder
        objCommand.Parameters.Clear()
        objCommand.Parameters.AddWithValue("True", True)
        Try
            objConnection.Open()
            Dim reader As SQLiteDataReader = objCommand.ExecuteReader()
            Dim objSpecies As Species = Nothing
            While reader.Read
                objSpecies = GetSpecies(reader)
                ' A Halibut-named row is kept only if its name contains "(Rec)" or "(Quota)". A
                ' plain "Halibut" row, or one with neither tag, is dropped. Quota rows are also
                ' dropped when ExcludeHalibutQuota is True.
                If objSpecies.SpeciesName.StartsWith("Halibut ") OrElse objSpecies.SpeciesName = "Halibut" Then
                    If objSpecies.SpeciesName.Contains("(Rec)") Then
                        Dim objExistHalibut As New Species
                        objExistHalibut.SpeciesName = "Halibut (Rec)"
                        If Not SpeciesList.Contains(objExistHalibut) Then
                            objSpecies.SpeciesName = "Halibut (Rec)"
                            SpeciesList.Add(objSpecies)
                        End If
                    End If
                    ' The Rec rename above changes SpeciesName, so a row just added as "Halibut
                    ' (Rec)" cannot also pass the "(Quota)" test.
                    If Not ExcludeHalibutQuota Then
                        If objSpecies.SpeciesName.Contains("(Quota)") Then
                            Dim objExistHalibut As New Species
                            objExistHalibut.SpeciesName = "Halibut (Quota)"
                            If Not SpeciesList.Contains(objExistHalibut) Then
                                objSpecies.SpeciesName = "Halibut (Quota)"
                                SpeciesList.Add(objSpecies)
                            End If
                        End If
                    End If
                Else
                    SpeciesList.Add(objSpecies)
                End If
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            objConnection.Close()
        End Try

        Return SpeciesList

    End Function

    'Read all Species for the Handheld Species page
    Public Function GetRecordsForHandheldSpecies() As List(Of Species)
        Dim SpeciesList As New List(Of Species)
        Dim objConnection As SQLiteConnection = GetConnection()

        Dim objCommand As New SQLiteCommand
        objCommand.Connection = objConnection
        objCommand.CommandText = "SELECT species.* FROM species WHERE species_group IS NOT NULL ORDER BY mobile_order_by"
        Try
            objConnection.Open()
            Dim reader As SQLiteDataReader = objCommand.ExecuteReader()
            Dim objSpecies As Species = Nothing
            While reader.Read
                objSpecies = GetSpecies(reader)
                SpeciesList.Add(objSpecies)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            objConnection.Close()
        End Try
        Return SpeciesList
    End Function

    'Read all Tablet Species
    Public Function GetTabletSpecies() As List(Of Species)
        Dim SpeciesList As New List(Of Species)
        Dim objConnection As SQLiteConnection = GetConnection()

        Dim objCommand As New SQLiteCommand
        objCommand.Connection = objConnection
        objCommand.CommandText = "SELECT species.* FROM tablet_setup_species_weight LEFT JOIN species " &
                                 "ON tablet_setup_species_weight.species_name = species.species_name WHERE used = @True " &
                                 "ORDER BY species.species_name"
        objCommand.Parameters.Clear()
        objCommand.Parameters.AddWithValue("True", True)
        Try
            objConnection.Open()
            Dim reader As SQLiteDataReader = objCommand.ExecuteReader()
            Dim objSpecies As Species = Nothing
            While reader.Read
                objSpecies = GetSpecies(reader)
                SpeciesList.Add(objSpecies)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            objConnection.Close()
        End Try
        Return SpeciesList
    End Function

    ''' <summary>
    ''' Returns Nothing when no species has this name. The LEFT JOIN yields one row per
    ''' module_species entry, and the loop keeps only the last row read; with no ORDER BY, which
    ''' module's alternative_display_name wins is not fixed.
    ''' </summary>
    Public Function GetRecord(ByVal SpeciesName As String) As Species
        Dim objSpecies As Species = Nothing
        Dim objConnection As SQLiteConnection = GetConnection()

        Dim objCommand As New SQLiteCommand
        objCommand.Connection = objConnection
        objCommand.CommandText = "SELECT species.*, module_species.alternative_display_name FROM species " & _
            "LEFT JOIN module_species ON species.species_name = module_species.species_name WHERE species.species_name = @SpeciesName"
        objCommand.Parameters.Clear()
        objCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        Try
            objConnection.Open()
            Dim reader As SQLiteDataReader = objCommand.ExecuteReader()
            While reader.Read()
                objSpecies = GetSpecies(reader)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            objConnection.Close()
        End Try
        Return objSpecies
    End Function

    ''' <summary>
    ''' Lists kept species caught on tablet trips in the given year, excluding eight main species by
    ''' name. STRFTIME('%Y', ...) produces a four-digit year string, so Year must be in that form to
    ''' match.
    ''' </summary>
    Public Function GetSportFishTabletSpecies(ByVal TripName As String, ByVal Year As String) As List(Of Species)
        Dim SpeciesList As New List(Of Species)
        Dim objConnection As SQLiteConnection = GetConnection()

        Dim objCommand As New SQLiteCommand
        Dim strWhere As String = ""
        ' In "By Guide" mode, only the placeholder client rows (first_name 'Client' with no trip
        ' or group) count, and TripName is bound but not referenced. In any other mode, rows must
        ' belong to TripName and be something other than that placeholder shape.
        If Globals.CatchBy = "By Guide" Then
            strWhere = " AND (client.first_name = 'Client' AND client.trip_name IS NULL AND client.group_name IS NULL)"
        Else
            strWhere = " AND client.trip_name = @TripName AND (client.first_name <> 'Client' OR client.trip_name IS NOT NULL OR (client.group_name IS NOT NULL AND client.group_name <> 'STAFF'))"
        End If
        objCommand.Connection = objConnection
        objCommand.CommandText = "SELECT DISTINCT species.* FROM species LEFT JOIN tablet_fish ON species.species_name = tablet_fish.species_name " &
                                 "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " &
                                 "LEFT JOIN client ON tablet_fish.client_id = client.client_id " &
                                 "WHERE fish_id IS Not NULL AND STRFTIME('%Y', tablet_trip.trip_date) = @Year AND " &
                                    "(species.species_name <> 'Sockeye' AND species.species_name <> 'Coho' AND " &
                                     "species.species_name <> 'Pink' AND species.species_name <> 'Chinook' AND " &
                                     "species.species_name <> 'Chum' AND species.species_name <> 'Halibut' AND " &
                                     "species.species_name <> 'Lingcod' AND species.species_name <> 'Rockfish') " &
                                     "AND kept = @True " & strWhere
        objCommand.Parameters.Clear()
        objCommand.Parameters.AddWithValue("Year", Year.ToString)
        objCommand.Parameters.AddWithValue("TripName", TripName)
        objCommand.Parameters.AddWithValue("True", True)
        Try
            objConnection.Open()
            Dim reader As SQLiteDataReader = objCommand.ExecuteReader()
            Dim objSpecies As Species = Nothing
            While reader.Read
                objSpecies = GetSpecies(reader)
                SpeciesList.Add(objSpecies)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            objConnection.Close()
        End Try
        Return SpeciesList
    End Function

    ''' <summary>
    ''' Handheld counterpart of the tablet queries. It reads fish and trip instead of tablet_fish
    ''' and tablet_trip, and has no kept, client or staff condition. Any fish row in the year for a
    ''' non-excluded species qualifies.
    ''' </summary>
    Public Function GetSportFishHandheldSpecies(ByVal Year As String) As List(Of Species)
        Dim SpeciesList As New List(Of Species)
        Dim objConnection As SQLiteConnection = GetConnection()

        Dim objCommand As New SQLiteCommand
        objCommand.Connection = objConnection
        objCommand.CommandText = "SELECT DISTINCT species.* FROM species LEFT JOIN fish ON species.species_name = fish.species_name " &
                                 "LEFT JOIN trip ON fish.trip_id = trip.trip_id " &
                                 "WHERE fish_id IS NOT NULL AND STRFTIME('%Y', trip.trip_start_time) = @Year AND " &
                                         "(species.species_name <> 'Sockeye' AND species.species_name <> 'Coho' AND " &
                                          "species.species_name <> 'Pink' AND species.species_name <> 'Chinook' AND " &
                                          "species.species_name <> 'Chum' AND species.species_name <> 'Halibut' AND " &
                                          "species.species_name <> 'Lingcod' AND species.species_name <> 'Rockfish') "
        objCommand.Parameters.Clear()
        objCommand.Parameters.AddWithValue("Year", Year.ToString)
        objCommand.Parameters.AddWithValue("False", False)
        Try
            objConnection.Open()
            Dim reader As SQLiteDataReader = objCommand.ExecuteReader()
            Dim objSpecies As Species = Nothing
            While reader.Read
                objSpecies = GetSpecies(reader)
                SpeciesList.Add(objSpecies)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            objConnection.Close()
        End Try
        Return SpeciesList
    End Function

    ''' <summary>
    ''' Excludes staff catches. Clients are matched either by room or by client_id, depending on
    ''' Globals.CatchBy. The extra condition from TabletReportBroker.GetWhere is appended with AND,
    ''' but only in the non-room branch.
    ''' </summary>
    Public Function GetSportFishTabletSpecies(ByVal Year As String) As List(Of Species)
        Dim SpeciesList As New List(Of Species)
        Dim objConnection As SQLiteConnection = GetConnection()
        Dim objCommand As New SQLiteCommand

        Dim strWhere As String = TabletReportBroker.GetWhere()
        If strWhere <> "" Then
            strWhere = " AND " & strWhere
        End If

        objCommand.Connection = objConnection
        ' "By Room" links each fish to the client whose stay dates cover the trip date and whose
        ' tag_number equals the fish's room_number. NULLIF turns an empty room_number into NULL,
        ' so fish with a blank or missing room are skipped. Here group_name <> 'STAFF' is false
        ' for a NULL group, so clients without a group are excluded too.
        If Globals.CatchBy = "By Room" Then
            objCommand.CommandText =
                "SELECT DISTINCT species.* FROM species LEFT JOIN tablet_fish ON species.species_name = tablet_fish.species_name " &
                "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " &
                "LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) AND client.tag_number = tablet_fish.room_number " &
                "WHERE fish_id IS Not NULL AND STRFTIME('%Y', tablet_trip.trip_date) = @Year AND " &
                    "(species.species_name <> 'Sockeye' AND species.species_name <> 'Coho' AND " &
                     "species.species_name <> 'Pink' AND species.species_name <> 'Chinook' AND " &
                     "species.species_name <> 'Chum' AND species.species_name <> 'Halibut' AND " &
                     "species.species_name <> 'Lingcod' AND species.species_name <> 'Rockfish') " &
                     "AND kept = @True AND group_name <> 'STAFF' AND NULLIF(tablet_fish.room_number, '') IS NOT NULL "
        Else
            ' In this branch, clients with a NULL group_name are kept explicitly, which differs
            ' from the room branch above.
            objCommand.CommandText = "SELECT DISTINCT species.* FROM species LEFT JOIN tablet_fish ON species.species_name = tablet_fish.species_name " &
                                 "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " &
                                     "LEFT JOIN client ON tablet_fish.client_id = client.client_id " &
                                 "WHERE fish_id IS Not NULL AND STRFTIME('%Y', tablet_trip.trip_date) = @Year AND " &
                                         "(species.species_name <> 'Sockeye' AND species.species_name <> 'Coho' AND " &
                                          "species.species_name <> 'Pink' AND species.species_name <> 'Chinook' AND " &
                                          "species.species_name <> 'Chum' AND species.species_name <> 'Halibut' AND " &
                                          "species.species_name <> 'Lingcod' AND species.species_name <> 'Rockfish') " &
                                          "AND kept = @True AND (group_name <> 'STAFF' OR group_name IS NULL) " & strWhere
        End If
        objCommand.Parameters.Clear()
        objCommand.Parameters.AddWithValue("Year", Year.ToString)
        objCommand.Parameters.AddWithValue("True", True)
        Try
            objConnection.Open()
            Dim reader As SQLiteDataReader = objCommand.ExecuteReader()
            Dim objSpecies As Species = Nothing
            While reader.Read
                objSpecies = GetSpecies(reader)
                SpeciesList.Add(objSpecies)

            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            objConnection.Close()
        End Try
        Return SpeciesList
    End Function

    ''' <summary>
    ''' Mirror of GetSportFishTabletSpecies(Year) that keeps only catches whose matched client is in
    ''' group 'STAFF'. It has no TabletReportBroker condition in either branch.
    ''' </summary>
    Public Function GetSportFishTabletSpeciesStaff(ByVal Year As String) As List(Of Species)
        Dim SpeciesList As New List(Of Species)
        Dim objConnection As SQLiteConnection = GetConnection()
        Dim objCommand As New SQLiteCommand

        objCommand.Connection = objConnection

        If Globals.CatchBy = "By Room" Then
            objCommand.CommandText =
            "SELECT DISTINCT species.* FROM species LEFT JOIN tablet_fish ON species.species_name = tablet_fish.species_name " &
            "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " &
            "LEFT JOIN client ON DATE(client.start_date) <= DATE(tablet_trip.trip_date) AND DATE(client.end_date) >= DATE(tablet_trip.trip_date) AND client.tag_number = tablet_fish.room_number " &
            "WHERE fish_id IS Not NULL AND STRFTIME('%Y', tablet_trip.trip_date) = @Year AND " &
                "(species.species_name <> 'Sockeye' AND species.species_name <> 'Coho' AND " &
                 "species.species_name <> 'Pink' AND species.species_name <> 'Chinook' AND " &
                 "species.species_name <> 'Chum' AND species.species_name <> 'Halibut' AND " &
                 "species.species_name <> 'Lingcod' AND species.species_name <> 'Rockfish') " &
                 "AND kept = @True AND client.group_name = 'STAFF'"
        Else
            objCommand.CommandText = "SELECT DISTINCT species.* FROM species LEFT JOIN tablet_fish ON species.species_name = tablet_fish.species_name " &
                             "LEFT JOIN tablet_trip ON tablet_fish.trip_id = tablet_trip.trip_id " &
                                 "LEFT JOIN client ON tablet_fish.client_id = client.client_id " &
                             "WHERE fish_id IS Not NULL AND STRFTIME('%Y', tablet_trip.trip_date) = @Year AND " &
                                     "(species.species_name <> 'Sockeye' AND species.species_name <> 'Coho' AND " &
                                      "species.species_name <> 'Pink' AND species.species_name <> 'Chinook' AND " &
                                      "species.species_name <> 'Chum' AND species.species_name <> 'Halibut' AND " &
                                      "species.species_name <> 'Lingcod' AND species.species_name <> 'Rockfish') " &
                                      "AND kept = @True AND client.group_name = 'STAFF'"
        End If
        objCommand.Parameters.Clear()
        objCommand.Parameters.AddWithValue("Year", Year.ToString)
        objCommand.Parameters.AddWithValue("True", True)
        Try
            objConnection.Open()
            Dim reader As SQLiteDataReader = objCommand.ExecuteReader()
            Dim objSpecies As Species = Nothing
            While reader.Read
                objSpecies = GetSpecies(reader)
                SpeciesList.Add(objSpecies)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            objConnection.Close()
        End Try
        Return SpeciesList
    End Function

    ''' <summary>
    ''' A species is kept if it is marked original or is referenced by any of the listed catch or
    ''' trip tables. IgnoreList is inserted raw into NOT IN (...), and an empty list adds no clause.
    ''' Dependent lookup tables are cleared before species itself, so none of them keeps a row for a
    ''' name that is then deleted.
    ''' </summary>
    Public Sub DeleteOldLookupCodes(ByVal IgnoreList As String, ByVal ActionCommand As SQLiteCommand) Implements CRESTManager.SyncableObject.DeleteOldLookupCodes
        Dim strSQLExists As String = _
            "SELECT species_name FROM species " & _
            "WHERE original_species = @True OR " & _
            "species_name IN (SELECT species_name FROM fish) OR " & _
            "species_name IN (SELECT species_name FROM halibut_bio_data) OR " & _
            "species_name IN (SELECT species_name FROM halibut_catch) OR " & _
            "species_name IN (SELECT species_name FROM halibut_salmon_catch) OR " & _
            "species_name IN (SELECT target_species FROM halibut_trip_info) OR " & _
            "species_name IN (SELECT species_name FROM shellfish_effort_location) OR " & _
            "species_name IN (SELECT species_name FROM tablet_bio_data) OR " & _
            "species_name IN (SELECT species_name FROM tablet_fish) OR " & _
            "species_name IN (SELECT species_name FROM tablet_release) OR " & _
            "species_name IN (SELECT target_species FROM tablet_trip) OR " & _
            "species_name IN (SELECT target_species FROM trip_fishery)"
        ActionCommand.CommandText = _
            "DELETE FROM module_species WHERE species_name NOT IN (" & strSQLExists & ") " & _
            IIf(IgnoreList = "", "", " AND species_name NOT IN (" & IgnoreList & ")")
        ActionCommand.Parameters.AddWithValue("True", True)
        ActionCommand.ExecuteNonQuery()
        ' Each Replace swaps only the target table name of the previous DELETE. The chain must run
        ' in this order because every step searches for the table the step before it inserted.
        ' None of the replaced strings occurs inside strSQLExists, so the subqueries stay
        ' unchanged.
        ActionCommand.CommandText = ActionCommand.CommandText.Replace("FROM module_species", "FROM setup_species_acronym")
        ActionCommand.ExecuteNonQuery()
        ActionCommand.CommandText = ActionCommand.CommandText.Replace("FROM setup_species_acronym", "FROM setup_species_other")
        ActionCommand.ExecuteNonQuery()
        ActionCommand.CommandText = ActionCommand.CommandText.Replace("FROM setup_species_other", "FROM tablet_setup_species_weight")
        ActionCommand.ExecuteNonQuery()
        ActionCommand.CommandText = ActionCommand.CommandText.Replace("FROM tablet_setup_species_weight", "FROM tablet_species")
        ActionCommand.ExecuteNonQuery()

        ActionCommand.CommandText = _
            "DELETE FROM species WHERE species_name NOT IN (" & strSQLExists & ")" & _
            IIf(IgnoreList = "", "", " AND species_name NOT IN (" & IgnoreList & ")")
        ActionCommand.ExecuteNonQuery()
        ' Species that survive only because they are referenced or original, and are not in
        ' IgnoreList, are flagged as not synced. This makes the synced-only readers hide them
        ' while keeping their history rows valid.
        ActionCommand.CommandText = _
            "UPDATE species SET synced_with_CREST = @False WHERE species_name IN (" & strSQLExists & ")" & _
            IIf(IgnoreList = "", "", " AND species_name NOT IN (" & IgnoreList & ")")
        ' @True is still bound from the first DELETE because parameters are never cleared in this
        ' method; only @False has to be added here.
        ActionCommand.Parameters.AddWithValue("False", False)
        ActionCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of quoted codes for the DTOs that pass
    ''' CRESTManager.ForRecELog, doubling embedded quotes. For codes A and O'B, the result is
    ''' 'A','O''B'. A Nothing code becomes ''. The trailing comma is trimmed, and the result is
    ''' empty when nothing qualifies. m_Species must be set first, because its Length is read
    ''' without a Nothing check.
    ''' </summary>
    Public Function GetCodeString() As String Implements CRESTManager.SyncableObject.GetCodeString
        Dim strCodes As String = ""
        For i As Integer = 0 To m_Species.Length - 1
            If CRESTManager.ForRecELog(m_Species(i).Projects) Then
                strCodes &= ("'" & ("" & m_Species(i).Code).Replace("'", "''") & "',")
            End If
        Next
        strCodes = strCodes.TrimEnd(","c)
        Return strCodes
    End Function

    Public Function GetCrestLookupCode() As CrestLookupCodes Implements CRESTManager.SyncableObject.GetCrestLookupCode
        Return CrestLookupCodes.Species
    End Function

    Public Function GetErrorMessages() As String Implements CRESTManager.SyncableObject.GetErrorMessages
        Return m_ErrorMessage
    End Function

    ''' <summary>
    ''' MAX over an empty table, or over only NULL dates, yields DBNull, which is returned as
    ''' Nothing, the default Date. The caller's command must already have an open connection.
    ''' </summary>
    Public Function GetLastUpdate(ByVal SelectCommand As SQLiteCommand) As Date Implements CRESTManager.SyncableObject.GetLastUpdate
        Dim LastUpdated As DateTime
        SelectCommand.CommandText = "SELECT MAX(last_updated) FROM species"
        Dim obj As Object = SelectCommand.ExecuteScalar
        If obj Is DBNull.Value Then
            Return Nothing
        Else
            LastUpdated = CDate(obj)
        End If
        Return LastUpdated
    End Function

    Public Function GetLookupCodes(ByVal CrestRC As CrestRemoteClient, ByVal LastUpdated As DateTime) As Boolean Implements CRESTManager.SyncableObject.GetLookupCodes
        Try
            'Marine Organisms
            LastUpdated = Nothing 'Force CREST to give us everything
            m_Species = CrestRC.GetLookupCodes(Of SpeciesCodeDTO)(CrestLookupCodes.Species, LastUpdated, False, False)
            Return True
        Catch ex As Exception
            m_ErrorMessage = ex.Message
        End Try
        Return False
    End Function

    Public Function GetObjectName() As String Implements CRESTManager.SyncableObject.GetObjectName
        Return "Species"
    End Function

    Public Function GetTableNames() As String() Implements CRESTManager.SyncableObject.GetTableNames
        Return {"species"}
    End Function

    ''' <summary>
    ''' For each DTO that passes ForRecELog, this updates the species row with the same code or
    ''' inserts one, then makes sure matching rows exist in the tablet weight setup and in both
    ''' logbook module lists. Does nothing when no codes were fetched.
    ''' </summary>
    Public Sub UpdateLookupCodes(ByVal ActionCommand As SQLiteCommand, ByVal LastUpdated As Date, ByVal DateNow As Date) Implements CRESTManager.SyncableObject.UpdateLookupCodes
        If m_Species Is Nothing Then Exit Sub
        For i As Integer = 0 To m_Species.Length - 1
            Dim objSpecies As SpeciesCodeDTO = m_Species(i)
            If CRESTManager.ForRecELog(objSpecies.Projects) Then
                ' COALESCE fills species_group and species_type only when they are NULL, so local
                ' values survive a sync. The row is touched only if it has never been updated or
                ' was last updated before LastUpdated.
                ActionCommand.CommandText =
                    "UPDATE species SET species_group = COALESCE(species_group, @SpeciesGroup), last_updated = @DateNow, synced_with_CREST = @True, " &
                    "programs = @Programs, species_type = COALESCE(species_type, @SpeciesType) " &
                    "WHERE species_code = @ID AND (last_updated IS NULL OR last_updated < @LastUpdated)"
                ' The command is reused for every DTO, so its parameters are cleared here. Without
                ' this, the same parameter names would be added again on each pass.
                ActionCommand.Parameters.Clear()
                ' Known CREST category codes are translated to the local type names. An
                ' unrecognised code is stored as-is, and a missing one binds NULL so the COALESCE
                ' keeps the existing type.
                If objSpecies.CategoryCode = Nothing Then
                    ActionCommand.Parameters.AddWithValue("SpeciesType", DBNull.Value)
                ElseIf objSpecies.CategoryCode = "RKF" Then 'Rockfish
                    ActionCommand.Parameters.AddWithValue("SpeciesType", "Rockfish")
                ElseIf objSpecies.CategoryCode = "SMN" Then 'Salmon
                    ActionCommand.Parameters.AddWithValue("SpeciesType", "Salmon")
                ElseIf objSpecies.CategoryCode = "GDF" Then 'Groundfish
                    ActionCommand.Parameters.AddWithValue("SpeciesType", "Groundfish")
                ElseIf objSpecies.CategoryCode = "OTH" Then 'Other
                    ActionCommand.Parameters.AddWithValue("SpeciesType", "Other")
                ElseIf objSpecies.CategoryCode = "SHF" Then 'Shellfish
                    ActionCommand.Parameters.AddWithValue("SpeciesType", "Shellfish")
                Else
                    ActionCommand.Parameters.AddWithValue("SpeciesType", objSpecies.CategoryCode)
                End If
                ActionCommand.Parameters.AddWithValue("SpeciesGroup", objSpecies.GroupCode)
                ActionCommand.Parameters.AddWithValue("ID", objSpecies.Code)
                ActionCommand.Parameters.AddWithValue("LastUpdated", LastUpdated)
                ActionCommand.Parameters.AddWithValue("DateNow", DateNow)
                ActionCommand.Parameters.AddWithValue("True", 1)
                ActionCommand.Parameters.AddWithValue("Programs", objSpecies.Programs)
                ActionCommand.Parameters.AddWithValue("Deprecated", 0)
                ' AlternateName is preferred as the local species_name. Value is used only when
                ' AlternateName is empty or Nothing. The name is used only by the INSERT below;
                ' the UPDATE never renames an existing row.
                If objSpecies.AlternateName <> Nothing AndAlso objSpecies.AlternateName <> "" Then
                    ActionCommand.Parameters.AddWithValue("Name", objSpecies.AlternateName)
                Else
                    ActionCommand.Parameters.AddWithValue("Name", objSpecies.Value)
                End If
                ' Zero rows changed means either no row has this code, or its last_updated is not
                ' older than LastUpdated. In either case an insert is tried, and OR IGNORE turns
                ' it into a no-op when it would break a table constraint.
                If ActionCommand.ExecuteNonQuery < 1 Then
                    ActionCommand.CommandText = "INSERT OR IGNORE INTO species(species_code, species_name, species_group, last_updated, synced_with_CREST, programs, species_type) VALUES(@ID, @Name, @SpeciesGroup, @DateNow, @True, @Programs, @SpeciesType)"
                    ActionCommand.ExecuteNonQuery()
                End If
                ' The species_name is taken from the local row found by code rather than from
                ' @Name, so these seed rows match the stored name even when it differs from
                ' CREST's. OR IGNORE leaves any existing setup for the name untouched, and new
                ' rows default to "Pieces" with all flags false.
                ActionCommand.CommandText = "INSERT OR IGNORE INTO tablet_setup_species_weight(species_name, weigh_type, is_default, marks, releases, used) SELECT DISTINCT species_name, @Pieces, @False, @False, @False, @False FROM species WHERE species_code = @ID"
                ActionCommand.Parameters.AddWithValue("Pieces", "Pieces")
                ActionCommand.Parameters.AddWithValue("False", False)
                ActionCommand.ExecuteNonQuery()
                ' Adds the species to the HALIBUTLOGBOOK and PAPERLOGBOOK module lists. Because
                ' these inserts use OR IGNORE, repeated syncs do not duplicate the entries,
                ' provided the table's constraints reject duplicates.
                ActionCommand.CommandText = "INSERT OR IGNORE INTO module_species(species_name, module_name) SELECT DISTINCT species_name, @HalibutLogbook FROM species WHERE species_code = @ID"
                ActionCommand.Parameters.AddWithValue("HalibutLogbook", "HALIBUTLOGBOOK")
                ActionCommand.ExecuteNonQuery()
                ActionCommand.CommandText = "INSERT OR IGNORE INTO module_species(species_name, module_name) SELECT DISTINCT species_name, @PaperLogbook FROM species WHERE species_code = @ID"
                ActionCommand.Parameters.AddWithValue("PaperLogbook", "PAPERLOGBOOK")
                ActionCommand.ExecuteNonQuery()
            End If
        Next
    End Sub

#End Region

End Class
