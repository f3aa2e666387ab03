''' <summary>
''' Reads and writes the guide table, which is looked up by guide_name. Each read builds its own
''' command and opens and closes a connection from the base class. InsertRecord, UpdateRecord and
''' DeleteRecord instead pass a command with no connection to the base ExecuteStatement.
''' ManageGuideInserts and InsertGuide share the GuideCommand and GuideTran fields, so InsertGuide
''' works inside the transaction the other method sets up. GetInsertCommand builds a parameterised
''' INSERT OR IGNORE from column=value strings, and the XML methods return bare commands for a
''' caller to connect.
''' </summary>
Public Class GuideBroker
    Inherits RelationalBroker

    ''' <summary>
    ''' InsertGuide uses this command as it is, so calling InsertGuide outside ManageGuideInserts
    ''' depends on the field already being set up.
    ''' </summary>
    Private GuideCommand As SQLite.SQLiteCommand
    Private GuideTran As SQLite.SQLiteTransaction

    Private Function GetGuide(ByVal reader As SQLite.SQLiteDataReader) As Guide
        Dim guide As New Guide
        ' CStr needs guide_name to be non-null; comments and phone go through ToString, so a NULL
        ' becomes an empty string.
        guide.GuideName = CStr(reader.Item("guide_name"))
        guide.Comments = reader.Item("comments").ToString
        guide.Phone = reader.Item("phone").ToString
        Return guide
    End Function

    Public Function GetRecord(ByVal GuideName As String) As Guide

        ' Returned with default fields when no row matches GuideName.
        Dim myGuide As New Guide

        Dim Connection As SQLite.SQLiteConnection = GetConnection()

        Dim Command As New SQLite.SQLiteCommand
        Command.Connection = Connection
        Command.CommandText = "SELECT * FROM guide WHERE guide_name = @GuideName"

        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("GuideName", GuideName)

        Try
            Connection.Open()
            Dim reader As SQLite.SQLiteDataReader = Command.ExecuteReader

            ' If more than one row matched, each overwrites the one before and the last row read
            ' is returned.
            While reader.Read
                myGuide = GetGuide(reader)
            End While

            reader.Close()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return myGuide
    End Function

    Public Function GetRecords() As List(Of Guide)

        Dim myGuides As New List(Of Guide)

        Dim Connection As SQLite.SQLiteConnection = GetConnection()

        Dim Command As New SQLite.SQLiteCommand
        Command.Connection = Connection
        Command.CommandText = "SELECT * FROM guide ORDER BY guide_name"

        Try
            Connection.Open()
            Dim reader As SQLite.SQLiteDataReader = Command.ExecuteReader
            Dim myGuide As Guide

            While reader.Read
                myGuide = GetGuide(reader)
                myGuides.Add(myGuide)
            End While

            reader.Close()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return myGuides
    End Function
    ''' <summary>
    ''' Gets records from the Guides table to lookup list
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLookupRecords() As List(Of String)

        Dim myGuideNames As New List(Of String)

        Dim Connection As SQLite.SQLiteConnection = GetConnection()

        Dim Command As New SQLite.SQLiteCommand
        Command.Connection = Connection
        ' Reads every column but keeps only guide_name, which gives a name list sorted by
        ' guide_name.
        Command.CommandText = "SELECT * FROM guide ORDER BY guide_name"

        Try
            Connection.Open()
            Dim reader As SQLite.SQLiteDataReader = Command.ExecuteReader
            Dim myGuideName As String

            While reader.Read
                myGuideName = CStr(reader.Item("guide_name"))
                myGuideNames.Add(myGuideName)
            End While

            reader.Close()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return myGuideNames
    End Function

    Public Function GetExportRecordsForXML() As SQLite.SQLiteCommand
        ' This local command hides the GuideCommand field and leaves it untouched; the returned
        ' command has no connection, so the caller must attach one before running it.
        Dim GuideCommand As New SQLite.SQLiteCommand
        GuideCommand.CommandText = "SELECT * FROM guide ORDER BY guide_name"

        Return GuideCommand
    End Function

    Public Function GetImportRecordsForXML() As SQLite.SQLiteCommand
        Dim GuideCommand As New SQLite.SQLiteCommand
        GuideCommand.CommandText = "SELECT * FROM guide ORDER BY guide_name"

        Return GuideCommand
    End Function

    Public Function GetImportRecordsForXMLCe() As SqlServerCe.SqlCeCommand
        Dim GuideCommand As New SqlServerCe.SqlCeCommand
        ' Same query as the SQLite version, built as a SQL Server Compact command for the caller
        ' to connect.
        GuideCommand.CommandText = "SELECT * FROM guide ORDER BY guide_name"

        Return GuideCommand
    End Function
    ''' <summary>
    ''' Gets the guides from guide table that match with
    ''' the tablet guides.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTabletGuides() As List(Of Guide)

        Dim myGuides As New List(Of Guide)

        Dim Connection As SQLite.SQLiteConnection = GetConnection()

        Dim Command As New SQLite.SQLiteCommand
        Command.Connection = Connection

        ' With a LEFT JOIN every guide row is returned whether or not tablet_guide has a match,
        ' and a guide matched by several tablet_guide rows appears once per match; only guide
        ' columns are selected, so GetGuide can map them.
        Command.CommandText = "SELECT guide.* FROM guide " + _
                              "LEFT JOIN tablet_guide ON guide.guide_name = tablet_guide.guide_name " + _
                              "ORDER BY guide_name"

        Try
            Connection.Open()
            Dim reader As SQLite.SQLiteDataReader = Command.ExecuteReader
            Dim myGuide As Guide = Nothing

            While reader.Read
                myGuide = GetGuide(reader)
                myGuides.Add(myGuide)
            End While

            reader.Close()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            Connection.Close()
        End Try

        Return myGuides
    End Function


    Public Function InsertRecord(ByVal GuideName As String, ByVal Phone As String, ByVal Comments As String) As Boolean

        Dim Command As New SQLite.SQLiteCommand
        ' The command has no connection here; the base ExecuteStatement runs it, and its result is
        ' returned as success.
        Command.CommandText = "INSERT INTO guide(guide_name, phone, comments) " + _
                              "VALUES(@GuideName, @Phone, @Comments)"
        Command.Parameters.Clear()
        Command.Parameters.Add(New SQLite.SQLiteParameter("GuideName", GuideName))
        Command.Parameters.Add(New SQLite.SQLiteParameter("Phone", Phone))
        Command.Parameters.Add(New SQLite.SQLiteParameter("Comments", Comments))


        Dim success As Boolean = False

        Try
            success = ExecuteStatement(Command)
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return success
    End Function

    Public Function UpdateRecord(ByVal GuideName As String, ByVal Phone As String, ByVal Comments As String, ByVal GuideNameOld As String) As Boolean

        Dim Command As New SQLite.SQLiteCommand
        ' WHERE uses GuideNameOld, so the name itself can be changed; with the same old and new
        ' name only phone and comments change.
        Command.CommandText = "UPDATE guide SET guide_name = @GuideName, phone = @Phone, " + _
                                "comments = @Comments WHERE " + _
                              "guide_name = @GuideNameOld"
        Command.Parameters.Clear()
        Command.Parameters.Add(New SQLite.SQLiteParameter("GuideName", GuideName))
        Command.Parameters.Add(New SQLite.SQLiteParameter("Phone", Phone))
        Command.Parameters.Add(New SQLite.SQLiteParameter("Comments", Comments))
        Command.Parameters.Add(New SQLite.SQLiteParameter("GuideNameOld", GuideNameOld))

        Dim success As Boolean = False

        Try
            success = ExecuteStatement(Command)
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return success
    End Function

    Public Function DeleteRecord(ByVal GuideName As String) As Boolean
        Dim Command As New SQLite.SQLiteCommand
        ' Removes every row with this guide_name; the Boolean result comes from ExecuteStatement.
        Command.CommandText = "DELETE FROM guide WHERE guide_name = @GuideName"

        Command.Parameters.Clear()
        Command.Parameters.Add(New SQLite.SQLiteParameter("GuideName", GuideName))

        Dim success As Boolean = False

        Try
            success = ExecuteStatement(Command)
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Inserts the guides into the guide table
    ''' </summary>
    ''' <param name="GuideList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ManageGuideInserts(ByVal GuideList As List(Of String)) As Boolean
        Dim success As Boolean = False
        Dim Connection As SQLite.SQLiteConnection = GetConnection()

        Try
            ' StartTransaction receives the connection and both fields, and the loop then runs
            ' InsertGuide on GuideCommand under GuideTran.
            StartTransaction(Connection, GuideCommand, GuideTran)

            ' All names go into one transaction: if any insert fails, the Catch rolls back the
            ' earlier ones too, and the method returns False instead of rethrowing.
            For i As Integer = 0 To GuideList.Count - 1
                InsertGuide(GuideList(i))
            Next

            GuideTran.Commit()
            success = True
        Catch ex As Exception
            If GuideTran IsNot Nothing Then GuideTran.Rollback()
        Finally
            Connection.Close()
        End Try

        Return success
    End Function

    Public Function InsertGuide(ByVal GuideName As String) As Boolean
        ' The text and parameters are reset on each call, so one shared command can be reused for
        ' every name; the method returns True when at least one row was inserted.
        GuideCommand.CommandText = "INSERT INTO guide(guide_name) VALUES(@GuideName)"
        GuideCommand.Parameters.Clear()
        GuideCommand.Parameters.Add(New SQLite.SQLiteParameter("GuideName", GuideName))
        Return GuideCommand.ExecuteNonQuery() > 0
    End Function

    Public Function GetInsertCommand(ByVal Content() As String) As SQLite.SQLiteCommand

        Dim Command As New SQLite.SQLiteCommand
        Dim columnList As String = ""
        Dim valueList As String = ""

        Dim paramName As String = ""
        Dim value As String = ""

        ' Starts at 1, so Content(0) is skipped. Each later entry must read column=value and is
        ' split at its first equals sign; an entry without one makes Remove throw.
        For i As Integer = 1 To Content.Length - 1

            Dim columnName As String = QuoteIdentifier(Content(i).Remove(Content(i).IndexOf("=")))
            ' Parameters are named p1, p2 and so on after the entry's index, so the names stay
            ' unique within one command.
            paramName = "p" & i.ToString()

            If columnList = "" Then
                columnList = columnName
                ' NULLIF stores an empty-string parameter as NULL, so both a blank value and the
                ' literal null end up as NULL.
                valueList = "NULLIF(@" + _
                        paramName + ", '')"
            Else
                columnList += ", " + columnName
                valueList += ", NULLIF(@" & _
                        paramName _
                        & ", '')"
            End If

            ' Everything after the first equals sign is trimmed and passed through
            ' FormatForInsertion before it is compared with null.
            value = FormatForInsertion(Content(i).Remove(0, Content(i). _
                    IndexOf("=") + 1).Trim)

            If value = "null" Then
                Command.Parameters.AddWithValue(paramName, DBNull.Value)
            Else
                Command.Parameters.AddWithValue(paramName, value)
            End If

        Next

        ' INSERT OR IGNORE skips a row that would break a table constraint instead of failing. For
        ' example, {"hdr", "guide_name=A", "phone=null"} builds ("guide_name", "phone") Values
        ' (NULLIF(@p1, ''), NULLIF(@p2, '')). With no entries after the first, both lists are
        ' empty.
        Command.CommandText = "INSERT OR IGNORE INTO guide(" + _
                              columnList + ") Values (" + _
                              valueList + ")"

        Return Command
    End Function

    ''' <summary>
    ''' Trims the name, doubles any embedded double quote and wraps the result in double quotes, so
    ''' ab"c becomes "ab""c" and cannot end the identifier early.
    ''' </summary>
    Private Shared Function QuoteIdentifier(ByVal name As String) As String
        Return """" & name.Trim().Replace("""", """""") & """"
    End Function


End Class
