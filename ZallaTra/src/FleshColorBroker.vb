''' <summary>
''' Reads the flesh_color lookup rows into FleshColor objects ordered by flesh_color_id. GetRecords
''' gets a connection from the base class and maps each row through GetFleshColor. The Finally
''' always disposes the command and closes the connection.
''' </summary>
Public Class FleshColorBroker
    Inherits RelationalBroker

    'This broker is a read-only broker - no data can be added to, changed, 
    'or removed from the flesh_color table via the application.

    Private Shared Function GetFleshColor(ByVal reader As SQLite.SQLiteDataReader) _
            As FleshColor
        Dim FleshColor As New FleshColor
        With FleshColor
            ' CInt throws if flesh_color_id is NULL, while ToString turns a NULL text column into
            ' an empty string.
            .FleshColorID = CInt(reader.Item("flesh_color_id"))
            .DisplayText = reader.Item("display_text").ToString
            .Value = reader.Item("value").ToString
        End With
        Return FleshColor
    End Function

    Public Function GetRecords() As List(Of FleshColor)

        Dim FleshColors As New List(Of FleshColor)

        Dim Connection As SQLite.SQLiteConnection = GetConnection()

        Dim Command As New SQLite.SQLiteCommand
        Command.Connection = Connection
        Command.CommandText = "SELECT * FROM flesh_color ORDER BY flesh_color_id"

        Try
            Connection.Open()
            Dim reader As SQLite.SQLiteDataReader = Command.ExecuteReader
            Dim FleshColor As FleshColor = Nothing

            While reader.Read
                FleshColor = GetFleshColor(reader)
                FleshColors.Add(FleshColor)
            End While

            reader.Close()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            ' SQLite errors are logged and then rethrown, so the caller still sees them; the list
            ' is returned only when the read succeeds.
            Throw ex
        Finally
            Command.Dispose()
            Connection.Close()
        End Try

        Return FleshColors
    End Function

End Class
