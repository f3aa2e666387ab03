''' <summary>
''' Reads and writes rows of the lodge table, mostly in the local SQLite database and partly in a
''' handheld SQL Server CE database. GetLodge turns each SQLite row into a Lodge object. Lodges are
''' found by lodge_name throughout: lookups, updates, deletes and handheld renames all match on it,
''' and UpdateRecord takes the old name separately so a lodge can be renamed. Single-row writes go
''' through the inherited ExecuteStatement, while InsertRecords runs a batch inside one transaction
''' by reusing one command in InsertLodge. The XML helpers only build commands with no connection,
''' so the caller must attach one and run them.
''' </summary>
Public Class LodgeBroker
    Inherits RelationalBroker

#Region "Private Members"
    ''' <summary>
    ''' Copies the reader's current row into a new Lodge, so Read must already have been called.
    ''' Every column goes through ToString, so a NULL party_code or program_code comes back as an
    ''' empty string. This matches the insert and update methods, which store empty codes as NULL.
    ''' </summary>
    Private Function GetLodge(ByVal reader As SQLite.SQLiteDataReader) As Lodge

        Dim oLodge As New Lodge

        With oLodge
            .LodgeName = reader.Item("lodge_name").ToString
            .ContactName = reader.Item("contact_name").ToString
            .ContactPhone = reader.Item("contact_phone").ToString
            .UniqueKey = reader.Item("unique_key").ToString
            .Comments = reader.Item("comments").ToString
            .PartyCode = reader.Item("party_code").ToString
            .ProgramCode = reader.Item("program_code").ToString
        End With

        Return oLodge

    End Function
#End Region

#Region "SELECT"
    Public Function GetRecord(ByVal LodgeName As String) As Lodge

        ' Starts as an empty Lodge, so a name with no matching row returns a blank object rather
        ' than Nothing.
        Dim oLodge As New Lodge
        Dim oConnection As SQLite.SQLiteConnection = GetConnection()
        Dim oCommand As New SQLite.SQLiteCommand

        Dim oReader As SQLite.SQLiteDataReader

        oCommand.Connection = oConnection

        oCommand.CommandText = "SELECT * FROM lodge WHERE lodge_name = @LodgeName"

        oCommand.Parameters.Clear()
        oCommand.Parameters.AddWithValue("LodgeName", LodgeName)

        Try
            oConnection.Open()

            oReader = oCommand.ExecuteReader
            ' Each matching row replaces oLodge, so if several rows share the name, the last one
            ' read is returned.
            While oReader.Read
                oLodge = GetLodge(oReader)
            End While
            oReader.Close()
        Catch ex As SQLite.SQLiteException
            ' SQLite errors are logged and rethrown, and the Finally block still closes the
            ' connection.
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            oConnection.Close()
        End Try

        Return oLodge
    End Function
    Public Function GetRecords() As List(Of Lodge)

        Dim oLodgeList As New List(Of Lodge)

        Dim oConnection As SQLite.SQLiteConnection = GetConnection()
        Dim oCommand As New SQLite.SQLiteCommand

        Dim oReader As SQLite.SQLiteDataReader

        oCommand.Connection = oConnection
        ' NULLIF turns an empty unique_key into NULL, so the first sort key is 0 for lodges with a
        ' non-empty key and 1 otherwise. Lodges with a key come first, and each group is sorted by
        ' name. For lodges B with key K1, A with an empty key and C with NULL, the order is B,
        ' then A, then C.
        oCommand.CommandText = "SELECT * FROM lodge ORDER BY NULLIF(unique_key, '') IS NULL, lodge_name"

        Try
            oConnection.Open()

            oReader = oCommand.ExecuteReader
            While oReader.Read
                oLodgeList.Add(GetLodge(oReader))
            End While
            oReader.Close()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            oConnection.Close()
        End Try

        Return oLodgeList

    End Function
    Public Function GetExportRecordsForXML(ByVal OnlyActualLodge As Boolean) As SQLite.SQLiteCommand

        Dim oCommand As New SQLite.SQLiteCommand

        ' When OnlyActualLodge is set, lodges whose unique_key is NULL or empty are left out.
        If OnlyActualLodge Then
            oCommand.CommandText = "SELECT * FROM lodge WHERE NULLIF(unique_key, '') IS NOT NULL ORDER BY lodge_name"
        Else
            oCommand.CommandText = "SELECT * FROM lodge ORDER BY lodge_name"
        End If

        Return oCommand

    End Function
    ''' <summary>
    ''' Unlike the export query, this has no filter and no ORDER BY, so rows come in whatever order
    ''' the database returns.
    ''' </summary>
    Public Function GetHandheldXML() As SQLite.SQLiteCommand

        Dim oCommand As New SQLite.SQLiteCommand

        oCommand.CommandText = "SELECT * FROM lodge"

        Return oCommand

    End Function
    Public Function GetImportRecordsForXML() As SQLite.SQLiteCommand

        Dim oCommand As New SQLite.SQLiteCommand

        oCommand.CommandText = "SELECT * FROM lodge ORDER BY lodge_name"

        Return oCommand

    End Function
    ''' <summary>
    ''' Same query as GetImportRecordsForXML, but built as a SQL Server CE command.
    ''' </summary>
    Public Function GetImportRecordsForXMLCe() As SqlServerCe.SqlCeCommand

        Dim oCommand As New SqlServerCe.SqlCeCommand

        oCommand.CommandText = "SELECT * FROM lodge ORDER BY lodge_name"

        Return oCommand

    End Function
    Public Function GetRecordCount() As Integer

        Dim iTotalCount As Integer
        Dim oConnection As SQLite.SQLiteConnection = GetConnection()
        Dim oCommand As New SQLite.SQLiteCommand

        oCommand.Connection = oConnection
        oCommand.CommandText = "SELECT COUNT(*) FROM lodge"

        Try
            oConnection.Open()

            ' ExecuteScalar returns an Object, which is converted implicitly to Integer here.
            iTotalCount = oCommand.ExecuteScalar

        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            oConnection.Close()
        End Try

        Return iTotalCount

    End Function
#End Region

#Region "INSERT"
    Public Function InsertRecord(ByVal LodgeName As String, ByVal ContactName As String, ByVal ContactPhone As String, ByVal UniqueKey As String, ByVal Comments As String, ByVal PartyCode As String, ByVal ProgramCode As String) As Boolean

        Dim oCommand As New SQLite.SQLiteCommand
        Dim bResult As Boolean = False

        oCommand.CommandText = "INSERT INTO lodge(lodge_name, contact_name, contact_phone, unique_key, comments, party_code, program_code) VALUES(@LodgeName, @ContactName, @ContactPhone, @UniqueKey, @Comments, @PartyCode, @ProgramCode)"

        oCommand.Parameters.Clear()
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("LodgeName", LodgeName))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("ContactName", ContactName))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("ContactPhone", ContactPhone))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("UniqueKey", UniqueKey))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("Comments", Comments))

        ' In VB a Nothing string also equals the empty string, so both a missing code and an empty
        ' code are stored as NULL. The other five fields are stored as given, empty or not.
        If (PartyCode = "") Then
            oCommand.Parameters.Add(New SQLite.SQLiteParameter("PartyCode", DBNull.Value))
        Else
            oCommand.Parameters.Add(New SQLite.SQLiteParameter("PartyCode", PartyCode))
        End If
        If (ProgramCode = "") Then
            oCommand.Parameters.Add(New SQLite.SQLiteParameter("ProgramCode", DBNull.Value))
        Else
            oCommand.Parameters.Add(New SQLite.SQLiteParameter("ProgramCode", ProgramCode))
        End If

        Try
            ' The command is given no connection here; running it is left to the inherited
            ' ExecuteStatement.
            bResult = ExecuteStatement(oCommand)
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return bResult

    End Function
    Public Function InsertRecords(ByVal LodgeList As List(Of Lodge)) As Boolean

        Dim bResult As Boolean = False

        Dim oConnection As SQLite.SQLiteConnection = GetConnection()
        Dim oCommand As SQLite.SQLiteCommand = Nothing
        Dim oTransaction As SQLite.SQLiteTransaction = Nothing

        Try

            ' oCommand and oTransaction start as Nothing, so StartTransaction must set them before
            ' the loop and the commit use them.
            StartTransaction(oConnection, oCommand, oTransaction)

            ' Every lodge is inserted through the same command inside the one transaction. An
            ' empty list commits nothing and still returns True.
            For Each lodge As Lodge In LodgeList
                InsertLodge(lodge.LodgeName, lodge.ContactName, lodge.ContactPhone, lodge.UniqueKey, lodge.Comments, lodge.PartyCode, lodge.ProgramCode, oCommand)
            Next

            'Commit the transaction
            oTransaction.Commit()

            bResult = True

        Catch ex As SQLite.SQLiteException
            ' Unlike the single-row methods, the error is not rethrown: it is logged, the
            ' transaction is rolled back and False is returned.
            LogManager.LogException(ex.Message)
            'Rollback statements
            If oTransaction IsNot Nothing Then
                oTransaction.Rollback()
            End If
        Finally
            oConnection.Close()
        End Try

        Return bResult

    End Function
    ''' <summary>
    ''' Binds one lodge's values to the caller's shared command and executes it. It therefore runs
    ''' on whatever connection and transaction that command carries.
    ''' </summary>
    Private Sub InsertLodge(ByVal LodgeName As String, ByVal ContactName As String, ByVal ContactPhone As String, ByVal UniqueKey As String, ByVal Comments As String, ByVal PartyCode As String, ByVal ProgramCode As String, ByVal ActionCommand As SQLite.SQLiteCommand)

        ActionCommand.CommandText = "INSERT INTO lodge (lodge_name, contact_name, contact_phone, unique_key, comments, party_code, program_code) VALUES(@LodgeName, @ContactName, @ContactPhone, @UniqueKey, @Comments, @PartyCode, @ProgramCode)"

        ' The command is reused for each lodge, so the previous row's parameters must be cleared,
        ' or the same names would be added again.
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("LodgeName", LodgeName)
        ActionCommand.Parameters.AddWithValue("ContactName", ContactName)
        ActionCommand.Parameters.AddWithValue("ContactPhone", ContactPhone)
        ActionCommand.Parameters.AddWithValue("UniqueKey", UniqueKey)
        ActionCommand.Parameters.AddWithValue("Comments", Comments)

        ' Empty or missing codes become NULL, the same rule InsertRecord uses.
        If (PartyCode = "") Then
            ActionCommand.Parameters.AddWithValue("PartyCode", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("PartyCode", PartyCode)
        End If
        If (ProgramCode = "") Then
            ActionCommand.Parameters.AddWithValue("ProgramCode", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("ProgramCode", ProgramCode)
        End If

        ActionCommand.ExecuteNonQuery()

    End Sub
#End Region

#Region "UPDATE"
    Public Function UpdateRecord(ByVal LodgeName As String, ByVal ContactName As String, ByVal ContactPhone As String, ByVal UniqueKey As String, ByVal Comments As String, ByVal PartyCode As String, ByVal ProgramCode As String, ByVal LodgeNameOld As String) As Boolean

        Dim oCommand As New SQLite.SQLiteCommand
        Dim bResult As Boolean = False

        ' The row is found by its old name, so lodge_name itself can change in the same statement.
        ' If no row has LodgeNameOld, nothing is changed.
        oCommand.CommandText = "UPDATE lodge SET lodge_name = @LodgeName, contact_name = @ContactName, contact_phone = @ContactPhone, unique_key = @UniqueKey, comments = @Comments, party_code = @PartyCode, program_code = @ProgramCode WHERE lodge_name = @LodgeNameOld"

        oCommand.Parameters.Clear()
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("LodgeName", LodgeName))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("ContactName", ContactName))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("ContactPhone", ContactPhone))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("UniqueKey", UniqueKey))
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("Comments", Comments))

        ' Empty or missing codes are stored as NULL, as on insert.
        If (PartyCode = "") Then
            oCommand.Parameters.Add(New SQLite.SQLiteParameter("PartyCode", DBNull.Value))
        Else
            oCommand.Parameters.Add(New SQLite.SQLiteParameter("PartyCode", PartyCode))
        End If
        If (ProgramCode = "") Then
            oCommand.Parameters.Add(New SQLite.SQLiteParameter("ProgramCode", DBNull.Value))
        Else
            oCommand.Parameters.Add(New SQLite.SQLiteParameter("ProgramCode", ProgramCode))
        End If

        oCommand.Parameters.Add(New SQLite.SQLiteParameter("LodgeNameOld", LodgeNameOld))

        Try
            bResult = ExecuteStatement(oCommand)
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return bResult

    End Function
#End Region

#Region "DELETE"
    Public Function DeleteRecord(ByVal LodgeName As String) As Boolean

        Dim oCommand As New SQLite.SQLiteCommand
        Dim bResult As Boolean = False

        ' Removes every row with this name.
        oCommand.CommandText = "DELETE FROM lodge WHERE lodge_name = @LodgeName"

        oCommand.Parameters.Clear()
        oCommand.Parameters.Add(New SQLite.SQLiteParameter("LodgeName", LodgeName))

        Try
            bResult = ExecuteStatement(oCommand)
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return bResult

    End Function
#End Region

#Region "Handheld"
    ''' <summary>
    ''' Renames a lodge in the handheld database only. Errors are rethrown without being logged,
    ''' unlike in the SQLite methods.
    ''' </summary>
    Public Function UpdateHandheldRecord(ByVal LodgeName As String, ByVal LodgeNameOld As String) As Boolean

        Dim oCommand As New SqlServerCe.SqlCeCommand
        Dim bResult As Boolean = False

        oCommand.CommandText = "UPDATE lodge SET lodge_name = @LodgeName WHERE lodge_name = @LodgeNameOld"

        oCommand.Parameters.Clear()
        oCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("LodgeName", LodgeName))
        oCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("LodgeNameOld", LodgeNameOld))

        Try
            bResult = ExecuteHandheldStatement(oCommand)
        Catch ex As SqlServerCe.SqlCeException
            Throw ex
        End Try

        Return bResult

    End Function
    ''' <summary>
    ''' Counts handheld rows. As in the other handheld methods, SqlCe errors are rethrown unlogged
    ''' and the connection is always closed.
    ''' </summary>
    Public Function GetHandheldRecordCount() As Integer

        Dim iTotalCount As Integer
        Dim oConnection As SqlServerCe.SqlCeConnection = GetHandheldConnection()
        Dim oCommand As New SqlServerCe.SqlCeCommand

        oCommand.Connection = oConnection
        oCommand.CommandText = "SELECT COUNT(*) FROM lodge"

        Try
            oConnection.Open()

            iTotalCount = oCommand.ExecuteScalar

        Catch ex As SqlServerCe.SqlCeException
            Throw ex
        Finally
            oConnection.Close()
        End Try

        Return iTotalCount

    End Function
    ''' <summary>
    ''' Only lodge_name is read, so the other Lodge properties keep their default values.
    ''' </summary>
    Public Function GetHandheldRecords() As List(Of Lodge)

        Dim oLodge As Lodge
        Dim oLodgeList As New List(Of Lodge)

        Dim oConnection As SqlServerCe.SqlCeConnection = GetHandheldConnection()
        Dim oCommand As New SqlServerCe.SqlCeCommand

        Dim oReader As SqlServerCe.SqlCeDataReader

        oCommand.Connection = oConnection
        oCommand.CommandText = "SELECT * FROM lodge ORDER BY lodge_name"

        Try
            oConnection.Open()

            oReader = oCommand.ExecuteReader
            While oReader.Read
                oLodge = New Lodge
                oLodge.LodgeName = oReader.Item("lodge_name").ToString
                oLodgeList.Add(oLodge)
            End While
            oReader.Close()
        Catch ex As SqlServerCe.SqlCeException
            Throw ex
        Finally
            oConnection.Close()
        End Try

        Return oLodgeList

    End Function
#End Region

End Class
