' Gives access to the application's SQLite database and to a handheld SQL Server CE file, and
' declares custom scalar SQL functions that query text can call by the names in their
' SQLiteFunction attributes. ExecuteStatement opens a fresh connection for each command, turns on
' foreign-key checks and closes the connection afterwards. StartTransaction instead hands an open
' connection, command and transaction back to the caller for work that spans several statements.
' The nested functions convert units, map trip times to named periods through TabletTrip, read
' guide and program values, and test strings; GetAdiposeClipped fills the shared AdiposeList cache
' the first time it runs.
Imports System.Data.SQLite
Imports System.Data.SqlServerCe
Imports System.Web
Public Class RelationalBroker
    ''' <summary>
    ''' Shared cache of adipose records. GetAdiposeClipped loads it from AdiposeBroker the first
    ''' time it runs and every later call in the process reuses it; setting it back to Nothing makes
    ''' the next call reload it.
    ''' </summary>
    Public Shared AdiposeList As List(Of Adipose) = Nothing
    ''' <summary>
    ''' establish connection to SQLite DB
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetConnection() As SQLiteConnection

        Return GetConnection(GetPath())
    End Function
    Public Shared Function GetConnection(Path As String) As SQLiteConnection

        ' The path is quoted so that folders with spaces still parse. Its folder separators are the
        ' system's own, since the database engine opens the file itself. BaseSchemaName is empty so
        ' that the command builders of the XML imports name a table alone ("INSERT INTO [client] ...").
        Return New SQLiteConnection("Data Source= """ & Path.Replace("\"c, IO.Path.DirectorySeparatorChar) & """;BaseSchemaName=;Password=YOUR_DB_PASSWORD")
    End Function

    ''' <summary>
    ''' GetApplicationPath's result is joined straight to the relative file name, so it must end
    ''' with a folder separator for the path to resolve.
    ''' </summary>
    Public Function GetHandheldConnection() As SqlCeConnection
        Return New SqlCeConnection("Data Source= " & GetApplicationPath() & "Synch\RecELog.sdf;Password=YOUR_HANDHELD_DB_PASSWORD")
    End Function

    ''' <summary>
    ''' Uses its own connection for this one command and closes it even when the command fails.
    ''' Returns True only when ExecuteNonQuery reports at least one changed row, so an UPDATE that
    ''' matches nothing gives False rather than an error.
    ''' </summary>
    Public Function ExecuteStatement(actionCommand As SQLiteCommand) As Boolean
        Dim connection As SQLiteConnection = GetConnection()
        actionCommand.Connection = connection
        Dim result As Integer = 0
        Try
            connection.Open()
            actionCommand.CommandText = "PRAGMA foreign_keys = ON; " & actionCommand.CommandText
            result = actionCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            connection.Close()
        End Try
        If result > 0 Then
            Return True
        End If
        Return False
    End Function

    Public Function ExecuteHandheldStatement(actionCommand As SqlCeCommand) As Boolean
        Dim connection As SqlCeConnection = GetHandheldConnection()
        actionCommand.Connection = connection
        Dim result As Integer = 0
        Try
            connection.Open()
            result = actionCommand.ExecuteNonQuery()
        Catch ex As SqlCeException

            Throw ex
        Finally
            connection.Close()
        End Try
        If result > 0 Then

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Opens the given connection and returns, through the ByRef parameters, a new command already
    ''' attached to a new transaction. The caller runs its statements on that command, then commits
    ''' or rolls back and closes the connection itself.
    ''' </summary>
    Public Shared Sub StartTransaction(ByRef connection As SQLiteConnection, ByRef ActionCommand As SQLiteCommand, ByRef Transaction As SQLiteTransaction)
        connection.Open()
        ActionCommand = New SQLiteCommand
        ActionCommand.Connection = connection
        ActionCommand.CommandText = "PRAGMA foreign_keys = ON;"
        ' This runs before BeginTransaction because SQLite ignores a foreign_keys change made
        ' inside an open transaction.
        ActionCommand.ExecuteNonQuery()
        Transaction = connection.BeginTransaction()
        ActionCommand.Transaction = Transaction
    End Sub
    ''' <summary>
    ''' Literal plus signs become spaces before URL-decoding, while encoded ones survive: "a+b%2Bc"
    ''' becomes "a b+c".
    ''' </summary>
    Protected Function FormatForInsertion(str As String) As String
        str = str.Replace("+", " ")
        str = HttpUtility.UrlDecode(str)
        Return str
    End Function



    ''' <summary>
    ''' ConvertLength(value, fromUnit, toUnit, decimals) converts between CM and IN, with the unit
    ''' names compared without regard to case, at 0.3937 inches per centimetre, and rounds half away
    ''' from zero. Any other unit pair, or a NULL value, gives NULL. For example, (10, 'cm', 'in',
    ''' 1) is 3.937, which rounds to 3.9, and (10, 'in', 'cm', 1) is 25.40005, which rounds to 25.4.
    ''' </summary>
    <System.Data.SQLite.SQLiteFunction(Name:="ConvertLength", Arguments:=4, FuncType:=System.Data.SQLite.FunctionType.Scalar)> Friend Class ConvertLength
        Inherits SQLiteFunction
        Public Overloads Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is DBNull.Value Then
                Return DBNull.Value
            End If
            If args(1).ToString.ToUpper = "CM" Then
                If args(2).ToString.ToUpper = "CM" Then
                    Return Math.Round(args(0), CInt(args(3)), MidpointRounding.AwayFromZero)
                ElseIf args(2).ToString.ToUpper = "IN" Then
                    Return Math.Round(Convert.ToDouble(CDec(args(0))) * 0.3937, CInt(args(3)), MidpointRounding.AwayFromZero)
                Else
                    Return DBNull.Value
                End If
            ElseIf args(1).ToString.ToUpper = "IN" Then
                If args(0).ToString <> "" AndAlso args(2).ToString.ToUpper = "IN" Then
                    Return Math.Round(args(0), CInt(args(3)), MidpointRounding.AwayFromZero)
                ElseIf args(0).ToString <> "" AndAlso args(2).ToString.ToUpper = "CM" Then
                    Return Math.Round(Convert.ToDouble(CDec(args(0))) / 0.3937, CInt(args(3)), MidpointRounding.AwayFromZero)
                Else
                    Return DBNull.Value
                End If
            Else
                Return DBNull.Value
            End If

        End Function
    End Class
    ''' <summary>
    ''' ConvertWeight(value, fromUnit, toUnit, decimals) accepts LB/LBS and KG/KGS in any case, at
    ''' 2.2046 pounds per kilogram. When both units are the same, the value comes back unrounded; a
    ''' real conversion is rounded half away from zero, so (10, 'lbs', 'kg', 2) is 4.5359..., which
    ''' becomes 4.54.
    ''' </summary>
    <System.Data.SQLite.SQLiteFunction(Name:="ConvertWeight", Arguments:=4, FuncType:=System.Data.SQLite.FunctionType.Scalar)> Friend Class ConvertWeight
        Inherits SQLiteFunction
        Public Overloads Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is DBNull.Value Then
                Return DBNull.Value
            End If
            If args(1).ToString.ToUpper = "LBS" Or args(1).ToString.ToUpper = "LB" Then
                ' And binds more tightly than Or, so the empty-value test applies only to the LBS
                ' spelling; an LB target matches whatever the value is.
                If (args(0).ToString <> "" AndAlso args(2).ToString.ToUpper = "LBS") Or args(2).ToString.ToUpper = "LB" Then
                    Return args(0)
                ElseIf (args(0).ToString <> "" AndAlso args(2).ToString.ToUpper = "KGS") Or args(2).ToString.ToUpper = "KG" Then
                    Return Math.Round(Convert.ToDouble(CDec(args(0))) / 2.2046, CInt(args(3)), MidpointRounding.AwayFromZero)
                Else
                    Return DBNull.Value
                End If
            ElseIf args(1).ToString.ToUpper = "KGS" Or args(1).ToString.ToUpper = "KG" Then
                If args(2).ToString.ToUpper = "KGS" Or args(2).ToString.ToUpper = "KG" Then
                    Return args(0)
                ElseIf args(2).ToString.ToUpper = "LBS" Or args(2).ToString.ToUpper = "LB" Then
                    Return Math.Round(Convert.ToDouble(CDec(args(0))) * 2.2046, CInt(args(3)), MidpointRounding.AwayFromZero)
                Else
                    Return DBNull.Value
                End If
            Else
                Return DBNull.Value
            End If
        End Function
    End Class
    ''' <summary>
    ''' Maps one of the exact, case-sensitive labels AM, PM, All Day or Mid Day to that period's end
    ''' on the given date, using TabletTrip. Any other label, or a NULL argument, gives NULL.
    ''' </summary>
    <System.Data.SQLite.SQLiteFunction(Name:="GetPeriodEndTime", Arguments:=2, FuncType:=System.Data.SQLite.FunctionType.Scalar)> Friend Class GetPeriodEndTime
        Inherits SQLiteFunction
        Public Overloads Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is DBNull.Value Or args(1) Is DBNull.Value Then
                Return DBNull.Value
            End If

            If args(0).ToString = "AM" Then
                Return TabletTrip.GetAMEndTime(CDate(args(1)))
            ElseIf args(0).ToString = "PM" Then
                Return TabletTrip.GetPMEndTime(CDate(args(1)))
            ElseIf args(0).ToString = "All Day" Then
                Return TabletTrip.GetAllDayEndTime(CDate(args(1)))
            ElseIf args(0).ToString = "Mid Day" Then
                Return TabletTrip.GetMidDayEndTime(CDate(args(1)))
            Else
                Return DBNull.Value
            End If
        End Function
    End Class
    ''' <summary>
    ''' Mirrors GetPeriodEndTime but returns the start of the period.
    ''' </summary>
    <System.Data.SQLite.SQLiteFunction(Name:="GetPeriodStartTime", Arguments:=2, FuncType:=System.Data.SQLite.FunctionType.Scalar)> Friend Class GetPeriodStartTime
        Inherits SQLiteFunction
        Public Overloads Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is DBNull.Value Or args(1) Is DBNull.Value Then
                Return DBNull.Value
            End If

            If args(0).ToString = "AM" Then
                Return TabletTrip.GetAMStartTime(CDate(args(1)))
            ElseIf args(0).ToString = "PM" Then
                Return TabletTrip.GetPMStartTime(CDate(args(1)))
            ElseIf args(0).ToString = "All Day" Then
                Return TabletTrip.GetAllDayStartTime(CDate(args(1)))
            ElseIf args(0).ToString = "Mid Day" Then
                Return TabletTrip.GetMidDayStartTime(CDate(args(1)))
            Else
                Return DBNull.Value
            End If
        End Function
    End Class
    ''' <summary>
    ''' GetPeriod(timeIn, timeOut) builds each window from the start date and tests them in a fixed
    ''' order: AM, PM, Mid Day, then All Day. The first window that holds both times wins, so a trip
    ''' inside the AM window is labelled AM even if All Day holds it too.
    ''' </summary>
    <System.Data.SQLite.SQLiteFunction(Name:="GetPeriod", Arguments:=2, FuncType:=System.Data.SQLite.FunctionType.Scalar)> Friend Class GetPeriod
        Inherits SQLiteFunction
        Public Overloads Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is DBNull.Value Or args(1) Is DBNull.Value Then
                Return DBNull.Value
            End If

            Dim Result As Object = ""
            Dim dtxin As Date = Nothing
            Dim dtxout As Date = Nothing
            Dim dt As Date = Nothing


            dtxin = CDate(args(0))
            dtxout = CDate(args(1))


            If dtxin <> Nothing And dtxout <> Nothing Then

                If dtxin >= TabletTrip.GetAMStartTime(dtxin) And dtxout <= TabletTrip.GetAMEndTime(dtxin) Then
                    Result = "AM"
                ElseIf dtxin >= TabletTrip.GetPMStartTime(dtxin) And dtxout <= TabletTrip.GetPMEndTime(dtxin) Then
                    Result = "PM"
                ElseIf dtxin >= TabletTrip.GetMidDayStartTime(dtxin) And dtxout <= TabletTrip.GetMidDayEndTime(dtxin) Then
                    Result = "Mid Day"
                ElseIf dtxin >= TabletTrip.GetAllDayStartTime(dtxin) And dtxout <= TabletTrip.GetAllDayEndTime(dtxin) Then
                    Result = "All Day"
                ElseIf dtxin.Date <> dtxout.Date Then
                    Result = "Late Night"
                End If
            End If

            'If periods lie outside the timeframe then return nothing for period

            Return Result
        End Function
    End Class
    ''' <summary>
    ''' Returns N for UNGUIDED or C/O UNGUIDED and NULL for UNKNOWN, empty or NULL input. Every
    ''' other non-empty text gives Y, with all values compared without regard to case.
    ''' </summary>
    <System.Data.SQLite.SQLiteFunction(Name:="IsGuided", Arguments:=1, FuncType:=System.Data.SQLite.FunctionType.Scalar)> Friend Class IsGuided
        Inherits SQLiteFunction
        Public Overloads Overrides Function Invoke(ByVal args() As Object) As Object
            If args.Length = 0 OrElse args(0) Is DBNull.Value OrElse args(0).ToString = "" Then
                Return DBNull.Value
            End If
            If args(0).ToString.ToUpper = "UNGUIDED" OrElse args(0).ToString.ToUpper = "C/O UNGUIDED" Then 'regular angler fishing w/ no guide 
                Return "N"
            ElseIf args(0).ToString.ToUpper = "UNKNOWN" Then
                Return DBNull.Value
            Else
                Return "Y"
            End If
        End Function
    End Class
    ''' <summary>
    ''' Boolean form of IsGuided: N and NULL both become False, and Y becomes True. IsGuided returns
    ''' only NULL, N or Y, so one of these three branches always answers.
    ''' </summary>
    <System.Data.SQLite.SQLiteFunction(Name:="CRESTIsGuided", Arguments:=1, FuncType:=System.Data.SQLite.FunctionType.Scalar)> Friend Class CRESTIsGuided
        Inherits SQLiteFunction
        Public Overloads Overrides Function Invoke(ByVal args() As Object) As Object
            Dim IsGuidedFunction As New IsGuided
            Dim IsGuidedVal = IsGuidedFunction.Invoke(args)
            If IsGuidedVal Is DBNull.Value Then
                Return False
            ElseIf IsGuidedVal.ToString = "N" Then
                Return False
            ElseIf IsGuidedVal.ToString = "Y" Then
                Return True
            End If
            Return IsGuidedVal
        End Function

    End Class
    ''' <summary>
    ''' HourDiff(decimals, timeIn, timeOut) turns the minute gap into hours, rounded half away from
    ''' zero. For example, 08:00 to 10:45 is 165 minutes, and 165 / 60 = 2.75, which gives 2.8 at
    ''' one decimal. Times given in reverse order give a negative value, and a blank or unparseable
    ''' time gives an empty string.
    ''' </summary>
    <System.Data.SQLite.SQLiteFunction(Name:="HourDiff", Arguments:=3, FuncType:=System.Data.SQLite.FunctionType.Scalar)> Friend Class HourDiff
        Inherits SQLiteFunction
        Public Overloads Overrides Function Invoke(ByVal args() As Object) As Object
            Dim MinuteDiff As Integer
            Dim HourDiff As Decimal = NullDec
            If args(1).ToString <> "" AndAlso args(2).ToString <> "" Then
                Dim dti As Date
                Dim dto As Date

                If DateTime.TryParse(args(1), dti) AndAlso DateTime.TryParse(args(2), dto) Then
                    dti = CDate(args(1))
                    dto = CDate(args(2))
                    MinuteDiff = CInt(DateDiff(DateInterval.Minute, dti, dto))
                    HourDiff = Math.Round(MinuteDiff / 60, CInt(args(0)), MidpointRounding.AwayFromZero)
                End If

            End If

            Return IIf(HourDiff <> NullDec, HourDiff, "")
        End Function
    End Class
    ''' <summary>
    ''' Returns the AdiposeCode whose AdiposeName matches without regard to case. The codes P and A
    ''' are passed on as Unmarked and Marked, but only from inside the loop, so with an empty
    ''' AdiposeList they give NULL.
    ''' </summary>
    <System.Data.SQLite.SQLiteFunction(Name:="GetAdiposeClipped", Arguments:=1, FuncType:=System.Data.SQLite.FunctionType.Scalar)> Friend Class GetAdiposeClipped
        Inherits SQLiteFunction
        Public Overloads Overrides Function Invoke(ByVal args() As Object) As Object
            If AdiposeList Is Nothing Then
                Dim AB As New AdiposeBroker()
                AdiposeList = AB.GetRecords()
            End If
            For Each item In AdiposeList
                If args(0).ToString.ToUpper = item.AdiposeName.ToUpper Then
                    Return item.AdiposeCode
                ElseIf args(0).ToString.ToUpper = "P" Then
                    Return Invoke(New Object() {"Unmarked"})
                ElseIf args(0).ToString.ToUpper = "A" Then
                    Return Invoke(New Object() {"Marked"})
                End If
            Next
            Return DBNull.Value
        End Function
    End Class
    ''' <summary>
    ''' No argument count is fixed, and the branches below accept either (program, list) or just
    ''' (list), which then checks Globals.Program. Entries are split on commas and compared without
    ''' regard to case but not trimmed, so "A, B" does not match B; an entry of all makes the result
    ''' True.
    ''' </summary>
    <System.Data.SQLite.SQLiteFunction(Name:="InProgramList", FuncType:=System.Data.SQLite.FunctionType.Scalar)> Friend Class InProgramList
        Inherits SQLiteFunction
        Public Overloads Overrides Function Invoke(ByVal args() As Object) As Object
            Dim pgm As String = ""
            Dim pgms() As String
            If args.Length = 2 Then
                pgm = CStr(args(0))
                pgms = args(1).ToString.Split(","c)
            Else
                pgm = Globals.Program
                pgms = args(0).ToString.Split(","c)
            End If
            ' In the two-argument form this tests the program value rather than the list.
            If args(0).ToString.ToLower = "all" Then
                Return True
            End If
            For i = 0 To pgms.Count - 1
                If pgms(i).ToLower = pgm.ToLower Then
                    Return True
                ElseIf pgms(i).ToLower = "all" Then
                    Return True
                End If
            Next
            Return False
        End Function
    End Class
    ''' <summary>
    ''' Case-sensitive substring test; a NULL on either side gives False.
    ''' </summary>
    <System.Data.SQLite.SQLiteFunction(Name:="Contains", FuncType:=System.Data.SQLite.FunctionType.Scalar, Arguments:=2)> Friend Class Contains
        Inherits SQLiteFunction
        Public Overloads Overrides Function Invoke(ByVal args() As Object) As Object

            If args(0) Is DBNull.Value OrElse args(1) Is DBNull.Value Then
                Return False
            Else

                Return args(0).ToString.Contains(args(1).ToString())
            End If
        End Function
    End Class
    ''' <summary>
    ''' True when the text holds at least one ASCII letter; accented letters do not count.
    ''' </summary>
    <System.Data.SQLite.SQLiteFunction(Name:="ContainsLetter", FuncType:=System.Data.SQLite.FunctionType.Scalar, Arguments:=1)> Friend Class ContainsLetter
        Inherits SQLiteFunction
        Public Overloads Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is DBNull.Value Then
                Return False
            Else

                Dim LetterPattern As New Text.RegularExpressions.Regex("[a-zA-Z]+")
                Return LetterPattern.IsMatch(args(0).ToString())
            End If
        End Function
    End Class
End Class
