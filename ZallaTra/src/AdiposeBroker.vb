' Keeps a local SQLite adipose table in step with adipose codes fetched through a CREST remote
' client, and reads that table back as Adipose objects. GetLookupCodes stores the fetched DTO
' array in m_Adiposes, and both UpdateLookupCodes and GetCodeString read that array afterwards, so
' GetLookupCodes must run first. GetLastUpdate and UpdateLookupCodes use a command and connection
' supplied by the caller. Fetch errors are kept for GetErrorMessages rather than thrown.
Imports System.Data.SQLite
Imports CREST.API

Public Class AdiposeBroker
    Inherits RelationalBroker
    Implements CRESTManager.SyncableObject

    ''' <summary>
    ''' Holds the DTOs from the last successful fetch and stays Nothing until GetLookupCodes
    ''' succeeds.
    ''' </summary>
    Dim m_Adiposes As CrestRemoteService.AdiposeCodeDTO() = Nothing
    Dim m_ErrorMessage As String = ""

    ''' <summary>
    ''' Maps the reader's current row. A DBNull last_updated becomes Nothing, which is the default
    ''' Date.
    ''' </summary>
    Private Function GetAdipose(ByVal reader As SQLiteDataReader) As Adipose
        Dim a As New Adipose()
        With a
            .AdiposeName = reader("adipose_name").ToString
            .AdiposeCode = reader("adipose_code").ToString
            .Programs = reader("programs").ToString
            If reader("last_updated") IsNot DBNull.Value Then .LastUpdated = CType(reader("last_updated"), Date) Else .LastUpdated = Nothing
            .Archived = CType(reader("archived"), Boolean)
        End With
        Return a

    End Function


    ''' <summary>
    ''' Opens its own connection and loads every row of adipose. Any exception is logged and
    ''' rethrown, and the Finally block closes the connection either way.
    ''' </summary>
    Public Function GetRecords() As System.Collections.Generic.List(Of Adipose)

        Dim list As New List(Of Adipose)
        Dim a As Adipose = Nothing
        Dim ae_cmd As New SQLiteCommand
        Dim ae_con As SQLiteConnection = GetConnection()
        ae_cmd.Connection = ae_con
        ae_cmd.CommandText = "SELECT * FROM adipose"
        Try
            ae_con.Open()

            Dim dr As SQLiteDataReader = ae_cmd.ExecuteReader
            a = Nothing
            While dr.Read()
                a = GetAdipose(dr)
                list.Add(a)
            End While
            dr.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            ae_con.Close()
        End Try
        Return list
    End Function

    Public Sub DeleteOldLookupCodes(IgnoreList As String, ActionCommand As SQLiteCommand) Implements CRESTManager.SyncableObject.DeleteOldLookupCodes

    End Sub

    Public Function GetCodeString() As String Implements CRESTManager.SyncableObject.GetCodeString
        Dim CodeString As String = ""
        ' Only DTOs whose Projects pass ForRecELog are included, and each code is quoted. For
        ' example, codes A and B give 'A','B', after TrimEnd drops the last comma. The result is
        ' an empty string when no DTO passes.
        For I As Integer = 0 To m_Adiposes.Length - 1
            If CRESTManager.ForRecELog(m_Adiposes(I).Projects) Then CodeString = CodeString + "'" + m_Adiposes(I).Code + "',"
        Next
        CodeString = CodeString.TrimEnd(","c)
        Return CodeString
    End Function

    Public Function GetCrestLookupCode() As CREST.API.Code.CrestLookupCodes Implements CRESTManager.SyncableObject.GetCrestLookupCode
        Return Code.CrestLookupCodes.Adipose
    End Function

    Public Function GetErrorMessages() As String Implements CRESTManager.SyncableObject.GetErrorMessages
        Return m_ErrorMessage
    End Function

    Public Function GetLastUpdate(SelectCommand As SQLiteCommand) As Date Implements CRESTManager.SyncableObject.GetLastUpdate
        ' On an empty table MAX returns NULL, which arrives as DBNull and is returned as Nothing.
        SelectCommand.CommandText = "SELECT MAX(last_updated) FROM adipose"
        Dim ObjLastUpdate As Object = SelectCommand.ExecuteScalar
        If ObjLastUpdate Is DBNull.Value Then
            Return Nothing
        Else
            Return CType(ObjLastUpdate, DateTime)
        End If
    End Function


    Public Function GetLookupCodes(CrestRC As CrestRemoteClient, LastUpdated As DateTime) As Boolean Implements CRESTManager.SyncableObject.GetLookupCodes
        Try
            ' The LastUpdated value is passed through to the remote call. On failure, m_Adiposes
            ' keeps whatever it held before.
            m_Adiposes = CrestRC.GetLookupCodes(Of CrestRemoteService.AdiposeCodeDTO)(Code.CrestLookupCodes.Adipose, LastUpdated, False, False)
            Return True
        Catch ex As Exception
            m_ErrorMessage = ex.Message
        End Try
        Return False
    End Function

    Public Function GetObjectName() As String Implements CRESTManager.SyncableObject.GetObjectName
        Return "adipose"
    End Function

    Public Function GetTableNames() As String() Implements CRESTManager.SyncableObject.GetTableNames
        Return {"adipose"}
    End Function

    Public Sub UpdateLookupCodes(ActionCommand As SQLiteCommand, LastUpdated As DateTime, DateNow As DateTime) Implements CRESTManager.SyncableObject.UpdateLookupCodes
        If m_Adiposes Is Nothing Then Return
        For i As Integer = 0 To m_Adiposes.Length - 1
            Dim adipose As CrestRemoteService.AdiposeCodeDTO = m_Adiposes(i)
            If CRESTManager.ForRecELog(adipose.Projects) Then

                ' Rows are matched by name, not by code. A row is overwritten only if it was never
                ' stamped or was stamped before LastUpdated. A row stamped at or after LastUpdated
                ' is left unchanged.
                ActionCommand.CommandText = "UPDATE adipose SET adipose_code = @ID, last_updated = @DateNow, programs = @Programs WHERE adipose_name = @Name AND (last_updated IS NULL OR last_updated < @LastUpdated)"
                ' Clearing is needed because the same command object is reused on every pass
                ' through the loop.
                ActionCommand.Parameters.Clear()
                ActionCommand.Parameters.AddWithValue("ID", adipose.Code)
                ActionCommand.Parameters.AddWithValue("LastUpdated", LastUpdated)
                ActionCommand.Parameters.AddWithValue("DateNow", DateNow)
                ActionCommand.Parameters.AddWithValue("Name", adipose.Value)

                ActionCommand.Parameters.AddWithValue("Programs", adipose.Programs)

                ' Zero affected rows means either no row has that name or the existing row is not
                ' older than LastUpdated. The insert then reuses the parameters already bound,
                ' adding only Archived as False.
                If ActionCommand.ExecuteNonQuery < 1 Then
                    ActionCommand.CommandText = "INSERT OR IGNORE INTO adipose(adipose_name, adipose_code, programs, last_updated, archived) VALUES(@Name, @ID, @Programs, @DateNow, @Archived)"
                    ActionCommand.Parameters.AddWithValue("Archived", False)
                    ActionCommand.ExecuteNonQuery()
                End If
            End If
        Next
    End Sub

End Class
