' Loads vessel_info rows as VesselInfo objects and saves insert and update batches. Every SELECT
' method opens its own connection and maps each row through GetVesselInfo, which turns NULL
' licence values into the NullInt value. The write methods take a shared command.
' InsertUpdateRecords runs them in a fixed order inside one transaction: remove unreferenced
' vessels, then insert, then update. RecordExists also takes a caller's command, so it needs an
' open connection from outside.
Imports System.Data.SQLite

Public Class VesselInfoBroker
    Inherits RelationalBroker

#Region "Generate Data-Object"

    ''' <summary>
    ''' Shared row mapper for all the SELECT methods. licence_number becomes NullInt when it is NULL
    ''' or an empty string; licence_year becomes NullInt only when it is NULL.
    ''' </summary>
    Private Function GetVesselInfo(ByVal reader As SQLiteDataReader) As VesselInfo
        Dim thisRecord As New VesselInfo
        With thisRecord
            .VesselID = CType(reader("vessel_id"), Integer)
            .Name = reader("name").ToString
            .LicenceCategory = reader("licence_category").ToString
            If reader("licence_number") Is DBNull.Value OrElse reader("licence_number").ToString = "" Then
                .LicenceNumber = NullInt
            Else
                .LicenceNumber = CType(reader("licence_number"), Integer)
            End If
            If reader("licence_year") Is DBNull.Value Then
                .LicenceYear = NullInt
            Else
                .LicenceYear = CType(reader("licence_year"), Integer)
            End If
            .Active = CType(reader("active"), Boolean)
            ' Only the parameterless GetRecords adds a foreign_key column, by alias. When
            ' GetOrdinal reports -1 for that name, ForeignKey falls back to False.
            If reader.GetOrdinal("foreign_key") > -1 Then
                .ForeignKey = CType(reader("foreign_key"), Boolean)
            Else
                .ForeignKey = False
            End If
        End With
        Return thisRecord
    End Function

#End Region

#Region "GetRecord(s)"
    ''' <summary>
    ''' Filters by exact licence year. Rows whose licence_year is NULL never match the equality, so
    ''' they are left out of every year.
    ''' </summary>
    Public Function GetRecords(ByVal Year As Integer) As List(Of VesselInfo)
        Dim records As New List(Of VesselInfo)
        Dim SQLiteConn As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = SQLiteConn

        SelectCommand.CommandText = "SELECT * FROM vessel_info WHERE licence_year = @Year ORDER BY name, licence_category, licence_number, licence_year "
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("Year", Year)

        Try
            SQLiteConn.Open()

            Dim thisReader As SQLiteDataReader = SelectCommand.ExecuteReader()
            Dim thisRecord As VesselInfo = Nothing

            While thisReader.Read()
                thisRecord = GetVesselInfo(thisReader)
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

    Public Function GetRecords() As List(Of VesselInfo)
        Dim records As New List(Of VesselInfo)
        Dim SQLiteConn As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = SQLiteConn
        ' The LEFT JOIN gives tmp.vessel_id for vessels used by at least one halibut trip. For
        ' example, 7/7 = 1 gives foreign_key 1, while an unmatched vessel gets NULL/NULL = NULL,
        ' which COALESCE turns into 0. DISTINCT keeps a vessel with many trips to one row.
        ' "licence_year IS NULL" sorts as 0 or 1, so within a name the NULL years come last.
        SelectCommand.CommandText = "SELECT vessel_info.*, COALESCE(tmp.vessel_id/tmp.vessel_id, 0) AS foreign_key FROM vessel_info LEFT JOIN (SELECT DISTINCT vessel_id FROM halibut_trip_info) tmp ON tmp.vessel_id = vessel_info.vessel_id ORDER BY name, licence_year IS NULL, licence_year"

        Try
            SQLiteConn.Open()

            Dim thisReader As SQLiteDataReader = SelectCommand.ExecuteReader()
            Dim thisRecord As VesselInfo = Nothing

            While thisReader.Read()
                thisRecord = GetVesselInfo(thisReader)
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

    Public Function GetActiveRecords() As List(Of VesselInfo)
        Dim records As New List(Of VesselInfo)
        Dim SQLiteConn As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = SQLiteConn

        'Build the WHERE clause 
        SelectCommand.CommandText = "SELECT * FROM vessel_info WHERE active = @True ORDER BY name"
        SelectCommand.Parameters.Clear()
        ' The boolean True is passed as a parameter rather than written into the SQL, so the
        ' comparison uses whatever form the provider binds for Boolean.
        SelectCommand.Parameters.AddWithValue("True", True)
       
        Try
            SQLiteConn.Open()

            Dim thisReader As SQLiteDataReader = SelectCommand.ExecuteReader()
            Dim thisRecord As VesselInfo = Nothing

            While thisReader.Read()
                thisRecord = GetVesselInfo(thisReader)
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
    ''' Returns Nothing when no vessel has this ID. Unlike the other readers, it rethrows SQLite
    ''' errors without logging them.
    ''' </summary>
    Public Function GetRecord(ByVal VesselID As Integer) As VesselInfo
        Dim record As VesselInfo = Nothing
        Dim SQLiteConn As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = SQLiteConn
        SelectCommand.CommandText = "SELECT * FROM vessel_info WHERE vessel_id = @VesselID"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("VesselID", VesselID)

        Try
            SQLiteConn.Open()

            Dim thisReader As SQLiteDataReader = SelectCommand.ExecuteReader()

            While thisReader.Read()
                record = GetVesselInfo(thisReader)
            End While
            thisReader.Close()
        Catch ex As SQLiteException
            Throw ex
        Finally
            SQLiteConn.Close()
        End Try

        Return record
    End Function

#End Region

#Region "Record Exists"
    ''' <summary>
    ''' Uses the caller's command, which must already be on an open connection. COUNT(*) always
    ''' returns one row, and its Object result is compared with 0 through late binding.
    ''' </summary>
    Public Function RecordExists(ByVal VesselID As Integer, ByVal SelectCommand As SQLiteCommand) As Boolean
        SelectCommand.CommandText = "SELECT COUNT(*) FROM vessel_info WHERE vessel_id = @VesselID"
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("VesselID", VesselID)
        Return (SelectCommand.ExecuteScalar() > 0)
    End Function
#End Region

#Region "Get Record Count"
    ''' <summary>
    ''' COUNT(*) always yields one value, so an empty table returns 0.
    ''' </summary>
    Public Function GetRecordCount() As Integer
        Dim count As Integer = 0
        Dim SQLiteConn As SQLiteConnection = GetConnection()
        Dim SelectCommand As New SQLiteCommand
        SelectCommand.Connection = SQLiteConn
        SelectCommand.CommandText = "SELECT COUNT(*) FROM vessel_info"

        Try
            SQLiteConn.Open()
            count = CType(SelectCommand.ExecuteScalar(), Integer)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            SQLiteConn.Close()
        End Try

        Return count
    End Function
#End Region

#Region "InsertRecords"

    ''' <summary>
    ''' Everything runs in one transaction in this order: delete unreferenced vessels, insert, then
    ''' update. Because the delete runs first, new rows survive it. An update whose VesselID no trip
    ''' references finds no row and changes nothing. Only SQLiteException is caught; it rolls back
    ''' and returns False.
    ''' </summary>
    Public Function InsertUpdateRecords(ByVal InsertRecords As List(Of VesselInfo), ByVal UpdateRecords As List(Of VesselInfo)) As Boolean
        Dim success As Boolean = False

        Dim SQLiteConn As SQLiteConnection = GetConnection()
        Dim ActionCommand As SQLiteCommand = Nothing
        Dim Tran As SQLiteTransaction = Nothing

        Try
            StartTransaction(SQLiteConn, ActionCommand, Tran)

            'remove any old vessel that are no longer referenced by any halibut trips 
            DeleteOldVessels(ActionCommand)

            For index As Integer = 0 To InsertRecords.Count - 1
                With InsertRecords(index)
                    ' The VesselID of insert records is ignored; only the five descriptive fields
                    ' are written.
                    InsertVesselInfo(.Name, .LicenceCategory, .LicenceNumber, .LicenceYear, .Active, ActionCommand)
                End With
            Next

            For index As Integer = 0 To UpdateRecords.Count - 1
                With UpdateRecords(index)
                    UpdateVesselInfo(.Name, .LicenceCategory, .LicenceNumber, .LicenceYear, .Active, .VesselID, ActionCommand)
                End With
            Next

            Tran.Commit()
            success = True
        Catch ex As SQLiteException
            If Tran IsNot Nothing Then
                Tran.Rollback()
            End If
            LogManager.LogException(ex.Message)
        Finally
            SQLiteConn.Close()
        End Try

        Return success
    End Function

    Public Sub InsertVesselInfo(ByVal Name As String, ByVal LicenceCategory As String, ByVal LicenceNumber As Integer, ByVal LicenceYear As Integer, ByVal Active As Boolean, ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = "INSERT INTO vessel_info(name, licence_category, licence_number, licence_year, active) " & _
                              "VALUES(@Name, @LicenceCategory, @LicenceNumber, @LicenceYear, @Active)"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("Name", Name)
        ActionCommand.Parameters.AddWithValue("LicenceCategory", LicenceCategory)
        ' The reverse of GetVesselInfo: the NullInt value is stored as SQL NULL so that it reads
        ' back as NullInt.
        If LicenceNumber = NullInt Then
            ActionCommand.Parameters.AddWithValue("LicenceNumber", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("LicenceNumber", LicenceNumber)
        End If
        If LicenceYear = NullInt Then
            ActionCommand.Parameters.AddWithValue("LicenceYear", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("LicenceYear", LicenceYear)
        End If
        ActionCommand.Parameters.AddWithValue("Active", Active)
        ActionCommand.ExecuteNonQuery()
    End Sub

#End Region

#Region "UpdateRecords"
    Public Sub UpdateVesselInfo(ByVal Name As String, ByVal LicenceCategory As String, ByVal LicenceNumber As Integer, ByVal LicenceYear As Integer, ByVal Active As Boolean, ByVal VesselIDOld As Integer, ByVal ActionCommand As SQLiteCommand)
        ' vessel_id is used only to find the row and is never changed. An ID that matches nothing
        ' updates zero rows without error.
        ActionCommand.CommandText = "UPDATE vessel_info SET name = @Name, licence_category = @LicenceCategory, licence_number = @LicenceNumber, licence_year = @LicenceYear, active = @Active WHERE vessel_id = @VesselIDOld"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("Name", Name)
        ActionCommand.Parameters.AddWithValue("LicenceCategory", LicenceCategory)
        If LicenceNumber = NullInt Then
            ActionCommand.Parameters.AddWithValue("LicenceNumber", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("LicenceNumber", LicenceNumber)
        End If
        If LicenceYear = NullInt Then
            ActionCommand.Parameters.AddWithValue("LicenceYear", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("LicenceYear", LicenceYear)
        End If
        ActionCommand.Parameters.AddWithValue("Active", Active)
        ActionCommand.Parameters.AddWithValue("VesselIDOld", VesselIDOld)
        ActionCommand.ExecuteNonQuery()
    End Sub
#End Region

#Region "DeleteRecords"

    Public Sub DeleteOldVessels(ByVal ActionCommand As SQLiteCommand)
        ' Deletes every vessel that no halibut_trip_info row references. Under SQL NOT IN rules, a
        ' NULL vessel_id in halibut_trip_info makes the test NULL for every row, and nothing is
        ' deleted.
        ActionCommand.CommandText = "DELETE FROM vessel_info WHERE vessel_id NOT IN (SELECT vessel_id FROM halibut_trip_info)"
        ActionCommand.ExecuteNonQuery()
    End Sub

#End Region

End Class
