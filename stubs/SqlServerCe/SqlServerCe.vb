' Stand-in for SQL Server Compact (System.Data.SqlServerCe), a Windows-only engine. This replacement
' keeps the handheld .sdf file as a SQLite database through System.Data.SQLite (Password= is SQLCipher
' encryption) and wraps its classes under the SqlCe names, with only the members the program calls.
Imports System.Data.Common
Imports System.Data.SQLite

Namespace System.Data.SqlServerCe

    Public Class SqlCeConnection
        Friend ReadOnly Inner As SQLiteConnection

        ''' <summary>Keeps Data Source (with \ turned into this system's separator) and Password; SqlCe-only keys are dropped.
        ''' FailIfMissing: like SQL Server Compact, opening does not create a missing file.</summary>
        Public Sub New(connectionString As String)
            Dim ce As New DbConnectionStringBuilder With {.ConnectionString = connectionString}
            Dim b As New SQLiteConnectionStringBuilder With {
                .DataSource = CStr(ce("Data Source")).Trim().Replace("\"c, IO.Path.DirectorySeparatorChar), .FailIfMissing = True}
            If ce.ContainsKey("Password") Then b.Password = CStr(ce("Password"))
            Inner = New SQLiteConnection(b.ConnectionString)
            ' Extended result codes tell a duplicate key apart (NativeError 25016).
            AddHandler Inner.StateChange, Sub(s, e) If e.CurrentState = ConnectionState.Open Then Inner.SetExtendedResultCodes(True)
        End Sub

        Public Sub Open()
            SqlCeException.Run(AddressOf Inner.Open)
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Function BeginTransaction() As SqlCeTransaction
            Return New SqlCeTransaction(SqlCeException.Run(Function() Inner.BeginTransaction()))
        End Function
    End Class

    Public Class SqlCeTransaction
        Friend ReadOnly Inner As SQLiteTransaction

        Friend Sub New(t As SQLiteTransaction)
            Inner = t
        End Sub

        Public Sub Commit()
            SqlCeException.Run(AddressOf Inner.Commit)
        End Sub

        Public Sub Rollback()
            Inner.Rollback()
        End Sub
    End Class

    Public Class SqlCeCommand
        Friend ReadOnly Inner As New SQLiteCommand
        Private _connection As SqlCeConnection
        Public ReadOnly Property Parameters As New SqlCeParameterCollection(Inner.Parameters)

        Public Property CommandText As String
            Get
                Return Inner.CommandText
            End Get
            Set(value As String)
                Inner.CommandText = value
            End Set
        End Property

        Public Property Connection As SqlCeConnection
            Get
                Return _connection
            End Get
            Set(value As SqlCeConnection)
                _connection = value
                Inner.Connection = value?.Inner
            End Set
        End Property

        ''' <summary>
        ''' Can only be set here, whereas SqlCeCommand.Transaction can also be read back; the value
        ''' goes straight into the wrapped SQLite command.
        ''' </summary>
        Public WriteOnly Property Transaction As SqlCeTransaction
            Set(value As SqlCeTransaction)
                Inner.Transaction = value?.Inner
            End Set
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return SqlCeException.Run(Function() Inner.ExecuteNonQuery())
        End Function

        Public Function ExecuteScalar() As Object
            Return SqlCeException.Run(Function() Inner.ExecuteScalar())
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Return New SqlCeDataReader(SqlCeException.Run(Function() Inner.ExecuteReader()))
        End Function
    End Class

    Public Class SqlCeDataReader
        Private ReadOnly Inner As SQLiteDataReader

        Friend Sub New(r As SQLiteDataReader)
            Inner = r
        End Sub

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return Inner(name)
            End Get
        End Property

        Public Function Read() As Boolean
            Return SqlCeException.Run(Function() Inner.Read())
        End Function

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class SqlCeParameter
        Friend ReadOnly Inner As SQLiteParameter

        Public Sub New(parameterName As String, value As Object)
            Inner = New SQLiteParameter(parameterName, value)
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Private ReadOnly Inner As SQLiteParameterCollection

        Friend Sub New(c As SQLiteParameterCollection)
            Inner = c
        End Sub

        Public Function Add(p As SqlCeParameter) As SqlCeParameter
            Inner.Add(p.Inner)
            Return p
        End Function

        Public Sub Clear()
            Inner.Clear()
        End Sub
    End Class

    Public Delegate Sub SqlCeRowUpdatedEventHandler(sender As Object, e As SqlCeRowUpdatedEventArgs)

    Public Class SqlCeRowUpdatedEventArgs
        Inherits RowUpdatedEventArgs

        Friend Sub New(e As RowUpdatedEventArgs)
            MyBase.New(e.Row, e.Command, e.StatementType, e.TableMapping)
            Status = e.Status
            Errors = If(TypeOf e.Errors Is SQLiteException, New SqlCeException(DirectCast(e.Errors, SQLiteException)), e.Errors)
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Friend ReadOnly Inner As SQLiteDataAdapter
        ''' <summary>
        ''' Fixed by the constructor, whereas SqlCeDataAdapter.SelectCommand can be replaced later;
        ''' the wrapped SQLite adapter keeps the command it was built with.
        ''' </summary>
        Public ReadOnly Property SelectCommand As SqlCeCommand
        Public Event RowUpdated As SqlCeRowUpdatedEventHandler

        Public Sub New(command As SqlCeCommand)
            SelectCommand = command
            Inner = New SQLiteDataAdapter(command.Inner)
            ' The row's outcome (Status, Errors) chosen by the program's handler goes back to the adapter.
            AddHandler Inner.RowUpdated,
                Sub(s, e)
                    If TypeOf e.Errors Is SQLiteException Then
                        ' System.Data.SQLite 2.0.4 leaves a failed statement unreset; a new text makes it prepare anew for the next row.
                        Dim sql As String = e.Command.CommandText
                        e.Command.CommandText = ""
                        e.Command.CommandText = sql
                    End If
                    Dim ce As New SqlCeRowUpdatedEventArgs(e)
                    RaiseEvent RowUpdated(Me, ce)
                    e.Errors = ce.Errors
                    e.Status = ce.Status
                End Sub
        End Sub

        Public Property ContinueUpdateOnError As Boolean
            Get
                Return Inner.ContinueUpdateOnError
            End Get
            Set(value As Boolean)
                Inner.ContinueUpdateOnError = value
            End Set
        End Property

        Public Function FillSchema(dataSet As DataSet, schemaType As SchemaType, srcTable As String) As DataTable()
            Return SqlCeException.Run(Function() Inner.FillSchema(dataSet, schemaType, srcTable))
        End Function

        Public Function Fill(dataSet As DataSet, srcTable As String) As Integer
            Return SqlCeException.Run(Function() Inner.Fill(dataSet, srcTable))
        End Function

        Public Function Update(dataSet As DataSet, srcTable As String) As Integer
            Return SqlCeException.Run(Function() Inner.Update(dataSet, srcTable))
        End Function
    End Class

    ''' <summary>Attaches SQLite's command builder to the wrapped adapter, which then writes its INSERT/UPDATE/DELETE.</summary>
    Public Class SqlCeCommandBuilder
        Private ReadOnly Inner As SQLiteCommandBuilder

        Public Sub New(adapter As SqlCeDataAdapter)
            Inner = New SQLiteCommandBuilder(adapter.Inner)
        End Sub
    End Class

    Public Class SqlCeException
        Inherits DbException

        ''' <summary>SQLite's result code, except that a UNIQUE or PRIMARY KEY violation gives SQL Server Compact's
        ''' 25016 (duplicate value in a unique index), which the program tests for.</summary>
        Public ReadOnly Property NativeError As Integer

        Friend Sub New(ex As SQLiteException)
            MyBase.New(ex.Message, ex)
            NativeError = If(ex.ResultCode = SQLiteErrorCode.Constraint_Unique OrElse ex.ResultCode = SQLiteErrorCode.Constraint_PrimaryKey, 25016, CInt(ex.ResultCode))
        End Sub

        ''' <summary>Runs a SQLite call and raises its errors as SqlCeException.</summary>
        Friend Shared Function Run(Of T)(f As Func(Of T)) As T
            Try
                Return f()
            Catch ex As SQLiteException
                Throw New SqlCeException(ex)
            End Try
        End Function

        Friend Shared Sub Run(a As Action)
            Run(Function()
                    a()
                    Return 0
                End Function)
        End Sub
    End Class

End Namespace
