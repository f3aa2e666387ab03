' Reads and replaces the handheld_settings table, using SQLite for the local database and SQL
' Server CE commands for the handheld side. The read methods each open and close their own
' connection. ManageHandheldSettings instead stores a command and transaction in the class fields,
' and DeleteHandheldSettings and InsertHandheldSettings reuse those fields. The two XML methods
' only build SELECT commands with no connection attached, so the caller must set Connection before
' executing them.
Imports System.Data.SqlServerCe
Imports System.Data.SQLite

Public Class HandheldSettingsBroker
    Inherits RelationalBroker

#Region "GetRecords"

    ''' <summary>
    ''' Builds one HandheldSettings object per row. An empty table gives an empty list, not Nothing.
    ''' SQLite errors are logged and rethrown, and the connection is closed either way.
    ''' </summary>
    Public Function GetRecords() As List(Of HandheldSettings)
        Dim records As New List(Of HandheldSettings)
        Dim SQLiteConn As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = SQLiteConn
        SelectCommand.CommandText = "SELECT * FROM handheld_settings"

        Try
            SQLiteConn.Open()

            Dim thisReader As SQLiteDataReader = SelectCommand.ExecuteReader()
            Dim thisRecord As HandheldSettings

            While thisReader.Read()
                thisRecord = New HandheldSettings
                ' setting_id is assigned without an explicit conversion, so this relies on
                ' late-bound implicit conversion from the reader's Object value.
                thisRecord.SettingID = thisReader("setting_id")
                thisRecord.TrackCondition = thisReader("track_condition").ToString
                thisRecord.TrackDNA = thisReader("track_dna").ToString
                records.Add(thisRecord)
            End While
            thisReader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            SQLiteConn.Close()
        End Try

        Return records

    End Function

    ''' <summary>
    ''' The loop overwrites thisRecord on each row, so the last row the query returns wins. With no
    ''' ORDER BY, which row that is depends on SQLite's row order. An empty table returns Nothing.
    ''' </summary>
    Public Function GetRecord() As HandheldSettings
        Dim thisRecord As HandheldSettings = Nothing
        Dim SQLiteConn As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = SQLiteConn
        SelectCommand.CommandText = "SELECT * FROM handheld_settings"

        Try
            SQLiteConn.Open()

            Dim thisReader As SQLiteDataReader = SelectCommand.ExecuteReader()

            While thisReader.Read()
                thisRecord = New HandheldSettings
                thisRecord.SettingID = thisReader("setting_id")
                thisRecord.TrackCondition = thisReader("track_condition").ToString
                thisRecord.TrackDNA = thisReader("track_dna").ToString
            End While
            thisReader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            SQLiteConn.Close()
        End Try

        Return thisRecord

    End Function

    ''' <summary>
    ''' The command is returned without a Connection, so the caller must attach one before executing
    ''' it.
    ''' </summary>
    Public Function GetExportRecordsForXML() As SQLiteCommand

        Dim ExportCommand As New SQLiteCommand

        ExportCommand.CommandText = "SELECT * FROM handheld_settings"

        Return ExportCommand

    End Function

#End Region

#Region "ImportRecords"

    ''' <summary>
    ''' Same pattern as the export command, but for SQL Server CE. No connection is attached here.
    ''' </summary>
    Public Function GetImportRecordsForXML() As SqlCeCommand
        Dim SelectCommand As New SqlCeCommand
        SelectCommand.CommandText = "SELECT * FROM handheld_settings"

        Return SelectCommand
    End Function

#End Region

#Region "CRUD"

    ''' <summary>
    ''' These fields are shared by ManageHandheldSettings, DeleteHandheldSettings and
    ''' InsertHandheldSettings. The latter two use settingsCommand directly, so they work only after
    ''' StartTransaction has set it.
    ''' </summary>
    Private settingsCommand As SQLiteCommand
    Private settingsTran As SQLiteTransaction

    ''' <summary>
    ''' Replaces the whole table in one transaction: delete every row, then insert each list entry,
    ''' then commit. On any exception it logs, attempts a rollback and returns False instead of
    ''' rethrowing. An empty list commits an empty table.
    ''' </summary>
    Public Function ManageHandheldSettings(ByVal HandheldSettingsList As List(Of HandheldSettings)) As Boolean
        Dim success As Boolean = False

        Dim SQLiteConn As SQLiteConnection = GetConnection()

        Try
            ' The code below uses settingsCommand and settingsTran straight after this call, so
            ' StartTransaction must leave both set and the connection open.
            StartTransaction(SQLiteConn, settingsCommand, settingsTran)
            DeleteHandheldSettings()

            Dim record As HandheldSettings

            For index As Integer = 0 To HandheldSettingsList.Count - 1
                record = HandheldSettingsList(index)
                ' Only track_condition and track_dna are written. The SettingID of each record in
                ' the list is not used.
                InsertHandheldSettings(record.TrackCondition, record.TrackDNA)
            Next

            settingsTran.Commit()
            success = True
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            ' The rollback is wrapped in its own Try, so a failed rollback is logged too and still
            ' ends in a False return rather than an exception.
            Try
                If settingsTran IsNot Nothing Then settingsTran.Rollback()
            Catch rollbackEx As Exception
                LogManager.LogException(rollbackEx.Message)
            End Try
        Finally
            SQLiteConn.Close()
        End Try

        Return success
    End Function

    Public Sub DeleteHandheldSettings()
        settingsCommand.CommandText = "DELETE FROM handheld_settings"
        settingsCommand.ExecuteNonQuery()
    End Sub

    Public Sub InsertHandheldSettings(ByVal TrackCondition As String, ByVal TrackDNA As String)

        settingsCommand.CommandText = "INSERT INTO handheld_settings (track_condition, track_dna) Values(@TrackCondition, @TrackDNA)"
        ' The table-wide DELETE that runs first adds no parameters. Clearing here stops each
        ' insert from inheriting the previous insert's values.
        settingsCommand.Parameters.Clear()
        settingsCommand.Parameters.AddWithValue("TrackCondition", TrackCondition)
        settingsCommand.Parameters.AddWithValue("TrackDNA", TrackDNA)
        settingsCommand.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Deletes every handheld_settings row on the SQL Server CE side through the inherited
    ''' ExecuteHandheldStatement, and returns whatever that method reports. SqlCeException is
    ''' rethrown, and other exception types are not caught here.
    ''' </summary>
    Public Function DeleteHandheldRecord() As Boolean
        Dim DeleteCommand As New SqlCeCommand
        DeleteCommand.CommandText = "DELETE FROM handheld_settings"

        Dim result As Boolean = False
        Try
            result = ExecuteHandheldStatement(DeleteCommand)

        Catch ex As SqlCeException
            Throw ex
        End Try

        Return result
    End Function

#End Region

End Class
