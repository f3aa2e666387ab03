' Moves data between the desktop SQLite database, a handheld SQL Server Compact database and XML
' files. Export methods either build XML text by hand for the trips ticked in the grids passed to
' the constructor, with catch_info and bio_data sections per trip, or fill a DataSet from broker
' queries and write it to Synch\desktop_export.xml. Import methods read an XML file into a DataSet
' and push one table at a time through a data adapter. The adapter's RowUpdated handler decides
' whether each failed row is skipped, retried or stops the table. Every import step shares the
' ImportError flag and stops after the first table that sets it.
Imports System.IO
Imports System.Text
Imports System.Data.SQLite

Public Class XMLManager
    ''' <summary>
    ''' Selected grid rows for handheld trips. GetSelectedTripsFilter reads cells 0 to 3 and
    ''' GetSelectedTrips reads cells 0 to 2 and 4. Only the four-argument constructor sets this, so
    ''' on an instance made with New() it is Nothing and those methods throw.
    ''' </summary>
    Dim m_HandheldRows As DataGridViewSelectedRowCollection
    ''' <summary>
    ''' Selected grid rows for tablet trips. GetSelectedTabletTripsFilter reads cell 2 as the tick
    ''' and expects each row's Tag to hold a TabletTrip.
    ''' </summary>
    Dim m_TabletRows As DataGridViewSelectedRowCollection
    ''' <summary>
    ''' Chooses the branch in CreateFile: "EXPORTDFO" asks the user for a path, and any other value
    ''' writes to the Exports folder. It also chooses the branch in DeviceExport: "EXPORTTABLET"
    ''' selects the tablet table set, and any other value selects the handheld set.
    ''' </summary>
    Dim m_Type As String = Nothing
    ''' <summary>
    ''' Used only to build export file names, down to the second. Two silent exports with the same
    ''' time stamp and lodge therefore write the same path, and the later one overwrites the
    ''' earlier.
    ''' </summary>
    Dim m_CurrentDate As Date = Nothing

    ''' <summary>
    ''' Leaves all four fields unset, which is enough for the import methods and the row formatters
    ''' because none of them reads these fields.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Stores the grid selections, export kind and time stamp that CreateFile and the filter
    ''' methods read later. Nothing is checked here.
    ''' </summary>
    Public Sub New(ByVal HandheldRows As DataGridViewSelectedRowCollection, ByVal TabletRows As DataGridViewSelectedRowCollection, ByVal Type As String, ByVal CurrentDate As Date)
        m_HandheldRows = HandheldRows
        m_TabletRows = TabletRows
        m_Type = Type
        m_CurrentDate = CurrentDate
    End Sub

#Region "For Both"
    ''' <summary>
    ''' Set by either RowUpdated handler when an error stops a table or a retry fails, and tested
    ''' after each table by the import methods. Nothing in this class sets it back to False. Once it
    ''' is set, every later import on the same instance returns False at its first check, so each
    ''' import needs a new instance.
    ''' </summary>
    Dim ImportError As Boolean = False

    ''' <summary>
    ''' RowUpdated handler for the handheld imports. A failed row is always skipped and gets the
    ''' error text as its RowError. Any error other than the duplicate code stops the rest of this
    ''' table, records the message and sets ImportError. A duplicate lets the table continue: for
    ''' the client insert it is re-run as an update, and for every other table the file's row is
    ''' simply left out, so the existing handheld row stays.
    ''' </summary>
    Private Sub SqlCeRowUpdatedEventHandler(ByVal sender As Object, ByVal e As System.Data.SqlServerCe.SqlCeRowUpdatedEventArgs)
        If e.Status = UpdateStatus.ErrorsOccurred Then
            e.Status = UpdateStatus.SkipCurrentRow
            e.Row.RowError = e.Errors.Message


            Dim cex As SqlServerCe.SqlCeException = e.Errors
            If cex.NativeError <> 25016 Then 'Duplicate row error
                ImportExceptionMessage = e.Errors.Message
                ' SkipAllRemainingRows ends this Update call at once. The import method then
                ' closes the connection, sees ImportError and returns False.
                e.Status = UpdateStatus.SkipAllRemainingRows
                ImportError = True
            Else
                ' The match is on the exact INSERT text the command builder produces for client,
                ' so any change to the client select or column order makes it miss, and duplicates
                ' are then only skipped. The UPDATE reuses the same parameters, already bound to
                ' this row, and keys on @p1. For example, a client_id already on the handheld gets
                ' its names, tag, dates, group and licence replaced by the file's values.
                If e.Command.CommandText = "INSERT INTO [client] ([client_id], [first_name], [last_name], [tag_number], [start_date], [end_date], [group_name], [license_number]) VALUES (@p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)" Then
                    Dim oldCommandText As String = e.Command.CommandText
                    e.Command.CommandText = "UPDATE client SET first_name = @p2, last_name = @p3, tag_number = @p4, start_date = @p5, end_date = @p6, group_name = @p7, license_number = @p8 WHERE client_id = @p1"
                    Try
                        e.Command.ExecuteNonQuery()
                    Catch ex As Exception
                        ' A failed update is logged and flagged, but the handler does not stop the
                        ' table, so the remaining rows are still tried.
                        ImportError = True
                        e.Status = UpdateStatus.SkipCurrentRow
                        LogException(ex.Message)
                    End Try
                    ' Putting the INSERT text back means the command is an insert again when the
                    ' adapter moves on to the next row.
                    e.Command.CommandText = oldCommandText
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' RowUpdated handler for the desktop (SQLite) imports. Every failed row is skipped and gets
    ''' its error text as RowError. Only the tolerated errors checked below let the table continue.
    ''' For client and fish inserts the row is retried; for any other command the row is dropped and
    ''' the statement is prepared afresh. Any other error stops the remaining rows of this table and
    ''' sets ImportError, so the caller returns False after closing its connection.
    ''' </summary>
    Private Sub SqliteRowUpdatedEventHandler(ByVal sender As Object, ByVal e As System.Data.Common.RowUpdatedEventArgs)
        If e.Status = UpdateStatus.ErrorsOccurred Then
            e.Status = UpdateStatus.SkipCurrentRow
            e.Row.RowError = e.Errors.Message
            Dim ex As Exception = e.Errors
            ' Tolerated errors are recognised only by message text: the exact text with line breaks
            ' flattened to spaces, or a duplicate trip in the current SQLite wording. Any other
            ' wording falls to the final branch and stops the table.
            If ex.Message = "Input string was not in a correct format." Or ex.Message.Replace(vbNewLine, " ") = "Abort due to constraint violation columns lodge_name, device, trip_start_time are not unique" Or ex.Message.Contains("UNIQUE constraint failed: trip.lodge_name, trip.device, trip.trip_start_time") Then
                ' A client row hit a tolerated error. The same parameters, still holding this
                ' row's values, are reused in an UPDATE keyed on @param1, so the file's client
                ' data overwrites the stored row instead of being dropped.
                If e.Command.CommandText = "INSERT INTO [client] ([client_id], [first_name], [last_name], [tag_number], [start_date], [end_date], [group_name], [license_number]) VALUES (@param1, @param2, @param3, @param4, @param5, @param6, @param7, @param8)" Then
                    Dim oldCommandText As String = e.Command.CommandText
                    e.Command.CommandText = "UPDATE client SET first_name = @param2, last_name = @param3, tag_number = @param4, start_date = @param5, end_date = @param6, group_name = @param7, license_number = @param8 WHERE client_id = @param1"
                    Try
                        e.Command.ExecuteNonQuery()
                    Catch exception As Exception
                        ImportError = True
                        e.Status = UpdateStatus.SkipCurrentRow
                        LogException(exception.Message)
                    End Try
                    ' Restored so the command goes back to inserting for the following client rows
                    ' of the same Update.
                    e.Command.CommandText = oldCommandText
                ElseIf e.Command.CommandText = "INSERT INTO [fish] ([lodge_name], [device], [trip_start_time], [fish_id], [latitude], [longitude], [time], [hart_code], [species_name], [released], [marked], [weight], [length], [girth], [preditor], [pieces], [pounds], [dna_sample], [condition_of_fish], [traps], [fish_type], [soak]) VALUES (@param1, @param2, @param3, @param4, @param5, @param6, @param7, @param8, @param9, @param10, @param11, @param12, @param13, @param14, @param15, @param16, @param17, @param18, @param19, @param20, @param21, @param22)" Then
                    e.Command.CommandText = "INSERT INTO [fish] ([lodge_name], [device], [trip_start_time], [fish_id], [latitude], [longitude], [time], [hart_code], [species_name], [released], [marked], [weight], [length], [girth], [preditor], [pieces], [pounds], [dna_sample], [condition_of_fish], [traps], [fish_type], [soak]) VALUES (@param1, @param2, @param3, @param4, @param5, @param6, @param7, @param8, @param9, CAST(@param10 AS BOOLEAN), @param11, @param12, @param13, @param14, @param15, @param16, @param17, @param18, @param19, @param20, @param21, @param22)"
                    CType(e.Command.Parameters("@param10"), SQLiteParameter).Value = CBool(CType(e.Command.Parameters("@param10"), SQLiteParameter).Value)

                    Try
                        e.Command.ExecuteNonQuery()
                    Catch exception As Exception
                        ImportError = True
                        e.Status = UpdateStatus.SkipCurrentRow
                        LogException(exception.Message)
                    End Try
                Else
                    ' The SQLite library leaves the failed statement unreset, and the next row
                    ' would fail on it ("library routine called out of sequence"); a new text
                    ' prepares it afresh.
                    Dim skippedCommandText As String = e.Command.CommandText
                    e.Command.CommandText = ""
                    e.Command.CommandText = skippedCommandText
                End If
            Else
                ImportExceptionMessage = e.Errors.Message
                e.Status = UpdateStatus.SkipAllRemainingRows
                ImportError = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the chosen trips to an XML file and reports the outcome as text. Because the function
    ''' returns String, the Boolean returns arrive as "True" or "False"; a dismissed save dialog
    ''' gives "Cancel". SelectedDevice chooses tablet or handheld trips, and m_Type chooses between
    ''' a path the user picks and the application's Exports folder. Any exception is logged and
    ''' yields "False".
    ''' </summary>
    Public Function CreateFile() As String
        Try
            Dim RelationalBroker As New RelationalBroker
            Dim Command As New SQLiteCommand
            Dim ds As New DataSet("RED2")
            Dim lodgebroker As New LodgeBroker
            ' lodges(0) supplies the lodge name in the file name, so at least one lodge must
            ' exist. With none, the index throws and the catch returns "False".
            Dim lodges As List(Of Lodge) = lodgebroker.GetRecords

            ds.EnforceConstraints = False

            If m_Type = "EXPORTDFO" Then
                HomePageForm.SaveFileDialog1.Filter = "XML files (*.xml)|*.xml"
                ' The name takes the form "ZallaTra-<lodge> (<month name> <day> <year>
                ' HH.MM.SS).xml". Dots replace colons because colons are not allowed in Windows
                ' file names, and slashes in the lodge name become spaces so they cannot add
                ' folders.
                HomePageForm.SaveFileDialog1.FileName = ("ZallaTra-" & lodges(0).LodgeName & " (" & MonthName(m_CurrentDate.Month, False) & " " & m_CurrentDate.Day & " " & m_CurrentDate.Year & " " & PadZeros(m_CurrentDate.TimeOfDay.Hours, 2) & "." & PadZeros(m_CurrentDate.TimeOfDay.Minutes, 2) & "." & PadZeros(m_CurrentDate.TimeOfDay.Seconds, 2) & ").xml").Replace("/", " ").Replace("\", " ")

                ' The name written is whatever the dialog holds on OK, so a name the user edited
                ' takes the place of the suggested one.
                If HomePageForm.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If SelectedDevice = "Tablet" Then
                        If Not WriteTabletXML(HomePageForm.SaveFileDialog1.FileName) Then Return False
                    Else
                        If Not WriteHandheldXML(HomePageForm.SaveFileDialog1.FileName) Then Return False
                    End If
                Else
                    Return "Cancel"
                End If
            Else
                ' The silent export path: the Exports folder under the application path is created
                ' on first use.
                Dim exportPath As String = GetApplicationPath() & "Exports"
                If Not Directory.Exists(exportPath) Then Directory.CreateDirectory(exportPath)

                If SelectedDevice = "Tablet" Then
                    ' Only the file-name part goes through the slash replacement, and this happens
                    ' before the folder and its separating backslash are joined. The path
                    ' separator therefore survives, while a slash in the lodge name cannot create
                    ' a subfolder.
                    If Not WriteTabletXML(exportPath & "\" & ("ZallaTra-" & lodges(0).LodgeName & " (" & MonthName(m_CurrentDate.Month, False) & " " & m_CurrentDate.Day & " " & m_CurrentDate.Year & " " & PadZeros(m_CurrentDate.TimeOfDay.Hours, 2) & "." & PadZeros(m_CurrentDate.TimeOfDay.Minutes, 2) & "." & PadZeros(m_CurrentDate.TimeOfDay.Seconds, 2) & ").xml").Replace("/", " ").Replace("\", " ")) Then Return False
                Else
                    If Not WriteHandheldXML(exportPath & "\" & ("ZallaTra-" & lodges(0).LodgeName & " (" & MonthName(m_CurrentDate.Month, False) & " " & m_CurrentDate.Day & " " & m_CurrentDate.Year & " " & PadZeros(m_CurrentDate.TimeOfDay.Hours, 2) & "." & PadZeros(m_CurrentDate.TimeOfDay.Minutes, 2) & "." & PadZeros(m_CurrentDate.TimeOfDay.Seconds, 2) & ").xml").Replace("/", " ").Replace("\", " ")) Then Return False
                End If
            End If

            Return True
        Catch ex As Exception
            LogException(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the whole handheld-trip export in memory and then writes it in one go. Trips come
    ''' from the ticked-row filter. For each trip, the catch and bio queries are keyed on its
    ''' trip_id_actual, giving RED2, then header_info per trip holding the trip fields, catch_info
    ''' blocks and bio_data blocks. The file is opened only after all the text is built, so a failed
    ''' query logs the error, returns False and leaves any existing file untouched.
    ''' </summary>
    Private Function WriteHandheldXML(ByVal FileName As String) As Boolean
        Try
            Dim xml As StringBuilder = New StringBuilder("")
            Dim tBroker As TripBroker = New TripBroker
            Dim tripsCommand As System.Data.SQLite.SQLiteCommand = tBroker.GetExportRecordsForXML(GetSelectedTripsFilter)
            Dim fBroker As FishBroker = New FishBroker
            Dim catchInfoCommand As System.Data.SQLite.SQLiteCommand = Nothing
            Dim bioDataCommand As System.Data.SQLite.SQLiteCommand = Nothing
            Dim trips As SQLite.SQLiteDataReader = Nothing
            Dim reportBroker As ReportBroker = New ReportBroker
            Dim reportReader As SQLite.SQLiteDataReader = Nothing
            ' A parameterless instance is enough because GetTableRow and GetAllRows read no
            ' instance fields.
            Dim xmlManager As XMLManager = New XMLManager

            trips = reportBroker.GetReport(tripsCommand)

            xml.AppendLine("<RED2>")

            While trips.Read
                xml.AppendLine("<header_info>")
                ' The trip's columns sit directly inside header_info, with no other wrapping
                ' element.
                xml.AppendLine(xmlManager.GetTableRow(trips))

                ' The key is read from the trip reader, which is still open. The trip query must
                ' therefore return trip_id_actual, even though GetTableRow leaves that column out
                ' of the XML.
                catchInfoCommand = fBroker.GetCatchInfoXML(trips("trip_id_actual"))
                reportReader = reportBroker.GetReport(catchInfoCommand)
                xml.AppendLine(xmlManager.GetAllRows(reportReader, "catch_info"))
                reportReader.Close()

                bioDataCommand = fBroker.GetBioDataXML(trips("trip_id_actual"))
                reportReader = reportBroker.GetReport(bioDataCommand)
                xml.AppendLine(xmlManager.GetAllRows(reportReader, "bio_data"))
                reportReader.Close()

                xml.AppendLine("</header_info>")
            End While
            trips.Close()

            xml.AppendLine("</RED2>")

            ' False as the second argument makes the writer overwrite any existing file of that
            ' name instead of appending to it.
            Dim swriter As New StreamWriter(FileName, False)
            swriter.Write(xml.ToString)
            swriter.Flush()
            swriter.Close()
            Return True
        Catch ex As Exception
            LogException(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Produces the same document shape as WriteHandheldXML. Here, though, trips come from the
    ''' tablet tables, selected by trip ID through GetSelectedTabletTripsFilter, and catch and bio
    ''' rows come from the tablet fish broker.
    ''' </summary>
    Private Function WriteTabletXML(ByVal FileName As String) As Boolean
        Try
            Dim xml As StringBuilder = New StringBuilder("")
            Dim tBroker As TabletTripBroker = New TabletTripBroker
            Dim tripsCommand As System.Data.SQLite.SQLiteCommand = tBroker.GetExportRecordsForXML(GetSelectedTabletTripsFilter)
            Dim fBroker As TabletFishBroker = New TabletFishBroker
            Dim catchInfoCommand As System.Data.SQLite.SQLiteCommand = Nothing
            Dim bioDataCommand As System.Data.SQLite.SQLiteCommand = Nothing
            Dim trips As SQLite.SQLiteDataReader = Nothing
            Dim reportBroker As ReportBroker = New ReportBroker
            Dim reportReader As SQLite.SQLiteDataReader = Nothing
            Dim xmlManager As XMLManager = New XMLManager

            trips = reportBroker.GetReport(tripsCommand)

            xml.AppendLine("<RED2>")

            While trips.Read
                xml.AppendLine("<header_info>")
                xml.AppendLine(xmlManager.GetTableRow(trips))

                catchInfoCommand = fBroker.GetCatchInfoXML(trips("trip_id_actual"))
                reportReader = reportBroker.GetReport(catchInfoCommand)
                xml.AppendLine(xmlManager.GetAllRows(reportReader, "catch_info"))
                reportReader.Close()

                bioDataCommand = fBroker.GetBioDataXML(trips("trip_id_actual"))
                reportReader = reportBroker.GetReport(bioDataCommand)
                xml.AppendLine(xmlManager.GetAllRows(reportReader, "bio_data"))
                reportReader.Close()

                xml.AppendLine("</header_info>")
            End While
            trips.Close()

            xml.AppendLine("</RED2>")

            Dim swriter As New StreamWriter(FileName, False)
            swriter.Write(xml.ToString)
            swriter.Flush()
            swriter.Close()
            Return True
        Catch ex As Exception
            LogException(ex.Message)
            Return False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Writes device setup data to Synch\desktop_export.xml through DataSet.WriteXml. The DataSet
    ''' name RED2 becomes the root element, and each row becomes an element named after its table.
    ''' The result comes back as the text "True" or "False", and any exception is logged.
    ''' ClientFilter is used only by the client query, which runs only in the tablet branch.
    ''' </summary>
    Public Function DeviceExport(ByVal ClientFilter As String) As String
        Try
            Dim relationalBroker As New RelationalBroker
            Dim Command As New SQLiteCommand
            Dim ds As New DataSet("RED2")
            Dim SynchDirectory As String = GetApplicationPath() & "Synch"
            ' The Synch folder is created on first use so that the final WriteXml has a folder to
            ' write into.
            If Not Directory.Exists(SynchDirectory) Then Directory.CreateDirectory(SynchDirectory)
            Dim connection As SQLite.SQLiteConnection

            If m_Type = "EXPORTTABLET" Then
                Dim lodgebroker As New LodgeBroker
                Dim lodges As List(Of Lodge) = lodgebroker.GetRecords

                ' Every table goes through the same steps: broker query, fresh connection,
                ' FillSchema so the DataTable takes the source's columns and key, Fill, then
                ' close. The blocks share nothing but the DataSet, so one table's query does not
                ' affect another's.
                Command = lodgebroker.GetExportRecordsForXML(False)
                connection = relationalBroker.Getconnection
                Command.Connection = connection
                Dim lodgeAdapter As New SQLite.SQLiteDataAdapter(Command)
                lodgeAdapter.FillSchema(ds, SchemaType.Source, "lodge")
                lodgeAdapter.Fill(ds, "lodge")
                connection.Close()

                Dim gbroker As New GuideBroker
                Command = gbroker.GetExportRecordsForXML
                connection = relationalBroker.Getconnection
                Command.Connection = connection
                Dim guideAdapter As New SQLite.SQLiteDataAdapter(Command)
                guideAdapter.FillSchema(ds, SchemaType.Source, "guide")
                guideAdapter.Fill(ds, "guide")
                connection.Close()

                Dim cbroker As New ClientBroker
                ' Only the client query takes a filter. The other queries in this branch are
                ' called without arguments.
                Command = cbroker.GetExportRecordsForXML(ClientFilter)
                connection = relationalBroker.Getconnection
                Command.Connection = connection
                Dim clientAdapter As New SQLite.SQLiteDataAdapter(Command)
                clientAdapter.FillSchema(ds, SchemaType.Source, "client")
                clientAdapter.Fill(ds, "client")
                connection.Close()


                Dim areaBroker As New AreaBroker
                Command = areaBroker.GetExportRecordsForXML
                connection = relationalBroker.Getconnection
                Command.Connection = connection
                Dim areaAdapter As New SQLite.SQLiteDataAdapter(Command)
                areaAdapter.FillSchema(ds, SchemaType.Source, "area")
                areaAdapter.Fill(ds, "area")
                connection.Close()

                Dim locBroker As New LocationBroker
                Command = locBroker.GetExportRecordsForXML
                connection = relationalBroker.Getconnection
                Command.Connection = connection
                Dim locationAdapter As New SQLite.SQLiteDataAdapter(Command)
                locationAdapter.FillSchema(ds, SchemaType.Source, "location")
                locationAdapter.Fill(ds, "location")
                connection.Close()

                Dim SetupTabletWeighBroker As New SetupTabletWeighBroker
                Command = SetupTabletWeighBroker.GetExportRecordsForXML
                connection = relationalBroker.Getconnection
                Command.Connection = connection
                Dim tabletWeighAdapter As New SQLite.SQLiteDataAdapter(Command)
                tabletWeighAdapter.FillSchema(ds, SchemaType.Source, "tablet_setup_species_weight")
                tabletWeighAdapter.Fill(ds, "tablet_setup_species_weight")
                connection.Close()


            Else
                Dim lodgebroker As New LodgeBroker
                Dim lodges As List(Of Lodge) = lodgebroker.GetRecords

                Command = lodgebroker.GetExportRecordsForXML(False)
                connection = relationalBroker.Getconnection
                Command.Connection = connection
                Dim lodgeAdapter As New SQLite.SQLiteDataAdapter(Command)
                lodgeAdapter.FillSchema(ds, SchemaType.Source, "lodge")
                lodgeAdapter.Fill(ds, "lodge")
                connection.Close()

                Dim gbroker As New GuideBroker
                Command = gbroker.GetExportRecordsForXML
                connection = relationalBroker.Getconnection
                Command.Connection = connection
                Dim guideAdapter As New SQLite.SQLiteDataAdapter(Command)
                guideAdapter.FillSchema(ds, SchemaType.Source, "guide")
                guideAdapter.Fill(ds, "guide")
                connection.Close()

                Dim speciesOtherbroker As New SpeciesOtherBroker
                Command = speciesOtherbroker.GetExportRecordsForXML
                connection = relationalBroker.Getconnection
                Command.Connection = connection
                Dim speciesOtherAdapter As New SQLite.SQLiteDataAdapter(Command)
                speciesOtherAdapter.FillSchema(ds, SchemaType.Source, "setup_species_other")
                speciesOtherAdapter.Fill(ds, "setup_species_other")
                connection.Close()

                Dim SetupWeighBroker As New SetupWeighBroker
                Command = SetupWeighBroker.GetExportRecordsForXML
                connection = relationalBroker.Getconnection
                Command.Connection = connection
                Dim weighAdapter As New SQLite.SQLiteDataAdapter(Command)
                weighAdapter.FillSchema(ds, SchemaType.Source, "setup_weigh")
                weighAdapter.Fill(ds, "setup_weigh")
                connection.Close()

                Dim HandheldSettingsBroker As New HandheldSettingsBroker
                Command = HandheldSettingsBroker.GetExportRecordsForXML
                connection = relationalBroker.Getconnection
                Command.Connection = connection
                Dim handheldSettingsAdapter As New SQLite.SQLiteDataAdapter(Command)
                handheldSettingsAdapter.FillSchema(ds, SchemaType.Source, "handheld_settings")
                handheldSettingsAdapter.Fill(ds, "handheld_settings")
                connection.Close()
            End If

            ' Overwrites the same file that GenerateXMLFromHandheld writes, so whichever of the
            ' two runs last decides the file's content.
            ds.WriteXml(SynchDirectory & "\desktop_export.xml")

            Return True
        Catch ex As Exception
            LogException(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True when the handheld has no lodge rows, or when the first handheld lodge has the
    ''' same name as the first desktop lodge. For example, a desktop first lodge "North" against a
    ''' handheld "South" gives False. Only the first row on each side is compared.
    ''' </summary>
    Public Function LodgeCompare() As Boolean
        Dim lBroker As New LodgeBroker

        If lBroker.GetHandheldRecordCount > 0 Then
            If lBroker.GetRecords(0).LodgeName <> lBroker.GetHandheldRecords(0).LodgeName Then
                Return False
            Else
                Return True
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reads the handheld's trip, fish and trip_fishery rows into a DataSet and writes them to
    ''' Synch\desktop_export.xml. Before that, UpdateHandheldRecord receives the first desktop lodge
    ''' name and then the first handheld lodge name, but only when the handheld holds a lodge row.
    ''' Returns "True" or "False" as text, and any error is logged.
    ''' </summary>
    Public Function GenerateXMLFromHandheld() As String
        Try
            Dim lBroker As New LodgeBroker
            If lBroker.GetHandheldRecordCount > 0 Then

                lBroker.UpdateHandheldRecord(lBroker.GetRecords(0).LodgeName, lBroker.GetHandheldRecords(0).LodgeName)

            End If

            Dim RelationalBroker As New RelationalBroker
            Dim Command As New SqlServerCe.SqlCeCommand
            Dim ds As New DataSet("RecELog")
            Dim SynchDirectory As String = GetApplicationPath() & "Synch"
            If Not Directory.Exists(SynchDirectory) Then Directory.CreateDirectory(SynchDirectory)

            Dim tripBroker As New TripBroker
            Command = tripBroker.GetHandheldXML
            Dim connection As SqlServerCe.SqlCeConnection = RelationalBroker.GetHandheldConnection
            Command.Connection = connection
            Dim tripAdapter As New SqlServerCe.SqlCeDataAdapter(Command)
            ' FillSchema runs before Fill so each DataTable has the source's columns and key
            ' before rows arrive. Each table opens its own handheld connection and closes it right
            ' after.
            tripAdapter.FillSchema(ds, SchemaType.Source, "trip")
            tripAdapter.Fill(ds, "trip")
            connection.Close()

            Dim fishBroker As New FishBroker
            Command = fishBroker.GetHandheldXML
            connection = RelationalBroker.GetHandheldConnection
            Command.Connection = connection
            Dim fishAdapter As New SqlServerCe.SqlCeDataAdapter(Command)
            fishAdapter.FillSchema(ds, SchemaType.Source, "fish")
            fishAdapter.Fill(ds, "fish")
            connection.Close()


            Dim TripFisheryBroker As New TripFisheryBroker
            Command = TripFisheryBroker.GetHandheldXML
            connection = RelationalBroker.GetHandheldConnection
            Command.Connection = connection
            Dim TripFisheryAdapter As New SqlServerCe.SqlCeDataAdapter(Command)
            TripFisheryAdapter.FillSchema(ds, SchemaType.Source, "trip_fishery")
            TripFisheryAdapter.Fill(ds, "trip_fishery")
            connection.Close()

            ' The root element here is RecELog, taken from the DataSet name, unlike RED2 in the
            ' desktop exports.
            ds.WriteXml(SynchDirectory & "\desktop_export.xml")

            Return True
        Catch ex As Exception
            LogException(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads a desktop XML file into the handheld database in this order: lodge, guide,
    ''' species-other, weigh, then handheld settings. The first table that sets ImportError ends the
    ''' import with False. Tables already written stay written, because no transaction spans them.
    ''' Any exception is stored in ImportExceptionMessage, logged, and returns False.
    ''' </summary>
    Public Function ProcessHandheldXMLData(ByVal FilePath As String) As Boolean
        Dim Command As New SqlServerCe.SqlCeCommand
        Dim RelationalBroker As New RelationalBroker
        Dim connection As SqlServerCe.SqlCeConnection
        Dim lodgebroker As New LodgeBroker
        Dim guideBroker As New GuideBroker
        Dim speciesOtherBroker As New SpeciesOtherBroker
        Dim weighBroker As New SetupWeighBroker
        Dim HandheldSettingsBroker As New HandheldSettingsBroker

        Try
            ' Runs before the file is read, and only when the handheld has a lodge row. It passes
            ' the desktop's first lodge name and the handheld's first lodge name.
            If lodgebroker.GetHandheldRecordCount > 0 Then
                lodgebroker.UpdateHandheldRecord(lodgebroker.GetRecords(0).LodgeName, lodgebroker.GetHandheldRecords(0).LodgeName)
            End If

            Dim ds As New DataSet("RED2")
            ' Rows read from the file enter the DataSet as added rows, so each adapter Update
            ' below sends them as inserts.
            ds.ReadXml(FilePath)

            ' These three handheld tables are emptied after the file is read, so the file's rows
            ' replace them. Lodge and guide are not cleared, so their existing rows reach the
            ' duplicate path in SqlCeRowUpdatedEventHandler.
            speciesOtherBroker.DeleteHandheldRecord()
            weighBroker.DeleteHandheldRecord()
            HandheldSettingsBroker.DeleteHandheldRecord()

            connection = RelationalBroker.GetHandheldConnection

            Command = lodgebroker.GetImportRecordsForXMLCE
            Command.Connection = connection
            ' The command builder derives the insert command from the broker's select. Because
            ' ContinueUpdateOnError is set, a failed row does not throw; the status the handler
            ' sets decides what happens next.
            Dim lodgeAdapter As New SqlServerCe.SqlCeDataAdapter(Command)
            AddHandler lodgeAdapter.RowUpdated, AddressOf SqlCeRowUpdatedEventHandler
            lodgeAdapter.ContinueUpdateOnError = True
            Dim lodgeCommandBuilder As New SqlServerCe.SqlCeCommandBuilder(lodgeAdapter)
            ' The connection is opened here, shared by Fill and Update, then closed. If the file
            ' lacked this table, Fill creates it from the database, so Update always finds the
            ' named table. Rows that Fill brings in are unchanged and are not written back.
            lodgeAdapter.SelectCommand.Connection.Open()
            lodgeAdapter.Fill(ds, "lodge")
            lodgeAdapter.Update(ds, "lodge")
            connection.Close()
            ' The flag is checked only after the connection is closed, so a stopped table still
            ' releases its connection before the method returns.
            If ImportError = True Then Return False

            connection = RelationalBroker.GetHandheldConnection

            Command = guideBroker.GetImportRecordsForXMLCE
            Command.Connection = connection
            Dim guideAdapter As New SqlServerCe.SqlCeDataAdapter(Command)
            AddHandler guideAdapter.RowUpdated, AddressOf SqlCeRowUpdatedEventHandler
            guideAdapter.ContinueUpdateOnError = True
            Dim guideCommandBuilder As New SqlServerCe.SqlCeCommandBuilder(guideAdapter)
            guideAdapter.SelectCommand.Connection.Open()
            guideAdapter.Fill(ds, "guide")
            guideAdapter.Update(ds, "guide")
            connection.Close()
            If ImportError = True Then Return False

            connection = RelationalBroker.GetHandheldConnection

            Command = speciesOtherBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim speciesOtherAdapter As New SqlServerCe.SqlCeDataAdapter(Command)
            AddHandler speciesOtherAdapter.RowUpdated, AddressOf SqlCeRowUpdatedEventHandler
            speciesOtherAdapter.ContinueUpdateOnError = True
            Dim speciesOtherCommandBuilder As New SqlServerCe.SqlCeCommandBuilder(speciesOtherAdapter)
            speciesOtherAdapter.SelectCommand.Connection.Open()
            speciesOtherAdapter.Fill(ds, "setup_species_other")
            speciesOtherAdapter.Update(ds, "setup_species_other")
            connection.Close()
            If ImportError = True Then Return False

            connection = RelationalBroker.GetHandheldConnection

            Command = weighBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim weighAdapter As New SqlServerCe.SqlCeDataAdapter(Command)
            AddHandler weighAdapter.RowUpdated, AddressOf SqlCeRowUpdatedEventHandler
            weighAdapter.ContinueUpdateOnError = True
            Dim weighCommandBuilder As New SqlServerCe.SqlCeCommandBuilder(weighAdapter)
            weighAdapter.SelectCommand.Connection.Open()
            weighAdapter.Fill(ds, "setup_weigh")
            weighAdapter.Update(ds, "setup_weigh")
            connection.Close()
            If ImportError = True Then Return False

            connection = RelationalBroker.GetHandheldConnection

            Command = HandheldSettingsBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim HandheldSettingsAdapter As New SqlServerCe.SqlCeDataAdapter(Command)
            AddHandler HandheldSettingsAdapter.RowUpdated, AddressOf SqlCeRowUpdatedEventHandler
            HandheldSettingsAdapter.ContinueUpdateOnError = True
            Dim HandheldSettingsCommandBuilder As New SqlServerCe.SqlCeCommandBuilder(HandheldSettingsAdapter)
            HandheldSettingsAdapter.SelectCommand.Connection.Open()
            HandheldSettingsAdapter.Fill(ds, "handheld_settings")
            HandheldSettingsAdapter.Update(ds, "handheld_settings")
            connection.Close()
            If ImportError = True Then Return False

            Return True
        Catch ex As Exception
            ImportExceptionMessage = ex.Message
            LogException(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Loads an export file into the desktop database in this order: lodge, guide, client, area,
    ''' location, trip, fish, trip_fishery, tablet_trip, tablet_fish, tablet_release. Each block
    ''' follows the pattern of ProcessHandheldXMLData but uses SqliteRowUpdatedEventHandler.
    ''' ImportError stops the run after the table that set it. Only FormatException is caught, and
    ''' its message is recorded; any other exception goes to the caller.
    ''' </summary>
    Public Function ProcessXMLData(ByVal FilePath As String) As Boolean
        Dim Command As New SQLiteCommand
        Dim RelationalBroker As New RelationalBroker
        Dim connection As SQLite.SQLiteConnection
        Dim lodgebroker As New LodgeBroker
        Dim tripBroker As New TripBroker
        Dim fishBroker As New FishBroker
        Dim guideBroker As New GuideBroker
        Dim areaBroker As New AreaBroker
        Dim clientBroker As New ClientBroker
        Dim locationBroker As New LocationBroker
        Dim tripFisheryBroker As New TripFisheryBroker
        Dim tabletTripBroker As New TabletTripBroker
        Dim tabletFishBroker As New TabletFishBroker
        Dim tabletReleaseBroker As New TabletReleaseBroker

        Try

            Dim ds As New DataSet("RED2")
            ds.ReadXml(FilePath)

            ' Each block takes a fresh connection from RelationalBroker, opens it through the
            ' select command, runs Fill and then Update, and closes it before checking the flag.
            connection = RelationalBroker.Getconnection

            Command = lodgebroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim lodgeAdapter As New SQLite.SQLiteDataAdapter(Command)
            AddHandler lodgeAdapter.RowUpdated, AddressOf SqliteRowUpdatedEventHandler
            lodgeAdapter.ContinueUpdateOnError = True
            Dim lodgeCommandBuilder As New SQLiteCommandBuilder(lodgeAdapter)
            lodgeAdapter.SelectCommand.Connection.Open()
            lodgeAdapter.Fill(ds, "lodge")
            lodgeAdapter.Update(ds, "lodge")
            connection.Close()
            If ImportError = True Then Return False

            connection = RelationalBroker.Getconnection

            Command = guideBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim guideAdapter As New SQLite.SQLiteDataAdapter(Command)
            AddHandler guideAdapter.RowUpdated, AddressOf SqliteRowUpdatedEventHandler
            guideAdapter.ContinueUpdateOnError = True
            Dim guideCommandBuilder As New SQLiteCommandBuilder(guideAdapter)
            guideAdapter.SelectCommand.Connection.Open()
            guideAdapter.Fill(ds, "guide")
            guideAdapter.Update(ds, "guide")
            connection.Close()
            If ImportError = True Then Return False

            connection = RelationalBroker.Getconnection

            Command = clientBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim clientAdapter As New SQLite.SQLiteDataAdapter(Command)
            AddHandler clientAdapter.RowUpdated, AddressOf SqliteRowUpdatedEventHandler
            clientAdapter.ContinueUpdateOnError = True
            Dim clientCommandBuilder As New SQLiteCommandBuilder(clientAdapter)
            clientAdapter.SelectCommand.Connection.Open()
            clientAdapter.Fill(ds, "client")
            clientAdapter.Update(ds, "client")
            connection.Close()
            If ImportError = True Then Return False

            connection = RelationalBroker.Getconnection

            Command = areaBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim test = ds.CreateDataReader
            Dim areaAdapter As New SQLite.SQLiteDataAdapter(Command)
            AddHandler areaAdapter.RowUpdated, AddressOf SqliteRowUpdatedEventHandler
            areaAdapter.ContinueUpdateOnError = True
            Dim areaCommandBuilder As New SQLiteCommandBuilder(areaAdapter)
            areaAdapter.SelectCommand.Connection.Open()
            areaAdapter.Fill(ds, "area")
            areaAdapter.Update(ds, "area")
            connection.Close()
            If ImportError = True Then Return False

            connection = RelationalBroker.Getconnection

            Command = locationBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim locationAdapter As New SQLite.SQLiteDataAdapter(Command)
            AddHandler locationAdapter.RowUpdated, AddressOf SqliteRowUpdatedEventHandler
            locationAdapter.ContinueUpdateOnError = True
            Dim locationCommandBuilder As New SQLiteCommandBuilder(locationAdapter)
            locationAdapter.SelectCommand.Connection.Open()
            locationAdapter.Fill(ds, "location")
            locationAdapter.Update(ds, "location")
            connection.Close()
            If ImportError = True Then Return False

            connection = RelationalBroker.Getconnection

            Command = tripBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim tripAdapter As New SQLite.SQLiteDataAdapter(Command)
            AddHandler tripAdapter.RowUpdated, AddressOf SqliteRowUpdatedEventHandler
            tripAdapter.ContinueUpdateOnError = True
            Dim tripCommandBuilder As New SQLiteCommandBuilder(tripAdapter)
            tripAdapter.SelectCommand.Connection.Open()
            tripAdapter.Fill(ds, "trip")
            tripAdapter.Update(ds, "trip")
            connection.Close()
            If ImportError = True Then Return False

            connection = RelationalBroker.Getconnection

            Command = fishBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim fishAdapter As New SQLite.SQLiteDataAdapter(Command)
            AddHandler fishAdapter.RowUpdated, AddressOf SqliteRowUpdatedEventHandler
            fishAdapter.ContinueUpdateOnError = True
            Dim fishCommandBuilder As New SQLiteCommandBuilder(fishAdapter)
            fishAdapter.SelectCommand.Connection.Open()
            fishAdapter.Fill(ds, "fish")
            fishAdapter.Update(ds, "fish")
            connection.Close()
            If ImportError = True Then Return False

            connection = RelationalBroker.Getconnection

            Command = tripFisheryBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim tripFisheryAdapter As New SQLite.SQLiteDataAdapter(Command)
            AddHandler tripFisheryAdapter.RowUpdated, AddressOf SqliteRowUpdatedEventHandler
            tripFisheryAdapter.ContinueUpdateOnError = True
            Dim tripFisheryCommandBuilder As New SQLiteCommandBuilder(tripFisheryAdapter)
            tripFisheryAdapter.SelectCommand.Connection.Open()
            tripFisheryAdapter.Fill(ds, "trip_fishery")
            tripFisheryAdapter.Update(ds, "trip_fishery")
            connection.Close()
            If ImportError = True Then Return False

            connection = RelationalBroker.GetConnection

            Command = tabletTripBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim tabletTripAdapter As New SQLite.SQLiteDataAdapter(Command)
            AddHandler tabletTripAdapter.RowUpdated, AddressOf SqliteRowUpdatedEventHandler
            tabletTripAdapter.ContinueUpdateOnError = True
            Dim tabletTripCommandBuilder As New SQLiteCommandBuilder(tabletTripAdapter)
            tabletTripAdapter.SelectCommand.Connection.Open()
            tabletTripAdapter.Fill(ds, "tablet_trip")
            tabletTripAdapter.Update(ds, "tablet_trip")
            connection.Close()
            If ImportError = True Then Return False

            connection = RelationalBroker.GetConnection

            Command = tabletFishBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim tabletFishAdapter As New SQLite.SQLiteDataAdapter(Command)
            AddHandler tabletFishAdapter.RowUpdated, AddressOf SqliteRowUpdatedEventHandler
            tabletFishAdapter.ContinueUpdateOnError = True
            Dim tabletFishCommandBuilder As New SQLiteCommandBuilder(tabletFishAdapter)
            tabletFishAdapter.SelectCommand.Connection.Open()
            tabletFishAdapter.Fill(ds, "tablet_fish")
            tabletFishAdapter.Update(ds, "tablet_fish")
            connection.Close()
            If ImportError = True Then Return False

            connection = RelationalBroker.GetConnection

            Command = tabletReleaseBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim tabletReleaseAdapter As New SQLite.SQLiteDataAdapter(Command)
            AddHandler tabletReleaseAdapter.RowUpdated, AddressOf SqliteRowUpdatedEventHandler
            tabletReleaseAdapter.ContinueUpdateOnError = True
            Dim tabletReleaseCommandBuilder As New SQLiteCommandBuilder(tabletReleaseAdapter)
            tabletReleaseAdapter.SelectCommand.Connection.Open()
            tabletReleaseAdapter.Fill(ds, "tablet_release")
            tabletReleaseAdapter.Update(ds, "tablet_release")
            connection.Close()
            If ImportError = True Then Return False

            Return True
        Catch ex As FormatException
            ImportExceptionMessage = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Imports a handheld export into the desktop database. First it makes sure every guide and
    ''' lodge named in the handheld's trips exists on the desktop, inserting the missing ones. Then
    ''' it reads the file and stores trip, fish, trip_fishery, shellfish_effort and
    ''' shellfish_effort_location rows. The guide, trip and lodge lists are loaded before the Try,
    ''' so errors while loading them reach the caller.
    ''' </summary>
    Public Function HandheldToDesktop(ByVal FilePath As String) As Boolean
        Dim Command As New SQLiteCommand
        Dim RelationalBroker As New RelationalBroker
        Dim connection As SQLite.SQLiteConnection
        Dim lodgebroker As New LodgeBroker
        Dim tripBroker As New TripBroker
        Dim fishBroker As New FishBroker
        Dim tripFisheryBroker As New TripFisheryBroker
        Dim shellfishEffortBroker As New ShellfishEffortBroker
        Dim shellfishEffortLocationBroker As New ShellfishEffortLocationBroker
        Dim guideBroker As New GuideBroker

        Dim guides As List(Of Guide) = guideBroker.GetRecords
        Dim trips As List(Of Trip) = tripBroker.GetHandheldRecords
        Dim newGuides As New List(Of String)
        Dim newLodges As New List(Of Lodge)
        Dim lodges As List(Of Lodge) = lodgebroker.GetRecords
        Try
            Dim found As Boolean = False
            Dim insertsOK As Boolean
            ' Collects the guide names of handheld trips that match no desktop guide, each name
            ' once. For example, trips with guides A, B and A against desktop guide A give
            ' newGuides = [B]. found is reset after a match so the next trip starts unmatched.
            For Each trip As Trip In trips
                For Each guide As Guide In guides
                    If guide.GuideName = trip.GuideName Then
                        found = True
                        Exit For
                    End If
                Next
                If found Then
                    found = False
                Else
                    If Not newGuides.Contains(trip.GuideName) Then
                        newGuides.Add(trip.GuideName)
                    End If
                End If
            Next

            ' ManageGuideInserts receives the whole list, which may be empty. If it returns False,
            ' the message is set and the method returns before the file is read.
            insertsOK = guideBroker.ManageGuideInserts(newGuides)

            If Not insertsOK Then
                ImportExceptionMessage = "Could not import data because new guides from handheld failed to import"
                Return False
            End If

            Dim foundLodge As Boolean = False
            Dim tmp_lodge As Lodge = Nothing
            ' Runs the same search on lodge names, and each unmatched trip gets a new Lodge with
            ' empty contact fields. The inner loop does not exit on a match, but foundLodge only
            ' goes from False to True, so the outcome is unchanged.
            For x As Integer = 0 To trips.Count - 1
                Dim trip As Trip = trips(x)
                For Each l As Lodge In lodges
                    If l.LodgeName = trip.LodgeName Then
                        foundLodge = True
                    End If
                Next
                If foundLodge Then
                    foundLodge = False
                Else
                    tmp_lodge = New Lodge
                    tmp_lodge.LodgeName = trip.LodgeName
                    tmp_lodge.ContactName = ""
                    tmp_lodge.ContactPhone = ""
                    tmp_lodge.Comments = ""

                    If Not newLodges.Contains(tmp_lodge) Then
                        newLodges.Add(tmp_lodge)
                    End If
                End If
            Next

            ' insertsOK is already True at this point, so the And carries only the result of the
            ' lodge insert.
            insertsOK = insertsOK And lodgebroker.InsertRecords(newLodges)

            If Not insertsOK Then
                ImportExceptionMessage = "Could not import data because new lodges from handheld failed to import"
                Return False
            End If


            Dim ds As New DataSet("RED2")
            ds.ReadXml(FilePath)

            connection = RelationalBroker.Getconnection

            Command = tripBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim tripAdapter As New SQLite.SQLiteDataAdapter(Command)
            AddHandler tripAdapter.RowUpdated, AddressOf SqliteRowUpdatedEventHandler
            tripAdapter.ContinueUpdateOnError = True
            Dim tripCommandBuilder As New SQLiteCommandBuilder(tripAdapter)
            tripAdapter.SelectCommand.Connection.Open()
            tripAdapter.Fill(ds, "trip")
            ' No ImportError check follows the trip step. If the trip table stops, the flag stays
            ' set, and the check after shellfish_effort returns False once fish and trip_fishery
            ' have already been imported.
            tripAdapter.Update(ds, "trip")
            connection.Close()

            ' fish and trip_fishery go to their brokers only when the file holds those tables. The
            ' shellfish steps below run either way, since Fill creates any table the file lacks.
            If ds.Tables.Contains("fish") Then
                fishBroker.ImportDataSet(ds)
            End If

            If ds.Tables.Contains("trip_fishery") Then
                tripFisheryBroker.ImportDataSet(ds)
            End If

            connection = RelationalBroker.Getconnection

            Command = shellfishEffortBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim shellfishEffortAdapter As New SQLite.SQLiteDataAdapter(Command)
            AddHandler shellfishEffortAdapter.RowUpdated, AddressOf SqliteRowUpdatedEventHandler
            shellfishEffortAdapter.ContinueUpdateOnError = True
            Dim shellfishEffortCommandBuilder As New SQLiteCommandBuilder(shellfishEffortAdapter)
            shellfishEffortAdapter.SelectCommand.Connection.Open()
            shellfishEffortAdapter.Fill(ds, "shellfish_effort")
            shellfishEffortAdapter.Update(ds, "shellfish_effort")
            connection.Close()
            If ImportError = True Then Return False

            connection = RelationalBroker.Getconnection

            Command = shellfishEffortLocationBroker.GetImportRecordsForXML
            Command.Connection = connection
            Dim shellfishEffortLocationAdapter As New SQLite.SQLiteDataAdapter(Command)
            AddHandler shellfishEffortLocationAdapter.RowUpdated, AddressOf SqliteRowUpdatedEventHandler
            shellfishEffortLocationAdapter.ContinueUpdateOnError = True
            Dim shellfishEffortLocationCommandBuilder As New SQLiteCommandBuilder(shellfishEffortLocationAdapter)
            shellfishEffortLocationAdapter.SelectCommand.Connection.Open()
            shellfishEffortLocationAdapter.Fill(ds, "shellfish_effort_location")
            shellfishEffortLocationAdapter.Update(ds, "shellfish_effort_location")
            connection.Close()
            If ImportError = True Then Return False

            Return True
        Catch ex As Exception
            ImportExceptionMessage = ex.Message
            LogException(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds a WHERE fragment for the ticked handheld trips. Each row whose fourth cell reads
    ''' "True" adds one OR clause matching lodge, device and start time. Every clause begins with "
    ''' OR ", so the fragment only fits after an existing condition, and with nothing ticked it is
    ''' empty. Single quotes are doubled, so Bob's Lodge becomes 'Bob''s Lodge'. The start time is
    ''' rebuilt to match the STRFTIME pattern applied to the stored column, so fractions of a second
    ''' play no part.
    ''' </summary>
    Public Function GetSelectedTripsFilter() As String
        Dim LodgeName As String = ""
        Dim Device As String = ""
        Dim TripStartTime As DateTime = Nothing
        Dim filter As String = ""
        Dim startTimeText As String = ""

        For tRow As Integer = 0 To m_HandheldRows.Count - 1
            If m_HandheldRows(tRow).Cells(3).Value = "True" Then
                LodgeName = m_HandheldRows(tRow).Cells(0).Value
                Device = m_HandheldRows(tRow).Cells(1).Value
                TripStartTime = m_HandheldRows(tRow).Cells(2).Value
                startTimeText = TripStartTime.Year & PadZeros(TripStartTime.Month, 2) & PadZeros(TripStartTime.Day, 2) & " " & PadZeros(TripStartTime.Hour, 2) & ":" & PadZeros(TripStartTime.Minute, 2) & ":" & PadZeros(TripStartTime.Second, 2)
                filter &= " OR (trip.lodge_name = '" & LodgeName.Replace("'", "''") & "'   AND trip.device = '" & Device.Replace("'", "''") & "'   AND STRFTIME('%Y%m%d %H:%M:%S', trip.trip_start_time) = '" & startTimeText & "')" & vbNewLine
            End If
        Next
        Return filter
    End Function

    ''' <summary>
    ''' Builds the same kind of fragment for tablet trips, matched by the integer trip ID from the
    ''' TabletTrip in each row's Tag, so no quoting is needed. For example, ticked IDs 4 and 9 give
    ''' " OR (tablet_trip.trip_id = 4)  OR (tablet_trip.trip_id = 9) ". The tick is read from the
    ''' third cell, and a Tag that is not a TabletTrip makes DirectCast throw.
    ''' </summary>
    Public Function GetSelectedTabletTripsFilter() As String
        Dim TripStartTime As DateTime = Nothing
        Dim tripID As Integer = Nothing
        Dim filter As String = ""

        For row As Integer = 0 To m_TabletRows.Count - 1
            If m_TabletRows(row).Cells(2).Value.ToString = "True" Then
                tripID = DirectCast(m_TabletRows(row).Tag, TabletTrip).TripID
                filter = filter & " OR (tablet_trip.trip_id = " & tripID & ") "
            End If
        Next
        Return filter
    End Function
    ''' <summary>
    ''' Returns one Trip for each handheld row whose fifth cell reads "True". Each Trip carries only
    ''' the lodge name, device and start time from the first three cells. GetSelectedTripsFilter
    ''' reads its tick from the fourth cell instead.
    ''' </summary>
    Public Function GetSelectedTrips() As List(Of Trip)
        Dim returnedTrips As New List(Of Trip)
        Dim tempTrip As New Trip
        For tRow As Integer = 0 To m_HandheldRows.Count - 1
            If m_HandheldRows(tRow).Cells(4).Value = "True" Then
                tempTrip = New Trip
                tempTrip.LodgeName = m_HandheldRows(tRow).Cells(0).Value
                tempTrip.Device = m_HandheldRows(tRow).Cells(1).Value
                tempTrip.TripStartTime = m_HandheldRows(tRow).Cells(2).Value
                returnedTrips.Add(tempTrip)
            End If
        Next
        Return returnedTrips
    End Function

    ''' <summary>
    ''' Writes the reader's current row as one line per column in the form name, value, closing
    ''' name. trip_id_actual is skipped in any letter case, since the export uses it only as the key
    ''' for the child queries. Values are escaped as numeric character references, with ampersand
    ''' replaced first so the later references are not escaped twice; for example, A&amp;B&lt;C
    ''' gives A&amp;#38;B&amp;#60;C. Column names are written unescaped, and database nulls come out
    ''' as empty elements.
    ''' </summary>
    Public Function GetTableRow(ByVal reader As SQLite.SQLiteDataReader) As String
        Dim xml As StringBuilder = New StringBuilder("")
        For a As Integer = 0 To reader.FieldCount - 1
            If reader.GetName(a).ToUpper <> "TRIP_ID_ACTUAL" Then
                Dim newXMLValue As String = reader.Item(a).ToString.Replace("&", "&#38;").Replace("<", "&#60;").Replace(">", "&#62;").Replace("""", "&#34;").Replace("'", "&#39;")
                ' This applies to every column, not only species. Any value equal to MACKEREL or
                ' TUNA, ignoring case, is written as "Mackerel and Tuna", so the two merge into
                ' one label.
                If newXMLValue.ToUpper = "MACKEREL" Or newXMLValue.ToUpper = "TUNA" Then
                    newXMLValue = "Mackerel and Tuna"
                End If
                xml.AppendLine("<" & reader.GetName(a) & ">" & newXMLValue & "</" & reader.GetName(a) & ">")
            End If
        Next
        Return xml.ToString
    End Function

    ''' <summary>
    ''' Advances the reader itself and wraps each row's columns in an element named TableName. An
    ''' empty reader gives an empty string. The reader is left open, so closing it is the caller's
    ''' job.
    ''' </summary>
    Public Function GetAllRows(ByVal reader As SQLite.SQLiteDataReader, ByVal TableName As String) As String
        Dim xml As StringBuilder = New StringBuilder("")
        While reader.Read
            xml.AppendLine("<" & TableName & ">")
            xml.AppendLine(GetTableRow(reader))
            xml.AppendLine("</" & TableName & ">")
        End While
        Return xml.ToString
    End Function

End Class
