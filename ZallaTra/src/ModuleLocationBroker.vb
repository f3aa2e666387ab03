' Maintains module_location, which links a location name to a module name with a display order.
' InsertRecords and DeleteRecords open one transaction through RelationalBroker.StartTransaction
' and pass its command to InsertLocation or DeleteLocation once per location, so a batch commits
' whole or rolls back. InsertRecord, UpdateRecord and DeleteRecord each run a single statement on
' their own connection through the inherited ExecuteStatement. All of them report success as a
' Boolean and log errors instead of throwing, but the two batch methods catch only SQLite errors.
Imports System.Data.SQLite

Public Class ModuleLocationBroker
    Inherits RelationalBroker

    ''' <summary>
    ''' Copies the current reader row into a ModuleLocation; the two name columns are converted with
    ''' ToString.
    ''' </summary>
    Private Function GetModuleLocation(ByVal reader As SQLiteDataReader) As ModuleLocation
        Dim modloc As New ModuleLocation
        With modloc
            .LocationName = reader("location_name").ToString()
            .ModuleName = reader("module_name").ToString()
            .DisplayOrder = reader("display_order")
        End With
        Return modloc
    End Function

    ''' <summary>
    ''' Links every location in the list to ModuleName, each with display order 1. An empty list
    ''' still commits and returns True.
    ''' </summary>
    Public Function InsertRecords(ByVal LocationList As List(Of Location), ByVal ModuleName As String) As Boolean
        Dim InsertResult As Boolean = False

        ' Start a database connection and transaction
        Dim Connection As SQLiteConnection = GetConnection()
        Dim ActionCommand As SQLiteCommand = Nothing
        Dim Transaction As SQLiteTransaction = Nothing

        Try
            ' StartTransaction fills ActionCommand and Transaction by reference; if it throws they
            ' remain Nothing, which is why the rollback checks for Nothing.
            RelationalBroker.StartTransaction(Connection, ActionCommand, Transaction)

            For Each modloc As Location In LocationList
                InsertLocation(modloc.LocationName, ModuleName, 1, ActionCommand)
            Next

            'close the transaction
            Transaction.Commit()
            ' Set only after the commit succeeds, so any caught SQLite error leaves the result
            ' False.
            InsertResult = True

        Catch ex As SQLiteException
            ' Log error
            LogManager.LogException(ex.Message)

            ' For errors, roll back
            If Transaction IsNot Nothing Then Transaction.Rollback()

        Finally
            ' Close database connection
            Connection.Close()
        End Try

        Return InsertResult
    End Function

    ''' <summary>
    ''' Runs on the caller's transactional command; the parameters are cleared first because the
    ''' same command still carries the previous location's values.
    ''' </summary>
    Public Function InsertLocation(ByVal LocationName As String, ByVal ModuleName As String, ByVal DisplayOrder As Integer, ByVal ActionCommand As SQLiteCommand) As Boolean
        ActionCommand.CommandText = "INSERT INTO module_location (location_name, module_name, display_order) VALUES (@LocationName, @ModuleName, @DisplayOrder)"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
        ActionCommand.Parameters.AddWithValue("ModuleName", ModuleName)
        ActionCommand.Parameters.AddWithValue("DisplayOrder", DisplayOrder)
        ActionCommand.ExecuteNonQuery()
    End Function

    ''' <summary>
    ''' Inserts a single link on its own connection, outside any transaction; any exception is
    ''' logged and becomes False.
    ''' </summary>
    Public Function InsertRecord(ByVal LocationName As String, ByVal ModuleName As String, ByVal DisplayOrder As Integer) As Boolean
        Dim InsertResult As Boolean = False
        Dim ActionCommand As New SQLiteCommand()
        Dim Connection As SQLiteConnection = GetConnection()
        ActionCommand.Connection = Connection
        ActionCommand.CommandText = "INSERT INTO module_location (location_name, module_name, display_order) VALUES (@LocationName, @ModuleName, @DisplayOrder)"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
        ActionCommand.Parameters.AddWithValue("ModuleName", ModuleName)
        ActionCommand.Parameters.AddWithValue("DisplayOrder", DisplayOrder)
        Try
            Connection.Open()
            InsertResult = ExecuteStatement(ActionCommand)
        Catch ex As Exception
            ' Log error
            LogManager.LogException(ex.Message)
        Finally
            Connection.Close()
        End Try

        Return InsertResult
    End Function

    ''' <summary>
    ''' Matches the row on both location_name and module_name; display_order is the only column
    ''' changed.
    ''' </summary>
    Public Function UpdateRecord(ByVal LocationName As String, ByVal ModuleName As String, ByVal DisplayOrder As Integer) As Boolean
        Dim UpdateResult As Boolean = False
        Dim ActionCommand As New SQLiteCommand()
        Dim Connection As SQLiteConnection = GetConnection()

        ActionCommand.Connection = Connection
        ActionCommand.CommandText = "UPDATE module_location SET display_order = @DisplayOrder WHERE location_name = @LocationName AND module_name =@ModuleName"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("DisplayOrder", DisplayOrder)
        ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
        ActionCommand.Parameters.AddWithValue("ModuleName", ModuleName)

        Try
            Connection.Open()
            UpdateResult = ExecuteStatement(ActionCommand)

        Catch ex As Exception
            LogManager.LogException(ex.Message)
        Finally
            Connection.Close()
        End Try

        Return UpdateResult

    End Function

    ''' <summary>
    ''' Removes each listed location's link to ModuleName inside one transaction, and on an SQLite
    ''' error rolls back and returns False. Locations that have no link simply delete nothing.
    ''' </summary>
    Public Function DeleteRecords(ByVal LocationList As List(Of Location), ByVal ModuleName As String) As Boolean

        Dim DeleteResult As Boolean = False

        ' Start a database connection and transaction
        Dim Connection As SQLiteConnection = GetConnection()
        Dim ActionCommand As SQLiteCommand = Nothing
        Dim Transaction As SQLiteTransaction = Nothing

        Try
            RelationalBroker.StartTransaction(Connection, ActionCommand, Transaction)

            For Each modloc As Location In LocationList
                DeleteLocation(modloc.LocationName, ModuleName, ActionCommand)
            Next

            'close the transaction
            Transaction.Commit()
            DeleteResult = True

        Catch ex As SQLiteException
            ' Log error
            LogManager.LogException(ex.Message)
            ' For errors, roll back
            If Transaction IsNot Nothing Then Transaction.Rollback()

        Finally
            ' Close database connection
            Connection.Close()
        End Try

        Return DeleteResult

    End Function
    ''' <summary>
    ''' Like InsertLocation, this reuses the caller's command and clears the previous location's
    ''' parameters before binding new ones.
    ''' </summary>
    Public Function DeleteLocation(ByVal LocationName As String, ByVal ModuleName As String, ByVal ActionCommand As SQLiteCommand) As Boolean
        ActionCommand.CommandText = "DELETE FROM module_location WHERE location_name = @LocationName AND module_name =@ModuleName"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
        ActionCommand.Parameters.AddWithValue("ModuleName", ModuleName)
        ActionCommand.ExecuteNonQuery()
    End Function

    ''' <summary>
    ''' Deletes a single location and module pair on its own connection; any exception is logged and
    ''' gives False.
    ''' </summary>
    Public Function DeleteRecord(ByVal LocationName As String, ByVal ModuleName As String) As Boolean
        Dim DeleteResult As Boolean = False
        Dim ActionCommand As New SQLiteCommand()
        Dim Connection As SQLiteConnection = GetConnection()

        ActionCommand.Connection = Connection
        ActionCommand.CommandText = "DELETE FROM module_location WHERE location_name = @LocationName AND module_name =@ModuleName"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("LocationName", LocationName)
        ActionCommand.Parameters.AddWithValue("ModuleName", ModuleName)

        Try
            Connection.Open()
            DeleteResult = ExecuteStatement(ActionCommand)
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        Finally
            Connection.Close()
        End Try

        Return DeleteResult
    End Function

End Class
