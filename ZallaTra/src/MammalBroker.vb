''' <summary>
''' Builds and runs queries on the mammal table of the SQLite database. It assembles an insert
''' command from name=value text lines and serves the map queries: one lists distinct sighting
''' positions, the other fetches the full sightings for a single position. GetMammal turns a reader
''' row into a Mammal, and QuoteIdentifier turns field names into column names for the generated
''' insert. The insert finds trip_id with a subquery on lodge_name, device and trip_start_time, so
''' the matching trip row must already exist for the link to be set.
''' </summary>
Public Class MammalBroker
    Inherits RelationalBroker

#Region "Private Members"
    Private Function GetMammal(ByVal reader As SQLite.SQLiteDataReader) As Mammal

        Dim oMammal As New Mammal

        With oMammal
            .MammalID = reader.Item("mammal_id")
            .TripID = reader.Item("trip_id")
            .Latitude = reader.Item("latitude").ToString
            .Longitude = reader.Item("longitude").ToString
            .SpeciesName = reader.Item("species_name").ToString
            .Time = CType(reader.Item("time"), Date)
            ' Only num_seen is checked for NULL; a missing count is stored as NullInt.
            If (reader.Item("num_seen") Is DBNull.Value) Then
                .NumSeen = NullInt
            Else
                .NumSeen = reader.Item("num_seen")
            End If
            .Certainty = reader.Item("certainty").ToString
            .Behaviour = reader.Item("behaviour").ToString
            .TypeOfIncident = reader.Item("type_of_incident").ToString
            .Alive = CType(reader.Item("alive"), Boolean)
            .SubType = reader.Item("sub_type").ToString
            .Comments = reader.Item("comments").ToString
        End With

        Return oMammal

    End Function
    Private Function QuoteIdentifier(ByVal Name As String) As String

        ' Trims the name, doubles any double quote inside it and wraps it in double quotes, so a"b
        ' becomes "a""b".
        Return """" + Name.Trim.Replace("""", """""") + """"

    End Function
#End Region

#Region "SELECT"
    'EXPORT XML
    Public Function GetInsertCommand(ByVal Content() As String) As SQLite.SQLiteCommand

        'Loops to add fields parameters to insert command
        Dim oCommand As New SQLite.SQLiteCommand
        Dim sFields As String = ""
        Dim sCleanContent As String
        Dim sValues As String = ""
        Dim sPartContent As String = ""
        Dim sParamName As String = ""

        ' Element 0 is skipped. Each later element must contain an '=', since IndexOf would return
        ' -1 and Remove would throw.
        For i As Integer = 1 To Content.Length - 1

            sPartContent = Content(i).Remove(Content(i).IndexOf("="))
            sParamName = sPartContent

            ' The three trip keys are not mammal columns; they keep their own names as parameters
            ' so the subquery can bind @lodge_name, @device and @trip_start_time. Every other
            ' field becomes a column with parameter p plus its index, and the empty sFields check
            ' only decides whether a comma is needed. For elements 1 lodge_name=L, 2
            ' species_name=Seal and 3 alive=true, the columns are species_name and alive, with
            ' values @p2 and @p3.
            If Not sPartContent = "trip_start_time" And Not sPartContent = "device" And Not sPartContent = "lodge_name" And sFields = "" Then

                sParamName = "p" + i.ToString
                sFields = QuoteIdentifier(sPartContent)
                sValues = "@" + sParamName

            ElseIf Not sPartContent = "trip_start_time" And Not sPartContent = "device" And Not sPartContent = "lodge_name" Then

                sParamName = "p" + i.ToString
                sFields = sFields + ", " + QuoteIdentifier(sPartContent)
                sValues = sValues + ", " + "@" + sParamName

            End If

            ' The value is everything after the first '=', trimmed and passed through
            ' FormatForInsertion. The exact text null then becomes NULL, true or false in any case
            ' becomes a Boolean, and anything else stays a string.
            sCleanContent = FormatForInsertion(Content(i).Remove(0, Content(i).IndexOf("=") + 1).Trim)

            If sCleanContent = "null" Then
                oCommand.Parameters.AddWithValue(sParamName, DBNull.Value)
            ElseIf sCleanContent.ToUpper = "TRUE" Then
                oCommand.Parameters.AddWithValue(sParamName, True)
            ElseIf sCleanContent.ToUpper = "FALSE" Then
                oCommand.Parameters.AddWithValue(sParamName, False)
            Else
                oCommand.Parameters.AddWithValue(sParamName, sCleanContent)
            End If

        Next

        oCommand.CommandText = "INSERT INTO mammal(trip_id, " + sFields + ") VALUES((SELECT trip_id FROM trip WHERE lodge_name = @lodge_name AND device = @device AND trip_start_time = @trip_start_time), " + sValues + ")"

        Return oCommand

    End Function
    Public Function GetDistinctMapLocations(ByVal Filter As String) As List(Of Mammal)

        Dim oMammal As Mammal
        Dim oMammalList As New List(Of Mammal)

        Dim oConnection As SQLite.SQLiteConnection = GetConnection()
        Dim oCommand As New SQLite.SQLiteCommand

        Dim oReader As SQLite.SQLiteDataReader

        oCommand.Connection = oConnection

        ' Filter is appended as-is after the table name, so it must be empty or a complete
        ' trailing clause such as a WHERE condition.
        oCommand.CommandText = "SELECT DISTINCT latitude, longitude FROM mammal " + Filter

        Try
            oConnection.Open()

            oReader = oCommand.ExecuteReader
            While oReader.Read
                oMammal = New Mammal
                oMammal.Latitude = oReader.Item("latitude").ToString
                oMammal.Longitude = oReader.Item("longitude").ToString
                oMammalList.Add(oMammal)
            End While
            oReader.Close()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            oConnection.Close()
        End Try

        Return oMammalList

    End Function
    Public Function GetMapRecordsByLocation(ByVal Latitude As String, ByVal Longitude As String) As List(Of Mammal)

        Dim oMammal As Mammal
        Dim oMammalList As New List(Of Mammal)

        Dim oConnection As SQLite.SQLiteConnection = GetConnection()
        Dim oCommand As New SQLite.SQLiteCommand

        Dim oReader As SQLite.SQLiteDataReader

        oCommand.Connection = oConnection

        ' Positions are compared as exact values, so they must match what GetDistinctMapLocations
        ' returned. The placeholder is spelled @Longtitude, and the parameter name below must keep
        ' that same spelling.
        oCommand.CommandText = "SELECT * FROM mammal WHERE latitude = @Latitude AND longitude = @Longtitude ORDER BY species_name"

        oCommand.Parameters.Clear()
        oCommand.Parameters.AddWithValue("Latitude", Latitude)
        oCommand.Parameters.AddWithValue("Longtitude", Longitude)

        Try
            oConnection.Open()

            oReader = oCommand.ExecuteReader
            While oReader.Read
                oMammal = GetMammal(oReader)
                oMammalList.Add(oMammal)
            End While
            oReader.Close()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            oConnection.Close()
        End Try

        Return oMammalList

    End Function
#End Region

End Class
