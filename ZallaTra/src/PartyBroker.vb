' Keeps the local party table in step with party codes from two sources: lists passed in by
' callers, and the CREST lookup service through the CRESTManager.SyncableObject contract.
' GetLookupCodes stores the remote codes in m_Parties or records the error message. GetCodeString
' and UpdateLookupCodes read that array, so the fetch must run first. UpsertRecord and
' InsertPartyUpdateLodge write through InsertParty in their own transactions, while the sync
' methods use a command the caller supplies. DeleteOldLookupCodes removes parties no lodge refers
' to.
Imports System.Data.SQLite
Imports CREST.API

Public Class PartyBroker
    Inherits RelationalBroker
    Implements CRESTManager.SyncableObject

#Region "VARIABLES"
    ''' <summary>
    ''' Filled by GetLookupCodes and Nothing until a fetch succeeds; UpdateLookupCodes exits early
    ''' while it is Nothing.
    ''' </summary>
    Private m_Parties As CrestRemoteService.PartyCodeDTO() = Nothing
    ''' <summary>
    ''' Holds the message of the last failed fetch for GetErrorMessages; a later successful fetch
    ''' does not clear it.
    ''' </summary>
    Private m_ErrorMessage As String = ""
#End Region

#Region "METHODS"

    ' returns a Party object from a data reader
    Private Shared Function GetParty(ByVal reader As SQLiteDataReader) As Party
        ' A null last_update becomes Nothing rather than a DBNull assignment; code is assigned as
        ' read while Name goes through ToString.
        Dim party As New Party()
        With party
            .Code = reader("code")
            .Name = reader("Name").ToString()
            If Not reader("last_update") Is DBNull.Value Then
                .LastUpdate = reader("last_update")
            Else
                .LastUpdate = Nothing
            End If

        End With
        Return party
    End Function

    ' returns a list of all Party objects 
    Public Function GetRecords() As List(Of Party)
        Dim SQLCommand As New SQLiteCommand()
        Dim Connection As SQLiteConnection = GetConnection()
        Dim PartyList As New List(Of Party)

        SQLCommand.Connection = Connection
        SQLCommand.CommandText = "SELECT * FROM party"

        ' Errors are logged and swallowed, so a failure returns whatever rows were read before it,
        ' possibly an empty list.
        Try
            Connection.Open()
            Dim party As Party
            Dim reader As SQLiteDataReader = SQLCommand.ExecuteReader()
            party = Nothing
            While reader.Read()
                party = GetParty(reader)
                PartyList.Add(party)
            End While
        Catch ex As Exception
            ' Log error
            LogManager.LogException(ex.Message)
        Finally
            Connection.Close()
        End Try
        Return PartyList
    End Function

    ' Inserts or updates code tables when returned from web service
    Public Function UpsertRecord(ByVal PartyList As List(Of Party)) As Boolean
        Dim ActionCommand As SQLiteCommand = Nothing
        Dim Transaction As SQLiteTransaction = Nothing
        ' Start a database connection and transaction
        Dim Connection As SQLiteConnection = GetConnection()
        Dim UpsertResult As Boolean = False

        Try
            ' Open database connection and transaction
            RelationalBroker.StartTransaction(Connection, ActionCommand, Transaction)

            ' Each party goes through InsertParty on the shared command; any exception rolls back
            ' the whole batch and returns False.
            For i As Integer = 0 To PartyList.Count - 1
                InsertParty(PartyList(i).Code, PartyList(i).Name, PartyList(i).LastUpdate, ActionCommand)
            Next
            'close the transaction
            Transaction.Commit()
            UpsertResult = True
        Catch ex As Exception
            ' For errors, roll back
            If Transaction IsNot Nothing Then Transaction.Rollback()
            ' Log error
            LogManager.LogException(ex.Message)
        Finally
            ' Close database connection
            Connection.Close()
        End Try
        Return UpsertResult

    End Function

    ''' <summary>
    ''' Expects a command on an open transaction and uses it both for the existence check and for
    ''' the write, clearing parameters before each statement.
    ''' </summary>
    Private Sub InsertParty(ByVal Code As String, ByVal Name As String, ByVal LastUpdate As DateTime, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "SELECT COUNT(*) FROM party WHERE code = @Code"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("Code", Code)

        Dim result As Object = ActionCommand.ExecuteScalar()

        ' A count of zero means the code is not stored yet, so it is inserted.
        If result = 0 Then
            ActionCommand.CommandText = "INSERT INTO party (code, name, last_update) VALUES(@Code, @Name, @LastUpdate)"
            ActionCommand.Parameters.Clear()
            ActionCommand.Parameters.AddWithValue("Code", Code)
            ActionCommand.Parameters.AddWithValue("Name", Name)
            ActionCommand.Parameters.AddWithValue("LastUpdate", LastUpdate)
            ActionCommand.ExecuteNonQuery()
        Else
            ' Only overwrites when the stored last_update is older than the incoming one. A row
            ' with an equal or newer date stays untouched, and so does a row whose last_update is
            ' null, because comparing null gives no match.
            ActionCommand.CommandText = "UPDATE party SET name = @Name, last_update = @LastUpdate WHERE last_update < @LastUpdate AND code = @Code"
            ActionCommand.Parameters.Clear()
            ActionCommand.Parameters.AddWithValue("Code", Code)
            ActionCommand.Parameters.AddWithValue("Name", Name)
            ActionCommand.Parameters.AddWithValue("LastUpdate", LastUpdate)
            ActionCommand.ExecuteNonQuery()
        End If

    End Sub

    ''' <summary>
    ''' Adds or refreshes a party named after the lodge and points that lodge at it, both in one
    ''' transaction. Only SQLite errors are caught; other exceptions propagate after the connection
    ''' closes.
    ''' </summary>
    Public Function InsertPartyUpdateLodge(ByVal LodgeName As String, ByVal Code As String, ByVal LastUpdate As DateTime) As Boolean
        Dim InsertResult As Boolean = False

        Dim Connection As SQLiteConnection = GetConnection()
        Dim ActionCommand As SQLiteCommand = Nothing
        Dim Transaction As SQLiteTransaction = Nothing

        Try
            RelationalBroker.StartTransaction(Connection, ActionCommand, Transaction)
            InsertParty(Code, LodgeName, LastUpdate, ActionCommand)

            ' Updates every lodge row with that name; if no lodge matches, nothing changes but the
            ' transaction still commits and returns True.
            ActionCommand.CommandText = "UPDATE lodge SET party_code = @Code WHERE lodge_name = @LodgeName"
            ActionCommand.Parameters.Clear()
            ActionCommand.Parameters.AddWithValue("Code", Code)
            ActionCommand.Parameters.AddWithValue("LodgeName", LodgeName)
            ActionCommand.ExecuteNonQuery()

            'close the transaction
            Transaction.Commit()
            InsertResult = True
        Catch ex As SQLiteException
            ' For errors, roll back
            If Transaction IsNot Nothing Then Transaction.Rollback()
            ' Log error
            LogManager.LogException(ex.Message)
        Finally
            ' Close database connection
            Connection.Close()
        End Try
        Return InsertResult
    End Function

    ' Deletes parties that are not used by any lodge
    Public Sub DeleteOldLookupCodes(ByVal IgnoreList As String, ByVal ActionCommand As SQLiteCommand) Implements CRESTManager.SyncableObject.DeleteOldLookupCodes
        ' Runs on the caller's command, and so within any transaction that command carries,
        ' deleting each party whose code no lodge's party_code refers to.
        Dim CodeSelect As String = "SELECT party_code FROM lodge"

        ActionCommand.CommandText = "DELETE FROM party WHERE code NOT IN (" & CodeSelect & ")"
        ActionCommand.ExecuteNonQuery()
    End Sub

    ' Returns a string for SQL WHERE code IN clause from lookup codes list
    Public Function GetCodeString() As String Implements CRESTManager.SyncableObject.GetCodeString
        ' Builds a quoted list such as 'A','B' from the fetched parties that pass ForRecELog and
        ' trims the trailing comma; with no match the result is an empty string. It reads
        ' m_Parties, so GetLookupCodes must have run first.
        Dim CodeStr As String = ""


        For i As Integer = 0 To m_Parties.Length - 1
            If CRESTManager.ForRecELog(m_Parties(i).Projects) Then CodeStr = CodeStr & "'" & m_Parties(i).Code & "',"
        Next
        CodeStr = CodeStr.TrimEnd(",")

        Return CodeStr
    End Function

    Public Function GetCrestLookupCode() As Code.CrestLookupCodes Implements CRESTManager.SyncableObject.GetCrestLookupCode
        Return CREST.API.Code.CrestLookupCodes.Party
    End Function

    Public Function GetErrorMessages() As String Implements CRESTManager.SyncableObject.GetErrorMessages
        Return m_ErrorMessage
    End Function

    Public Function GetLastUpdate(ByVal SelectCommand As SQLiteCommand) As Date Implements CRESTManager.SyncableObject.GetLastUpdate
        ' MAX yields null on an empty table, which is returned as Nothing; otherwise the newest
        ' stored date is converted with CDate.
        SelectCommand.CommandText = "SELECT MAX(last_update) FROM party"
        Dim result As Object = SelectCommand.ExecuteScalar()
        If result Is DBNull.Value Then Return Nothing
        Return CDate(result)
    End Function

    ''' <summary>
    ''' On success the party DTOs replace m_Parties and the result is True; on any exception the
    ''' message is kept for GetErrorMessages, m_Parties is left as it was, and the result is False.
    ''' </summary>
    Public Function GetLookupCodes(ByVal CrestRC As CrestRemoteClient, ByVal LastUpdated As Date) As Boolean Implements CRESTManager.SyncableObject.GetLookupCodes
        Dim LastUpdateParam As DateTime? = Nothing
        Try
            m_Parties = CrestRC.GetLookupCodes(Of CrestRemoteService.PartyCodeDTO)(Code.CrestLookupCodes.Party, LastUpdateParam, False, False)
            Return True
        Catch ex As Exception
            m_ErrorMessage = ex.Message
        End Try
        Return False
    End Function

    Public Function GetObjectName() As String Implements CRESTManager.SyncableObject.GetObjectName
        Return "Party"
    End Function

    Public Function GetTableNames() As String() Implements CRESTManager.SyncableObject.GetTableNames
        ' A one-element array, since party is the only table this object syncs.
        Dim TableNames(0) As String
        TableNames(0) = "party"
        Return TableNames
    End Function

    ''' <summary>
    ''' For each fetched party passing ForRecELog, first tries an update that only touches a row
    ''' whose last_update is null or older than LastUpdated, stamping it with DateNow and the DTO's
    ''' Value as name.
    ''' </summary>
    Public Sub UpdateLookupCodes(ByVal ActionCommand As SQLiteCommand, ByVal LastUpdated As Date, ByVal DateNow As Date) Implements CRESTManager.SyncableObject.UpdateLookupCodes
        If m_Parties Is Nothing Then Exit Sub
        'Update existing records, insert new records

        For Each Party As CrestRemoteService.PartyCodeDTO In m_Parties
            If CRESTManager.ForRecELog(Party.Projects) Then
                ActionCommand.CommandText = "UPDATE party SET name = @Name, last_update = @DateNow WHERE code = @ID AND (last_update IS NULL OR last_update < @LastUpdated)"
                ActionCommand.Parameters.Clear()
                ActionCommand.Parameters.AddWithValue("ID", Party.Code)
                ActionCommand.Parameters.AddWithValue("LastUpdated", LastUpdated)
                ActionCommand.Parameters.AddWithValue("DateNow", DateNow)
                ActionCommand.Parameters.AddWithValue("Name", Party.Value)
                ' ExecuteNonQuery returns the rows changed; under 1 means the code is missing or
                ' its row is already newer. INSERT OR IGNORE then reuses the bound parameters and
                ' adds only codes that are missing.
                If ActionCommand.ExecuteNonQuery() < 1 Then
                    ActionCommand.CommandText = "INSERT OR IGNORE INTO party(code, name, last_update) VALUES(@ID, @Name, @DateNow)"
                    ActionCommand.ExecuteNonQuery()
                End If
            End If
        Next

    End Sub
#End Region
End Class
