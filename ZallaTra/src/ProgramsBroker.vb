' Keeps a local SQLite "programs" table in step with program lookup codes fetched from CREST, and
' reads that table back for the rest of the application. GetLookupCodes fills m_Programs from the
' remote client, and the other sync members then work from that cached array. GetCodeString and
' UpdateLookupCodes use only entries that pass CRESTManager.ForRecELog. DeleteOldLookupCodes and
' UpdateLookupCodes run on a caller-supplied command. GetLastUpdate and GetRecords query the table
' directly.
Imports System.Data.SQLite
Imports CREST.API

Public Class ProgramsBroker
	Inherits RelationalBroker
	Implements CRESTManager.SyncableObject

	''' <summary>
	''' DTOs from the most recent successful GetLookupCodes call; Nothing until that call succeeds.
	''' </summary>
	Private m_Programs() As CrestRemoteService.ProgramCodeDTO
	''' <summary>
	''' Message of the most recent GetLookupCodes failure, returned by GetErrorMessages.
	''' </summary>
	Private m_ErrorMessage As String = ""

	''' <summary>
	''' Maps one row to a Programs object; a NULL last_updated becomes Date.MinValue so callers
	''' never see DBNull.
	''' </summary>
	Private Shared Function GetPrograms(ByVal reader As SQLiteDataReader) As Programs
		Return New Programs With {.Code = reader("code").ToString, _
									.ProgramName = reader("program_name").ToString, _
									.LastUpdated = If(reader("last_updated") Is DBNull.Value, Date.MinValue, CDate(reader("last_updated"))), _
									.SyncedWithCREST = CBool(reader("synced_with_CREST"))}
	End Function

	Public Function GetRecords(IncludeNotSynced As Boolean) As List(Of Programs)
		Dim lst As New List(Of Programs)
		Dim conn As SQLiteConnection = GetConnection()
		Dim cmd As New SQLiteCommand
		cmd.Connection = conn
		' With IncludeNotSynced True there is no WHERE clause and every row is returned; the @True
		' parameter is still added but unused. Rows come back sorted by program_name.
		cmd.CommandText = "SELECT * FROM programs " & IIf(IncludeNotSynced, "", "WHERE synced_with_CREST = @True ") &
							"ORDER BY program_name"
		cmd.Parameters.Clear()
		cmd.Parameters.AddWithValue("True", True)
		Try
			conn.Open()
			Dim reader As SQLiteDataReader = cmd.ExecuteReader
			Dim program As Programs = Nothing
			While reader.Read
				program = GetPrograms(reader)
				lst.Add(program)
			End While
			reader.Close()
		Catch ex As SQLiteException
			LogManager.LogException(ex.Message)
			' The exception is logged, then rethrown; the Finally block still closes the
			' connection.
			Throw ex
		Finally
			conn.Close()
		End Try
		Return lst
	End Function

    Public Sub DeleteOldLookupCodes(ByVal IgnoreList As String, ByVal ActionCommand As SQLiteCommand) Implements CRESTManager.SyncableObject.DeleteOldLookupCodes
        ' Codes still referenced by config.crest_program or lodge.program_code are protected from
        ' deletion.
        Dim Query As String = "SELECT code FROM programs WHERE code IN (" & _
                                    "SELECT crest_program FROM config) OR code IN (" & _
                                    "SELECT program_code FROM lodge)"
        ' Removes unreferenced rows unless their code appears in IgnoreList; an empty IgnoreList
        ' drops that filter, so every unreferenced row is deleted.
        ActionCommand.CommandText = "DELETE FROM programs WHERE code NOT IN (" & _
                                        Query & ")" & _
                                        IIf(IgnoreList = "", "", " AND code NOT IN (" & IgnoreList & ")")
        ActionCommand.ExecuteNonQuery()
        ' Referenced rows that are not in IgnoreList are kept but flagged as not synced, so
        ' GetRecords(False) hides them.
        ActionCommand.CommandText = "UPDATE programs SET synced_with_CREST = @False WHERE code IN (" & _
                                        Query & ")" & _
                                        IIf(IgnoreList = "", "", " AND code NOT IN (" & IgnoreList & ")")
        ActionCommand.Parameters.AddWithValue("False", False)
        ActionCommand.ExecuteNonQuery()
    End Sub

    Public Function GetCodeString() As String Implements CRESTManager.SyncableObject.GetCodeString
        Dim CodeString As String = ""
        ' Builds a quoted, comma-separated list with embedded quotes doubled, e.g. codes A and O'B
        ' give 'A','O''B'. This is the shape DeleteOldLookupCodes splices into its NOT IN clause.
        For i As Integer = 0 To m_Programs.Length - 1
            If CRESTManager.ForRecELog(m_Programs(i).ProjectCode) Then
                CodeString &= "'" & If(m_Programs(i).Code, "").Replace("'", "''") & "',"
            End If
        Next
        CodeString = CodeString.TrimEnd(","c)
        Return CodeString
    End Function

    Public Function GetCrestLookupCode() As CREST.API.Code.CrestLookupCodes Implements CRESTManager.SyncableObject.GetCrestLookupCode
        Return Code.CrestLookupCodes.Programs
    End Function

    Public Function GetLastUpdate(ByVal SelectCommand As SQLiteCommand) As Date Implements CRESTManager.SyncableObject.GetLastUpdate
        SelectCommand.CommandText = "SELECT MAX(last_updated) FROM programs"
        Dim RetVal As Object = SelectCommand.ExecuteScalar
        ' MAX over an empty table, or over only NULL dates, yields DBNull, which is reported as
        ' Date.MinValue.
        If RetVal Is DBNull.Value Then Return Date.MinValue
        Return CDate(RetVal)
    End Function

    Public Function GetLookupCodes(ByVal CrestRC As CrestRemoteClient, ByVal LastUpdated As Date) As Boolean Implements CRESTManager.SyncableObject.GetLookupCodes
        Try
            LastUpdated = Nothing 'Get all codes
            m_Programs = CrestRC.GetLookupCodes(Of CrestRemoteService.ProgramCodeDTO)(Code.CrestLookupCodes.Programs, LastUpdated, False, False)
            For Each program As CrestRemoteService.ProgramCodeDTO In m_Programs
                If program Is Nothing Then
                ElseIf program.Projects Is Nothing Then
                ElseIf CRESTManager.ForRecELog(program.Projects) Then
                    Console.WriteLine("Stop")
                End If
            Next
            Return True
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            If ex.InnerException IsNot Nothing Then
                LogManager.LogException(ex.InnerException.Message)
            End If
            m_ErrorMessage = ex.Message
        End Try
        Return False
    End Function

    Public Function GetObjectName() As String Implements CRESTManager.SyncableObject.GetObjectName
        Return "Program"
    End Function

    Public Function GetTableNames() As String() Implements CRESTManager.SyncableObject.GetTableNames
        Return New String() {"programs"}
    End Function

    Public Sub UpdateLookupCodes(ByVal ActionCommand As SQLiteCommand, ByVal LastUpdated As Date, ByVal DateNow As Date) Implements CRESTManager.SyncableObject.UpdateLookupCodes
        If m_Programs Is Nothing Then Exit Sub
        For i As Integer = 0 To m_Programs.Length - 1
            With m_Programs(i)
                If CRESTManager.ForRecELog(.ProjectCode) Then
                    ' Overwrites a row only when its last_updated is NULL or older than
                    ' LastUpdated. Fresher local rows are left alone.
                    ActionCommand.CommandText = "UPDATE programs SET program_name = @Name, last_updated = @DateNow, synced_with_CREST = @True " &
                                                    "WHERE code = @Code AND (last_updated IS NULL OR last_updated < @LastUpdated)"
                    ActionCommand.Parameters.Clear()
                    ActionCommand.Parameters.AddWithValue("Name", .Value)
                    ActionCommand.Parameters.AddWithValue("Code", .Code)
                    ActionCommand.Parameters.AddWithValue("LastUpdated", LastUpdated)
                    ActionCommand.Parameters.AddWithValue("DateNow", DateNow)
                    ActionCommand.Parameters.AddWithValue("True", True)
                    ' Zero rows affected means either no row has this code or the row is not
                    ' stale. INSERT OR IGNORE reuses the same parameters to add the missing code,
                    ' and a row rejected by a table constraint is skipped without raising an
                    ' error.
                    If ActionCommand.ExecuteNonQuery < 1 Then
                        ActionCommand.CommandText = "INSERT OR IGNORE INTO programs(code, program_name, last_updated, synced_with_CREST) " & _
                                                        "VALUES(@Code, @Name, @DateNow, @True)"
                        ActionCommand.ExecuteNonQuery()
                    End If
                End If
            End With
        Next
    End Sub

    Public Function GetErrorMessages() As String Implements CRESTManager.SyncableObject.GetErrorMessages
        Return m_ErrorMessage
    End Function

End Class
