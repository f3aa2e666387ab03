' Maps rows of the SQLite area table, keyed by stat_area plus sub_area, to Area objects and back,
' and fills the table from CREST standard-area lookup codes through the SyncableObject interface.
' Most query methods open a connection from GetConnection, map each row through GetArea, log and
' rethrow SQLite errors, and close the connection in Finally. Insert, update and delete pass a
' built command to the inherited ExecuteStatement. GetLookupCodes must run first, because it fills
' m_StandardAreas, which GetCodeString and UpdateLookupCodes read. Several filters call the SQL
' functions InProgramList, Contains and ContainsLetter, so the connection must provide them.
Imports System.Data.SQLite
Imports CREST.API.Code

Public Class AreaBroker
    Inherits RelationalBroker
    Implements CRESTManager.SyncableObject

    'Constants
    Private Const CRESTFilter As String = " InProgramList(area.programs) = 1 AND area.synced_with_CREST = 1 "

    'Fields
    Private m_ErrorMessages As String = "" 'holds all caught messages
    ''' <summary>
    ''' Stays Nothing until GetLookupCodes succeeds. UpdateLookupCodes checks for that and exits,
    ''' but GetCodeString reads Length directly, so it needs a successful fetch first.
    ''' </summary>
    Private m_StandardAreas As CREST.API.CrestRemoteService.StandardAreaCodeDTO() = Nothing

    'Constructors
    Public Sub New()
        MyBase.New()
    End Sub


#Region " GET "
    ''' <summary>
    ''' Maps the reader's current row, so the caller must already have called Read. It expects
    ''' stat_area and synced_with_CREST to be non-null. A null last_updated becomes Nothing, which
    ''' for a Date is Date.MinValue.
    ''' </summary>
    Private Function GetArea(ByVal reader As SQLiteDataReader) As Area

        Dim retval As New Area

        With retval
            .StatArea = CType(reader.Item("stat_area"), Integer)
            .SubArea = reader.Item("sub_area").ToString
            .CrestCode = reader.Item("crest_code").ToString
            .SyncedWithCREST = CBool(reader.Item("synced_with_CREST"))
            ' Checked first because converting DBNull.Value to Date with CType would throw.
            ' UpdateRecord writes Nothing back as NULL, so the value round-trips.
            If reader.Item("last_updated") Is DBNull.Value Then
                .LastUpdated = Nothing
            Else
                .LastUpdated = CType(reader.Item("last_updated"), Date)
            End If
            .Programs = reader.Item("programs").ToString()
        End With

        Return retval

    End Function

    ''' <summary>
    ''' Looks up one area by its two-part key. When no row matches, it returns a fresh, empty Area
    ''' rather than Nothing, so a miss cannot be detected by testing for Nothing. If several rows
    ''' matched, the loop would keep the last one read.
    ''' </summary>
    Public Function GetRecord(ByVal StatArea As Integer, ByVal SubArea As String) As Area

        Dim retval As New Area
        Dim DBCon As SQLiteConnection = GetConnection()
        Dim DBCmd As New SQLiteCommand

        DBCmd.Connection = DBCon

        DBCmd.CommandText = "SELECT * FROM area" & _
             " WHERE stat_area = @StatArea " & _
             " AND sub_area = @SubArea"

        DBCmd.Parameters.Clear()
        DBCmd.Parameters.AddWithValue("StatArea", StatArea)
        DBCmd.Parameters.AddWithValue("SubArea", SubArea)

        Try
            DBCon.Open()

            Dim Reader As SQLiteDataReader = DBCmd.ExecuteReader()

            While Reader.Read

                retval = GetArea(Reader)

            End While

            Reader.Close()

        Catch ex As SQLiteException

            ' Logged and then rethrown so callers still see the failure. Finally closes the
            ' connection on both paths, and the other query methods follow the same pattern.
            LogManager.LogException(ex.Message)
            Throw ex

        Finally
            DBCon.Close()
        End Try

        Return retval

    End Function

    ''' <summary>
    ''' Returns every area row with no filter, sorted by stat_area and then sub_area. An empty table
    ''' gives an empty list, not Nothing.
    ''' </summary>
    Public Function GetRecords() As List(Of Area)

        Dim retval As New List(Of Area)
        Dim DBCon As SQLiteConnection = GetConnection()
        Dim DBCmd As New SQLiteCommand

        DBCmd.Connection = DBCon

        DBCmd.CommandText = "SELECT * FROM area ORDER BY stat_area, sub_area"

        Try
            DBCon.Open()

            Dim Reader As SQLiteDataReader = DBCmd.ExecuteReader()

            Dim obj As Area

            While Reader.Read

                obj = GetArea(Reader)

                retval.Add(obj)

            End While

            Reader.Close()

        Catch ex As SQLiteException

            LogManager.LogException(ex.Message)
            Throw ex

        Finally
            DBCon.Close()
        End Try

        Return retval

    End Function

    ''' <summary>
    ''' Returns sub-areas other than the 'All' placeholder for which Contains(sub_area, '-') or
    ''' ContainsLetter(sub_area) is true. Passing NullInt drops the stat_area condition and covers
    ''' every stat area; any other value limits the result to that stat area. Unlike the
    ''' parameterless overload, this one does not filter on programs or sync state.
    ''' </summary>
    Public Function GetRecordsExcludeAll(ByVal StatArea As Integer) As List(Of Area)

        Dim retval As New List(Of Area)
        Dim DBCon As SQLiteConnection = GetConnection()
        Dim DBCmd As New SQLiteCommand
        Dim exclude As String = ""

        If StatArea <> NullInt Then
            exclude = "WHERE stat_area = @StatArea AND sub_area <> 'All' AND (" & _
                "Contains(area.sub_area, '-') OR " & _
                "ContainsLetter(area.sub_area)) " & IIf(False, "AND  InProgramList(area.programs) = 1 AND area.synced_with_CREST = 1 ", "")
        Else
            exclude = "WHERE sub_area <> 'All' AND (" & _
                "Contains(area.sub_area, '-') OR " & _
                "ContainsLetter(area.sub_area)) " & IIf(False, "AND  InProgramList(area.programs) = 1 AND area.synced_with_CREST = 1 ", "")
        End If

        DBCmd.Connection = DBCon

        ' Each WHERE string ends in a space, so appending ORDER BY still yields valid SQL.
        DBCmd.CommandText = "SELECT * FROM area " & exclude & "ORDER BY stat_area, sub_area"

        DBCmd.Parameters.Clear()
        DBCmd.Parameters.AddWithValue("StatArea", StatArea)

        Try
            DBCon.Open()

            Dim Reader As SQLiteDataReader = DBCmd.ExecuteReader()

            Dim obj As Area = Nothing

            While Reader.Read

                obj = GetArea(Reader)

                retval.Add(obj)

            End While

            Reader.Close()

        Catch ex As SQLiteException

            LogManager.LogException(ex.Message)
            Throw ex

        Finally
            DBCon.Close()
        End Try

        Return retval

    End Function

    ''' <summary>
    ''' Applies the same sub-area filter as the overload above, but keeps only rows whose programs
    ''' pass InProgramList and whose synced_with_CREST is set. Both tests compare against the single
    ''' bound True parameter.
    ''' </summary>
    Public Function GetRecordsExcludeAll() As List(Of Area)

        Dim retval As New List(Of Area)
        Dim DBCon As SQLiteConnection = GetConnection()
        Dim DBCmd As New SQLiteCommand

        DBCmd.Connection = DBCon

        DBCmd.CommandText = "SELECT area.* " & _
                            "FROM area " & _
                            "WHERE sub_area <> 'All' AND " & _
                                "InProgramList(programs) = @True AND " & _
                                "synced_with_CREST = @True AND (" & _
                                "Contains(area.sub_area, '-') OR " & _
                                "ContainsLetter(area.sub_area)) " & _
                            "ORDER BY stat_area, sub_area"

        DBCmd.Parameters.Clear()
        DBCmd.Parameters.AddWithValue("True", True)

        Try
            DBCon.Open()

            Dim Reader As SQLiteDataReader = DBCmd.ExecuteReader()

            Dim obj As Area = Nothing

            While Reader.Read

                obj = GetArea(Reader)

                retval.Add(obj)

            End While

            Reader.Close()

        Catch ex As SQLiteException

            LogManager.LogException(ex.Message)
            Throw ex

        Finally
            DBCon.Close()
        End Try

        Return retval

    End Function

    ''' <summary>
    ''' Lists the areas that at least one location refers to. The join starts from location, so each
    ''' location yields a row, and DISTINCT folds locations that share a stat_area and sub_area into
    ''' one area.
    ''' </summary>
    Public Function GetAreasWithLocations() As List(Of Area)

        Dim retval As New List(Of Area)
        Dim DBCon As SQLiteConnection = GetConnection()
        Dim DBCmd As New SQLiteCommand

        DBCmd.Connection = DBCon

        DBCmd.CommandText = "SELECT DISTINCT area.* " &
            "FROM location LEFT JOIN area ON location.stat_area = area.stat_area AND location.sub_area = area.sub_area " &
            "ORDER BY stat_area, sub_area"

        Try
            DBCon.Open()

            Dim Reader As SQLiteDataReader = DBCmd.ExecuteReader()

            Dim obj As Area = Nothing

            While Reader.Read

                obj = GetArea(Reader)

                retval.Add(obj)

            End While

            Reader.Close()

        Catch ex As SQLiteException

            LogManager.LogException(ex.Message)
            Throw ex

        Finally
            DBCon.Close()
        End Try

        Return retval

    End Function

    ''' <summary>
    ''' Returns only the sub_area text for one stat area, limited to rows that pass InProgramList
    ''' and are synced with CREST. A stat area whose rows are all unsynced therefore yields an empty
    ''' list.
    ''' </summary>
    Public Function GetSubAreaRecords(ByVal StatArea As Integer) As List(Of String)

        Dim retval As New List(Of String)
        Dim DBCon As SQLiteConnection = GetConnection()
        Dim DBCmd As New SQLiteCommand

        DBCmd.Connection = DBCon

        DBCmd.CommandText = "SELECT area.* " & _
                            "FROM area " & _
                            "WHERE stat_area = @StatArea " & _
                                "AND InProgramList(programs) = @True " & _
                                "AND synced_with_CREST = @True " & _
                            "ORDER BY sub_area"

        DBCmd.Parameters.Clear()
        DBCmd.Parameters.Add(New SQLiteParameter("StatArea", StatArea))
        DBCmd.Parameters.Add(New SQLiteParameter("True", True))

        Try
            DBCon.Open()

            Dim Reader As SQLiteDataReader = DBCmd.ExecuteReader()
            Dim SubArea As String

            While Reader.Read

                SubArea = Reader.Item("sub_area").ToString
                retval.Add(SubArea)

            End While

            Reader.Close()

        Catch ex As SQLiteException

            LogManager.LogException(ex.Message)
            Throw ex

        Finally
            DBCon.Close()
        End Try

        Return retval

    End Function

    ''' <summary>
    ''' Returns each stat_area that has at least one row passing the program and sync filters, once,
    ''' as a string.
    ''' </summary>
    Public Function GetStatAreaRecords() As List(Of String)

        Dim retval As New List(Of String)
        Dim DBCon As SQLiteConnection = GetConnection()
        Dim DBCmd As New SQLiteCommand

        DBCmd.Connection = DBCon

        DBCmd.CommandText = "SELECT DISTINCT stat_area " & _
                            "FROM area " & _
                            "WHERE InProgramList(programs) = @True AND synced_with_CREST = @True " & _
                            "ORDER BY stat_area"

        DBCmd.Parameters.Clear()
        DBCmd.Parameters.AddWithValue("True", True)

        Try
            DBCon.Open()

            Dim Reader As SQLiteDataReader = DBCmd.ExecuteReader()
            Dim StatArea As String

            While Reader.Read

                ' Goes through Integer before ToString, so the text is the number's plain decimal
                ' form; for example, 12 becomes "12".
                StatArea = CType(Reader.Item("stat_area"), Integer).ToString
                retval.Add(StatArea)

            End While

            Reader.Close()

        Catch ex As SQLiteException

            LogManager.LogException(ex.Message)
            Throw ex

        Finally
            DBCon.Close()
        End Try

        Return retval

    End Function

    ''' <summary>
    ''' Returns the command unexecuted and with no connection, so the caller must attach one. The
    ''' subquery joins both key parts with '|' and keeps an area only when some location has the
    ''' same pair; for example, stat_area 12 and sub_area All both give the key '12|All'.
    ''' </summary>
    Public Function GetExportRecordsForXML() As SQLiteCommand

        Dim DBCmd As New SQLiteCommand

        DBCmd.CommandText = "SELECT * FROM area " & _
            " WHERE stat_area || '|' || sub_area IN (SELECT stat_area || '|' || sub_area FROM location)" & _
            "ORDER BY stat_area, sub_area"

        Return DBCmd

    End Function

    ''' <summary>
    ''' Like the export command, it comes back with no connection, and it selects every area row
    ''' regardless of locations.
    ''' </summary>
    Public Function GetImportRecordsForXML() As SQLiteCommand

        Dim DBCmd As New SQLiteCommand

        DBCmd.CommandText = "SELECT * FROM area" & _
            " ORDER BY stat_area, sub_area"

        Return DBCmd

    End Function
#End Region

#Region " INSERT "
    ''' <summary>
    ''' Inserts only the two key columns, leaving crest_code, programs, the sync flag and
    ''' last_updated to whatever the table gives unset columns. ExecuteStatement supplies the
    ''' connection, and its Boolean result is passed back.
    ''' </summary>
    Public Function InsertRecord(ByVal StatArea As Integer, ByVal SubArea As String) As Boolean

        Dim DBCmd As New SQLiteCommand

        DBCmd.CommandText = "INSERT INTO area(" & _
                "stat_area, " & _
                "sub_area) " & _
            "VALUES(" & _
                "@StatArea, " & _
                "@SubArea)"

        DBCmd.Parameters.Clear()
        DBCmd.Parameters.Add(New SQLiteParameter("StatArea", StatArea))
        DBCmd.Parameters.Add(New SQLiteParameter("SubArea", SubArea))

        Dim retval As Boolean = False

        Try

            retval = ExecuteStatement(DBCmd)

        Catch ex As SQLiteException

            LogManager.LogException(ex.Message)
            Throw ex

        End Try

        Return retval

    End Function

#End Region

#Region " UPDATE "
    ''' <summary>
    ''' Rewrites the row found by its old key, so the key itself can change, and overwrites every
    ''' column, including crest_code and programs. StatAreaOld is a String while the new StatArea is
    ''' an Integer, so the old stat area is passed as text.
    ''' </summary>
    Public Function UpdateRecord(ByVal StatArea As Integer, _
      ByVal SubArea As String, _
      ByVal CrestCode As String, _
      ByVal SyncedWithCREST As Boolean, _
      ByVal LastUpdated As Date, _
      ByVal Programs As String, _
      ByVal StatAreaOld As String, _
      ByVal SubAreaOld As String) As Boolean

        Dim DBCmd As New SQLiteCommand

        DBCmd.CommandText = "UPDATE area" & _
            " SET stat_area = @StatArea," & _
            " sub_area = @SubArea," & _
            " crest_code = @CrestCode," & _
            " synced_with_CREST = @SyncedWithCREST," & _
            " last_updated = @LastUpdated," & _
            " programs = @Programs " & _
            " WHERE stat_area = @StatAreaOld " & _
            " AND sub_area = @SubAreaOld"

        DBCmd.Parameters.Clear()
        DBCmd.Parameters.AddWithValue("StatArea", StatArea)
        DBCmd.Parameters.AddWithValue("SubArea", SubArea)
        DBCmd.Parameters.AddWithValue("CrestCode", CrestCode)
        DBCmd.Parameters.AddWithValue("SyncedWithCREST", SyncedWithCREST)
        ' A Date cannot hold Nothing, so Nothing here means Date.MinValue. That value is stored as
        ' NULL, which matches how GetArea reads NULL back.
        If LastUpdated = Nothing Then
            DBCmd.Parameters.AddWithValue("LastUpdated", DBNull.Value)
        Else
            DBCmd.Parameters.AddWithValue("LastUpdated", LastUpdated)
        End If
        DBCmd.Parameters.AddWithValue("Programs", Programs)
        DBCmd.Parameters.AddWithValue("StatAreaOld", StatAreaOld)
        DBCmd.Parameters.AddWithValue("SubAreaOld", SubAreaOld)

        Dim retval As Boolean = False

        Try

            retval = ExecuteStatement(DBCmd)

        Catch ex As SQLiteException

            LogManager.LogException(ex.Message)
            Throw ex

        End Try

        Return retval

    End Function


#End Region

#Region " DELETE "
    ''' <summary>
    ''' Removes the row with the given key and reports whatever ExecuteStatement returns.
    ''' </summary>
    Public Function DeleteRecord(ByVal StatArea As Integer, ByVal SubArea As String) As Boolean

        Dim DBCmd As New SQLiteCommand

        DBCmd.CommandText = "DELETE " & _
            "FROM area " & _
            " WHERE stat_area = @StatArea " & _
            " AND sub_area = @SubArea"

        DBCmd.Parameters.Clear()
        DBCmd.Parameters.AddWithValue("StatArea", StatArea)
        DBCmd.Parameters.AddWithValue("SubArea", SubArea)

        Dim retval As Boolean = False

        Try

            retval = ExecuteStatement(DBCmd)

        Catch ex As SQLiteException

            LogManager.LogException(ex.Message)
            Throw ex

        End Try

        Return retval

    End Function

#End Region

#Region "CREST"
    Public Sub DeleteOldLookupCodes(IgnoreList As String, ActionCommand As SQLiteCommand) Implements CRESTManager.SyncableObject.DeleteOldLookupCodes
        ' Areas are not deleted or deprecated, as this aligns with the business logic 
        ' ("Location names/areas do not 'go away' - if used in the field in the past, that 
        ' is acceptable, and are historical 'information' on the presence of a specie in an area")
    End Sub

    ''' <summary>
    ''' Builds a single-quoted, comma-separated list of the fetched codes that pass ForRecELog; for
    ''' example, codes A1 and B2 give 'A1','B2' once the trailing comma is trimmed. If no code
    ''' passes, the result is an empty string.
    ''' </summary>
    Public Function GetCodeString() As String Implements CRESTManager.SyncableObject.GetCodeString
        Dim codestr As String = ""
        Dim i As Integer

        For i = 0 To m_StandardAreas.Length - 1
            If CRESTManager.ForRecELog(m_StandardAreas(i).Projects) Then
                codestr &= "'" & m_StandardAreas(i).Code & "',"
            End If
        Next 'i

        codestr = codestr.TrimEnd(","c)

        Return codestr
    End Function

    Public Function GetCrestLookupCode() As CREST.API.Code.CrestLookupCodes Implements CRESTManager.SyncableObject.GetCrestLookupCode
        Return CrestLookupCodes.StandardAreas
    End Function

    Public Function GetErrorMessages() As String Implements CRESTManager.SyncableObject.GetErrorMessages
        Return m_ErrorMessages
    End Function

    ''' <summary>
    ''' Runs on the caller's command, so it shares that command's connection and any transaction,
    ''' and it replaces the CommandText. An empty table, or one where every last_updated is NULL,
    ''' makes MAX return NULL and the result Nothing.
    ''' </summary>
    Public Function GetLastUpdate(ByVal SelectCommand As SQLiteCommand) As Date Implements CRESTManager.SyncableObject.GetLastUpdate
        SelectCommand.CommandText = "SELECT MAX(last_updated) FROM area"

        Dim LastUpdated As Object = SelectCommand.ExecuteScalar

        If LastUpdated Is DBNull.Value Then
            Return Nothing
        Else
            Return CType(LastUpdated, Date)
        End If
    End Function

    ''' <summary>
    ''' Fetches all standard-area codes into m_StandardAreas and returns True on success. Any
    ''' exception is logged, stored in m_ErrorMessages and turned into False. A Nothing result from
    ''' the client makes the Length access below throw, so that case also ends in False with
    ''' m_StandardAreas left Nothing.
    ''' </summary>
    Public Function GetLookupCodes(ByVal CrestRC As CREST.API.CrestRemoteClient, ByVal LastUpdated As Date) As Boolean Implements CRESTManager.SyncableObject.GetLookupCodes
        Try
            ' synch the last 24h
            LastUpdated = DateAdd(DateInterval.Day, -1, Date.Now)

            ' Get lookups
            ' Note: CREST has a lastupdate > date(1970) for all areas, so there is currently
            '   no benefit of filtering lastupdate for areas.
            m_StandardAreas = CrestRC.GetLookupCodes(Of CREST.API.CrestRemoteService.StandardAreaCodeDTO)(CrestLookupCodes.StandardAreas, Nothing, False, False)

            Dim i As Integer
            For i = 0 To m_StandardAreas.Length - 1
                If m_StandardAreas(i).Value = "PFMA 1" Then
                    Console.WriteLine("Stop")
                End If
            Next 'i

            Return True

        Catch ex As Exception
            LogManager.LogException(ex.Message)
            m_ErrorMessages = ex.Message & vbNewLine

        End Try

        Return False
    End Function

    Public Function GetObjectName() As String Implements CRESTManager.SyncableObject.GetObjectName
        Return "Areas"
    End Function

    Public Function GetTableNames() As String() Implements CRESTManager.SyncableObject.GetTableNames
        Dim retval(0) As String

        retval(0) = "area"

        Return retval
    End Function

    ''' <summary>
    ''' Applies the fetched codes in two passes over the same array, on the caller's command and
    ''' therefore its connection. The first pass refreshes or adds area rows. The second derives
    ''' location rows from area rows found by crest_code, so it must follow the first. Only codes
    ''' passing ForRecELog are used, and the method returns at once when no fetch has succeeded.
    ''' </summary>
    Public Sub UpdateLookupCodes(ByVal ActionCommand As SQLiteCommand, ByVal LastUpdated As Date, ByVal DateNow As Date) Implements CRESTManager.SyncableObject.UpdateLookupCodes
        If m_StandardAreas Is Nothing Then
            Exit Sub
        End If

        Dim i As Integer
        Dim StatAreaStr As String, SubAreaStr As String
        Dim StatAreaNameStr As String, SubAreaNameStr As String
        Dim SubStr As String

        For i = 0 To m_StandardAreas.Length - 1
            Dim LookupCode As CREST.API.CrestRemoteService.StandardAreaCodeDTO = m_StandardAreas(i)

            If CRESTManager.ForRecELog(LookupCode.Projects) AndAlso LookupCode.Value.StartsWith("PFMA ") Then
                StatAreaStr = ""
                SubAreaStr = ""

                ' The prefix is stripped and the rest is split on the hyphen. 'PFMA 12-3' gives
                ' stat area '12' and sub-area '12-3', while 'PFMA 12' gives stat area '12' and
                ' sub-area 'All'.
                If LookupCode.Value.Contains("-") Then
                    StatAreaStr = LookupCode.Value.Replace("PFMA ", "").Trim.Split("-"c)(0).Trim
                    SubAreaStr = LookupCode.Value.Replace("PFMA ", "").Trim.Split("-"c)(1).Trim
                    SubAreaStr = StatAreaStr & "-" & SubAreaStr
                Else
                    StatAreaStr = LookupCode.Value.Replace("PFMA ", "").Trim
                    SubAreaStr = "All"
                End If

                ' Refreshes an existing row matched by crest_code only when its last_updated is
                ' NULL or older than LastUpdated, and leaves its stat_area and sub_area unchanged.
                ActionCommand.CommandText = "UPDATE area SET " & _
                                                "last_updated = @DateNow, " & _
                                                "synced_with_CREST = @True, " & _
                                                "programs = @Programs " & _
                                            "WHERE crest_code = @ID AND " & _
                                                "(last_updated IS NULL OR last_updated < @LastUpdated) "
                ' StatArea and SubArea are not used by the UPDATE. They are bound now because the
                ' INSERT below only swaps CommandText and reuses these parameters.
                ActionCommand.Parameters.Clear()
                ActionCommand.Parameters.AddWithValue("ID", LookupCode.Code)
                ActionCommand.Parameters.AddWithValue("StatArea", StatAreaStr)
                ActionCommand.Parameters.AddWithValue("SubArea", SubAreaStr)
                ActionCommand.Parameters.AddWithValue("LastUpdated", LastUpdated)
                ActionCommand.Parameters.AddWithValue("DateNow", DateNow)
                ActionCommand.Parameters.AddWithValue("True", 1)
                ActionCommand.Parameters.AddWithValue("Programs", LookupCode.Programs)
                ActionCommand.Parameters.AddWithValue("Deprecated", 0)

                ' Zero affected rows means either no row has this crest_code or the row is already
                ' current. INSERT OR IGNORE then adds a new row, or silently skips it where a
                ' table constraint would reject it.
                If ActionCommand.ExecuteNonQuery < 1 Then
                    ActionCommand.CommandText = "INSERT OR IGNORE INTO area(" &
                        "stat_area, " &
                        "sub_area, " &
                        "last_updated, " &
                        "synced_with_CREST, " &
                        "programs, " &
                        "crest_code) " &
                    "VALUES(" &
                        "@StatArea, " &
                        "@SubArea, " &
                        "@DateNow, " &
                        "@True, " &
                        "@Programs, " &
                        "@ID)"
                    ActionCommand.ExecuteNonQuery()
                End If
            End If
        Next 'i

        For i = 0 To m_StandardAreas.Length - 1
            Dim LookupCode As CREST.API.CrestRemoteService.StandardAreaCodeDTO = m_StandardAreas(i)

            ' A code with a parent becomes a location under an existing area. The INSERT ...
            ' SELECT copies stat_area and sub_area from the area row whose crest_code equals the
            ' bound key, and inserts nothing if no such row exists.
            If CRESTManager.ForRecELog(LookupCode.Projects) AndAlso LookupCode.ParentCode <> Nothing AndAlso LookupCode.ParentCode <> "" Then
                SubAreaNameStr = ""
                SubAreaStr = ""
                StatAreaNameStr = ""
                SubStr = ""

                ' For 'PFMA 12-3', the location name is 'Sub Area 12-3' and the key matched
                ' against crest_code is '12-3'. Otherwise, the code's own Value is the name and
                ' its ParentCode is the key.
                If LookupCode.Value.StartsWith("PFMA ") AndAlso LookupCode.Value.Contains("-") Then
                    StatAreaNameStr = LookupCode.Value.Replace("PFMA ", "").Trim.Split("-"c)(0).Trim
                    SubAreaNameStr = LookupCode.Value.Replace("PFMA ", "").Trim.Split("-"c)(1).Trim
                    SubAreaNameStr = StatAreaNameStr & "-" & SubAreaNameStr

                    ' calculate name to insert (assume area/subarea format "Area/Sub Area")
                    SubStr = "Sub Area " & SubAreaNameStr
                    StatAreaStr = SubAreaNameStr
                Else
                    ' calculate name to insert (assume "Area/Sub Area" is name)
                    SubStr = LookupCode.Value
                    StatAreaStr = LookupCode.ParentCode
                End If

                ActionCommand.CommandText = "INSERT OR IGNORE INTO location(" &
                    "location_name, " &
                    "stat_area, " &
                    "sub_area) " &
                    "SELECT " &
                        "@Name, " &
                        "stat_area, " &
                        "sub_area " &
                    "FROM area WHERE crest_code = @ParentCode"
                ActionCommand.Parameters.Clear()
                ActionCommand.Parameters.AddWithValue("Name", SubStr)
                ActionCommand.Parameters.AddWithValue("ParentCode", StatAreaStr)

                ActionCommand.ExecuteNonQuery()
            ElseIf CRESTManager.ForRecELog(LookupCode.Projects) AndAlso LookupCode.Value.StartsWith("PFMA ") Then
                ActionCommand.CommandText = "INSERT OR IGNORE INTO location(" &
                    "location_name, " &
                    "stat_area, " &
                    "sub_area) " &
                    "VALUES(" &
                        "@Name, " &
                        "@StatArea, " &
                        "'All')"
                ActionCommand.Parameters.Clear()
                ActionCommand.Parameters.AddWithValue("Name", "Area " & LookupCode.Code)
                ActionCommand.Parameters.AddWithValue("StatArea", LookupCode.Code)

                ActionCommand.ExecuteNonQuery()
            End If
        Next 'i

    End Sub
#End Region

End Class
