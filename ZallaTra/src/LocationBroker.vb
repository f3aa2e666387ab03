' Reads and writes rows of the SQLite location table, inheriting connection and statement helpers
' from RelationalBroker. Query methods get a connection from GetConnection, run a parameterized
' SELECT, turn each row into a Location through GetLocation, and close the connection in a Finally
' block. SQLite errors are logged through LogManager and then rethrown. The XML methods and
' GetInsertCommand only build commands and attach no connection, so the caller runs them.
' RecordExists and InsertLocation run on a command the caller supplies. Several queries filter
' through the area table with InProgramList, Contains and ContainsLetter, which are not SQLite
' built-ins and must be available on the connection.
Imports System.Data.SQLite

Public Class LocationBroker
    Inherits RelationalBroker

    ''' <summary>
    ''' Maps the reader's current row to a new Location. Only stat_area, sub_area and location_name
    ''' are read, so extra columns such as crest_code from a joined query are ignored. StatArea
    ''' takes the raw column value through implicit conversion, while the other two go through
    ''' ToString.
    ''' </summary>
    Private Function GetLocation(ByVal reader As SQLiteDataReader) As Location
        Dim SelectedLocation As New Location()

        SelectedLocation.StatArea = reader("stat_area")
        SelectedLocation.SubArea = reader("sub_area").ToString
        SelectedLocation.LocationName = reader("location_name").ToString


        Return SelectedLocation
    End Function

    ''' <summary>
    ''' Looks up a location by exact name. The loop overwrites OldLocation on each row, so if
    ''' several rows share the name the last one read is returned. If none match, the Location
    ''' created at the start comes back unchanged rather than Nothing.
    ''' </summary>
    Public Function GetRecord(ByVal LocationName As String) As Location
        Dim Connection As SQLiteConnection
        Dim OldLocation As New Location
        Connection = GetConnection()

        Dim command As New SQLiteCommand
        command.Connection = Connection
        command.CommandText = "SELECT * FROM location WHERE location_name = @LocationName"
        command.Parameters.Clear()
        command.Parameters.AddWithValue("LocationName", LocationName)
        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = command.ExecuteReader
            While reader.Read
                OldLocation = GetLocation(reader)
            End While
            reader.Close()
        Catch ex As SQLiteException
            ' Only the message is logged, then the exception is rethrown so callers still see the
            ' failure. The Finally below closes the connection in both cases.
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return OldLocation
    End Function

    ''' <summary>
    ''' Returns locations whose stat_area/sub_area pair matches an area row that is in the program
    ''' list and synced with CREST. Although written as a LEFT JOIN, the WHERE tests on area columns
    ''' are NULL for locations without a matching area, so those locations drop out. DISTINCT
    ''' collapses repeats when more than one area row matches.
    ''' </summary>
    Public Function GetRecords() As List(Of Location)
        Dim Connection As SQLiteConnection
        Dim Locations As New List(Of Location)
        Connection = GetConnection()

        Dim command As New SQLiteCommand
        command.Connection = Connection
        command.CommandText = "SELECT DISTINCT location.* " & _
                              "FROM location LEFT JOIN area ON location.stat_area = area.stat_area AND " & _
                                                              "location.sub_area = area.sub_area " & _
                              "WHERE InProgramList(area.programs) = @True AND " & _
                                    "area.synced_with_CREST = @True " & _
                              "ORDER BY location.stat_area, location.sub_area, location_name"
        command.Parameters.Clear()
        ' One bound True serves both comparisons: the InProgramList result and synced_with_CREST.
        command.Parameters.AddWithValue("True", True)
        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = command.ExecuteReader
            While reader.Read
                Locations.Add(GetLocation(reader))
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Locations
    End Function

    ''' <summary>
    ''' Exact match on both stat area and sub area, sorted by name. An empty list means no location
    ''' has that pair.
    ''' </summary>
    Public Function GetRecords(ByVal StatArea As Integer, ByVal SubArea As String) As List(Of Location)
        Dim Connection As SQLiteConnection
        Dim Locations As New List(Of Location)
        Connection = GetConnection()

        Dim command As New SQLiteCommand
        command.Connection = Connection
        command.CommandText = "SELECT * FROM location WHERE stat_area = @StatArea AND sub_area = @SubArea ORDER BY location_name"
        command.Parameters.Clear()
        command.Parameters.AddWithValue("StatArea", StatArea)
        command.Parameters.AddWithValue("SubArea", SubArea)
        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = command.ExecuteReader
            While reader.Read
                Locations.Add(GetLocation(reader))
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Locations
    End Function

    ''' <summary>
    ''' Returns locations whose sub area is not 'All' and contains a hyphen or a letter, as judged
    ''' by Contains and ContainsLetter. Passing NullInt drops the stat area filter, so matches from
    ''' every stat area are returned.
    ''' </summary>
    Public Function GetRecordsExcludeSubAreaWithAll(ByVal StatArea As Integer) As List(Of Location)
        Dim Connection As SQLiteConnection
        Dim Locations As New List(Of Location)
        Connection = GetConnection()

        Dim command As New SQLiteCommand
        Dim sql As String = ""

        ' NullInt marks that no stat area was chosen. For example, StatArea = 12 keeps only
        ' stat_area 12 rows, while NullInt applies just the sub area tests to the whole table.
        If (StatArea <> NullInt) Then
            sql = "WHERE stat_area = @StatArea AND sub_area <> 'All' AND (Contains(sub_area, '-') OR ContainsLetter(sub_area))"
        Else
            sql = "WHERE sub_area <> 'All' AND (Contains(sub_area, '-') OR ContainsLetter(sub_area))"
        End If

        command.Connection = Connection
        command.CommandText = "SELECT * FROM location " & _
                              sql & _
                              "ORDER BY location_name"
        command.Parameters.Clear()
        ' The parameter is bound in both branches. When the chosen WHERE text has no @StatArea, it
        ' is simply not referenced.
        command.Parameters.AddWithValue("StatArea", StatArea)
        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = command.ExecuteReader
            While reader.Read
                Locations.Add(GetLocation(reader))
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Locations
    End Function

    Public Function GetRecordsOrderByName() As List(Of Location)
        Dim Connection As SQLiteConnection
        Dim Locations As New List(Of Location)
        Connection = GetConnection()

        Dim command As New SQLiteCommand
        command.Connection = Connection
        command.CommandText = "SELECT * FROM location ORDER BY location_name"
        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = command.ExecuteReader
            While reader.Read
                Locations.Add(GetLocation(reader))
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Locations
    End Function

    ''' <summary>
    ''' Locations linked to ModuleName in module_location that also pass the program-list and
    ''' CREST-sync filters. The module name sits in the join's ON clause, so the join only finds
    ''' links for that module, and IS NOT NULL then keeps just the locations that had one.
    ''' </summary>
    Public Function GetAssignedRecords(ByVal ModuleName As String) As List(Of Location)
        Dim Connection As SQLiteConnection
        Dim Locations As New List(Of Location)
        Connection = GetConnection()

        Dim command As New SQLiteCommand
        command.Connection = Connection
        command.CommandText = "SELECT DISTINCT location.* " & _
                              "FROM location LEFT JOIN module_location ON location.location_name = module_location.location_name AND " & _
                                                                         "module_location.module_name = @ModuleName " & _
                                             "LEFT JOIN area ON area.stat_area = location.stat_area AND " & _
                                                                "area.sub_area = location.sub_area " & _
                              "WHERE module_location.location_name IS NOT NULL AND " & _
                                    "InProgramList(area.programs) = @True AND " & _
                                    "area.synced_with_CREST = @True " & _
                              "ORDER BY location.sub_area,location.location_name"
        command.Parameters.Clear()
        command.Parameters.AddWithValue("ModuleName", ModuleName)
        command.Parameters.AddWithValue("True", True)
        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = command.ExecuteReader
            While reader.Read
                Locations.Add(GetLocation(reader))
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Locations
    End Function

    ''' <summary>
    ''' Uses the same join as GetAssignedRecords, but IS NULL keeps eligible locations with no
    ''' module_location link for ModuleName, and sub areas named 'All' are left out. A location
    ''' linked only to a different module still appears, because that link does not satisfy the ON
    ''' clause.
    ''' </summary>
    Public Function GetUnassignedRecords(ByVal ModuleName As String) As List(Of Location)
        Dim Connection As SQLiteConnection
        Dim Locations As New List(Of Location)
        Connection = GetConnection()

        Dim command As New SQLiteCommand
        command.Connection = Connection
        command.CommandText = "SELECT DISTINCT location.* " & _
                              "FROM location LEFT JOIN module_location ON location.location_name = module_location.location_name AND " & _
                                                                         "module_location.module_name = @ModuleName " & _
                                             "LEFT JOIN area ON area.stat_area = location.stat_area AND " & _
                                                                "area.sub_area = location.sub_area " & _
                              "WHERE module_location.location_name IS NULL AND " & _
                                    "location.sub_area <> 'All' AND " & _
                                    "InProgramList(area.programs) = @True AND " & _
                                    "area.synced_with_CREST = @True " & _
                              "ORDER BY location.sub_area,location.location_name"
        command.Parameters.Clear()
        command.Parameters.AddWithValue("ModuleName", ModuleName)
        command.Parameters.AddWithValue("True", True)
        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = command.ExecuteReader
            While reader.Read
                Locations.Add(GetLocation(reader))
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Locations
    End Function

    ''' <summary>
    ''' Names only, alphabetical. The whole row is selected, but just location_name is read.
    ''' </summary>
    Public Function GetLookupRecords() As List(Of String)
        Dim Connection As SQLiteConnection
        Dim Locations As New List(Of String)
        Connection = GetConnection()

        Dim command As New SQLiteCommand
        command.Connection = Connection
        command.CommandText = "SELECT * FROM location ORDER BY location_name"
        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = command.ExecuteReader
            Dim Loc As String
            While reader.Read
                Loc = reader("location_name")
                Locations.Add(Loc)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return Locations
    End Function

    ''' <summary>
    ''' Returns an unexecuted command with no connection, so the caller must set Connection before
    ''' running it. Its text matches GetImportRecordsForXML.
    ''' </summary>
    Public Function GetExportRecordsForXML() As SQLiteCommand
        Dim command As New SQLiteCommand
        command.CommandText = "SELECT * FROM location ORDER BY location_name"
        Return command
    End Function

    ''' <summary>
    ''' Builds, without executing, the query for locations linked to ModuleName that pass the
    ''' program-list and CREST-sync filters. It adds area.crest_code as an extra column. The
    ''' parameters are named, so the order they are added in does not matter.
    ''' </summary>
    Public Function GetMobileRecordsForXML(ByVal ModuleName As String) As SQLiteCommand
        Dim command As New SQLiteCommand
        command.CommandText = "SELECT DISTINCT location.*, area.crest_code " & _
                              "FROM location LEFT JOIN module_location ON module_location.location_name = location.location_name AND " & _
                                                                         "module_location.module_name = @ModuleName " & _
                                             "LEFT JOIN area ON location.stat_area = area.stat_area AND " & _
                                                                "location.sub_area = area.sub_area " & _
                              "WHERE module_location.module_name IS NOT NULL AND " & _
                                    "InProgramList(area.programs) = @True AND " & _
                                    "area.synced_with_CREST = @True " & _
                              "ORDER BY location.location_name"
        command.Parameters.Clear()
        command.Parameters.AddWithValue("True", True)
        command.Parameters.AddWithValue("ModuleName", ModuleName)
        Return command
    End Function

    Public Function GetImportRecordsForXML() As SQLiteCommand
        Dim command As New SQLiteCommand
        command.CommandText = "SELECT * FROM location ORDER BY location_name"
        Return command
    End Function

    ''' <summary>
    ''' Builds a parameterized INSERT OR IGNORE from Content, where each element after index 0 is a
    ''' column=value string and element 0 is skipped. Each column gets a parameter p1, p2 and so on,
    ''' wrapped in NULLIF so an empty value is stored as NULL. OR IGNORE makes SQLite skip a row
    ''' that breaks a constraint instead of raising an error. No connection is attached.
    ''' </summary>
    Public Function GetInsertCommand(ByVal Content() As String) As SQLiteCommand
        Dim command As New SQLiteCommand
        Dim fields As String = ""
        Dim field As String
        Dim fieldParam As String = ""
        Dim data As String
        Dim insertValue As String

        field = ""
        data = ""
        insertValue = ""
        ' Example: Content = {header, "stat_area=12", "sub_area=A"} gives columns "stat_area",
        ' "sub_area" and values NULLIF(@p1, ''), NULLIF(@p2, ''). An element without '=' makes
        ' IndexOf return -1, and Remove then throws.
        For count = 1 To Content.Length - 1
            ' The column name is everything before the first '='. A value that itself contains '='
            ' stays whole, because only the first one splits.
            field = Content(count).Remove(Content(count).IndexOf("="))
            Dim paramName As String = "p" & count
            If fields = "" Then
                fields = QuoteIdentifier(field)
                fieldParam = "NULLIF(@" & paramName & ", '')"
            Else
                fields = fields & ", " & QuoteIdentifier(field)
                fieldParam = fieldParam & ", NULLIF(@" & paramName & ", '')"
            End If

            ' The value is everything after the first '=', trimmed and passed through
            ' FormatForInsertion. A result of the literal text null is bound as a database NULL
            ' rather than as that string.
            insertValue = FormatForInsertion(Content(count).Remove(0, Content(count).IndexOf("=") + 1).Trim)
            If insertValue = "null" Then
                command.Parameters.AddWithValue(paramName, DBNull.Value)
            Else
                command.Parameters.AddWithValue(paramName, insertValue)
            End If
        Next
        command.CommandText = "INSERT OR IGNORE INTO location(" & fields & ") Values (" & fieldParam & ")"

        Return command
    End Function

    ''' <summary>
    ''' Trims the name, doubles any embedded double quote and wraps the result in double quotes, so
    ''' SQLite reads it as one identifier. For example, my"col becomes "my""col".
    ''' </summary>
    Private Function QuoteIdentifier(ByVal name As String) As String
        Return """" & name.Trim().Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' Groups the distinct stat areas, in ascending order, into labels of up to five values each,
    ''' written as first - last. Areas 1 through 7 yield "1 - 5" and "6 - 7". No rows gives an empty
    ''' list.
    ''' </summary>
    Public Function GetStatAreaRanges() As List(Of String)
        Dim Connection As SQLiteConnection
        Dim command As SQLiteCommand
        Dim StatAreaRanges As New List(Of String)
        Connection = GetConnection()
        command = New SQLiteCommand()

        command.Connection = Connection
        command.CommandText = "SELECT DISTINCT stat_area FROM location ORDER BY stat_area"
        Try
            Connection.Open()
            Dim reader As SQLiteDataReader = command.ExecuteReader()
            Dim rangeText As String = ""

            Dim currentArea As String = ""

            Dim count As Integer = 0

            While reader.Read
                currentArea = reader("stat_area").ToString

                ' count is the position within the current group, 0 to 4. Position 0 starts a new
                ' label. At position 4 the label is closed and added, and count is set to -1 so
                ' the increment below brings it back to 0 for the next group.
                If (count = 0) Then
                    rangeText = reader("stat_area").ToString

                ElseIf (count = 4) Then

                    rangeText = rangeText & " - " & currentArea
                    count = -1
                    StatAreaRanges.Add(rangeText)

                End If

                count = count + 1

            End While

            ' A nonzero count means a group was left open, so it is closed with the last area
            ' read. A group of one area gives a label like "6 - 6".
            If (count <> 0) Then
                rangeText = rangeText & " - " & currentArea
                StatAreaRanges.Add(rangeText)
            End If

            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex

        Finally
            Connection.Close()

        End Try

        Return StatAreaRanges
    End Function

    ''' <summary>
    ''' Runs on the caller's command, so it uses that command's connection, which must already be
    ''' open. Clearing the parameters first lets one command be reused across calls.
    ''' </summary>
    Public Function RecordExists(ByVal LocationName As String, ByVal ActionCommand As SQLiteCommand) As Boolean
        ActionCommand.CommandText = "SELECT COUNT(*) FROM location WHERE location_name = @LocationName"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("LocationName", LocationName)

        ' COUNT(*) comes back as a 64-bit integer. CInt narrows it, and any count above zero means
        ' the name exists.
        Return (CInt(ActionCommand.ExecuteScalar) > 0)
    End Function

    ''' <summary>
    ''' Inserts through the caller's command and connection. Unlike InsertRecord it neither logs nor
    ''' catches errors, so a constraint failure goes straight to the caller.
    ''' </summary>
    Public Sub InsertLocation(ByVal LocationName As String, ByVal StatArea As Integer, ByVal SubArea As String, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "INSERT INTO location(location_name, stat_area, sub_area) VALUES(@LocationName, @StatArea, @SubArea)"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
        ActionCommand.Parameters.AddWithValue("StatArea", StatArea)
        ActionCommand.Parameters.AddWithValue("SubArea", SubArea)
        ActionCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Plain INSERT without OR IGNORE, so a constraint violation raises a SQLiteException that is
    ''' logged and rethrown. The command has no connection here; ExecuteStatement runs it and
    ''' supplies the Boolean result.
    ''' </summary>
    Public Function InsertRecord(ByVal StatArea As Integer, ByVal SubArea As String, ByVal LocationName As String) As Boolean
        Dim command As New SQLiteCommand

        command.CommandText = "INSERT INTO location(stat_area, sub_area, location_name) VALUES(@StatArea, @SubArea, @LocationName)"

        command.Parameters.Clear()
        command.Parameters.Add(New SQLiteParameter("StatArea", StatArea))
        command.Parameters.Add(New SQLiteParameter("SubArea", SubArea))
        command.Parameters.Add(New SQLiteParameter("LocationName", LocationName))
        Dim success As Boolean = False

        Try
            success = ExecuteStatement(command)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Rows are matched by LocationNameOld, so a rename works by passing the new name in
    ''' LocationName. Pass the same name in both to change only the areas. Every row with the old
    ''' name is updated.
    ''' </summary>
    Public Function UpdateRecord(ByVal StatArea As Integer, ByVal SubArea As String, ByVal LocationName As String, ByVal LocationNameOld As String) As Boolean
        Dim command As New SQLiteCommand

        command.CommandText = "UPDATE location SET stat_area = @StatArea, sub_area = @SubArea, location_name = @LocationName " & _
                              " WHERE location_name = @LocationNameOld"

        command.Parameters.Clear()
        command.Parameters.AddWithValue("StatArea", StatArea)
        command.Parameters.AddWithValue("SubArea", SubArea)
        command.Parameters.AddWithValue("LocationName", LocationName)
        command.Parameters.Add(New SQLiteParameter("LocationNameOld", LocationNameOld))
        Dim success As Boolean = False

        Try
            success = ExecuteStatement(command)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Deletes every row with exactly this name. The result is whatever ExecuteStatement reports.
    ''' </summary>
    Public Function DeleteRecord(ByVal LocationName As String) As Boolean
        Dim command As New SQLiteCommand

        command.CommandText = "DELETE FROM location " & _
                              " WHERE location_name = @LocationName"

        command.Parameters.Clear()
        command.Parameters.AddWithValue("LocationName", LocationName)

        Dim success As Boolean = False

        Try
            success = ExecuteStatement(command)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return success
    End Function
End Class
