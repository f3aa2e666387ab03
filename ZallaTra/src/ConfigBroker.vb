' Reads and writes the application's settings in the SQLite config table, mapping its columns to
' and from a Config object. GetRecord opens a connection, selects the whole table and hands each
' row to GetConfig, so the last row read is the one returned. InsertRecord and UpdateRecord build
' parameterised statements from a flat argument list and pass them to ExecuteStatement. The upload
' password goes through the shared StringEncrypt instance: it is encrypted on both write paths and
' decrypted in GetConfig. Absent values follow the same rules in both directions: NullInt, the
' Date default and an empty program name are written as NULL, and NULL reads back as NullInt,
' Nothing, an empty string or False.
Imports System.Data.SQLite

Public Class ConfigBroker

    Inherits RelationalBroker

    ''' <summary>
    ''' One encryptor, created in the constructor, serves both directions: GetConfig decrypts
    ''' upload_password with it and both write methods encrypt with it.
    ''' </summary>
    Dim StringEncrypt As StringEncrypt


    Sub New()
        ' Must run before any record is read or written, because every path that touches
        ' upload_password calls this instance.
        StringEncrypt = New StringEncrypt
    End Sub

    ''' <summary>
    ''' Generates Config record from SQLite reader 
    ''' </summary>
    ''' <param name="reader">Reader used to generate record</param>
    ''' <returns>Config record</returns>
    ''' <remarks></remarks>
    Private Function GetConfig(ByVal reader As SQLiteDataReader) As Config


        Dim record As New Config
        With record

            ' ConfigID and the columns down to selected_device are read outside the Try, so a
            ' missing column or a failed conversion here throws out of GetConfig and through
            ' GetRecord instead of being logged.
            .ConfigID = reader("config_id")
            ' ToString turns a NULL column into an empty string, so these text fields come back as
            ' "" rather than Nothing.
            .BRAVETRAEmail = reader("bravetra_email").ToString
            .HeadOfficeEmail = reader("head_office_email").ToString
            .SMTP = reader("smtp").ToString
            .ExportFrom = reader("export_from").ToString
            .ExportEmail = reader("export_email").ToString
            .UploadURL = reader("upload_url").ToString
            .UploadUsername = reader("upload_username").ToString
            ' The stored value is the encrypted form written by InsertRecord or UpdateRecord, and
            ' callers receive the decrypted text. A NULL column reaches Decrypt as an empty
            ' string.
            .UploadPassword = StringEncrypt.Decrypt(reader("upload_password").ToString)
            .ExportsToHeadOffice = reader("exports_to_head_office").ToString
            .SelectedDevice = reader("selected_device").ToString

            ' Columns inside this Try are read and assigned in order. If one is missing, fields
            ' already set keep their values, every field after it keeps whatever New Config gives
            ' it, and the record is still returned.
            Try
                ' Each flag column follows the same rule: NULL reads as False, and any other value
                ' is converted by assignment.
                If reader("outbound_ssl") Is DBNull.Value Then
                    .OutboundSSL = False
                Else
                    ' The raw value is converted to Boolean implicitly, so a stored 1 reads as
                    ' True and 0 as False.
                    .OutboundSSL = reader("outbound_ssl")
                End If
                .Username = reader("username").ToString
                .Password = reader("password").ToString

                If reader("outbound_port") Is DBNull.Value Then
                    ' NullInt marks an absent port. Both write methods turn it back into NULL, so
                    ' "no port" survives a read-then-write round trip.
                    .OutboundPort = NullInt
                Else
                    ' The stored number is converted to Integer by assignment. A value outside
                    ' Integer range throws, and the Catch below then leaves the later fields at
                    ' their defaults.
                    .OutboundPort = reader("outbound_port")
                End If

                .FisheryManagerEmail = reader("fishery_manager_email").ToString

                If reader("use_outlook") Is DBNull.Value Then
                    .UseOutlook = False
                Else
                    .UseOutlook = reader("use_outlook")
                End If

                If reader("use_thunderbird") Is DBNull.Value Then
                    .UseThunderbird = False
                Else
                    .UseThunderbird = reader("use_thunderbird")
                End If

                If reader("track_by_guide") Is DBNull.Value Then
                    .TrackByGuide = False
                Else
                    .TrackByGuide = reader("track_by_guide")
                End If

                If reader("track_by_lodge") Is DBNull.Value Then
                    .TrackByLodge = False
                Else
                    .TrackByLodge = reader("track_by_lodge")
                End If

                If reader("track_by_room") Is DBNull.Value Then
                    .TrackByRoom = False
                Else
                    .TrackByRoom = reader("track_by_room")
                End If

                If reader("track_by_client") Is DBNull.Value Then
                    .TrackByClient = False
                Else
                    .TrackByClient = reader("track_by_client")
                End If

                If reader("record_mammals") Is DBNull.Value Then
                    .RecordMammals = False
                Else
                    .RecordMammals = reader("record_mammals")
                End If

                .CrestUserName = reader("crest_user_name").ToString
                .CrestPassWord = reader("crest_password").ToString
                .CrestPath = reader("crest_path").ToString

                ' NULL becomes Nothing, which for a Date is its default value. The write methods
                ' compare against Nothing and store NULL again.
                If reader("last_sync_date") IsNot DBNull.Value Then
                    ' CDate throws on a value that is not a date. That lands in the Catch, so
                    ' crest_program is not read.
                    .LastSyncDate = CDate(reader("last_sync_date"))
                Else
                    .LastSyncDate = Nothing
                End If

                ' A NULL crest_program reads back as an empty string, which matches the write
                ' methods storing an empty name as NULL.
                .CRESTProgram = reader("crest_program").ToString
            Catch ex As Exception
                'Log an error if the most recent database files do not have these new fields (for future use)
                LogManager.LogException(ex.Message)
            End Try

        End With

        Return record

    End Function

    ''' <summary>
    ''' Returns a Config for the config table: the defaults below when the table is empty, otherwise
    ''' the mapping of the last row the reader yields.
    ''' </summary>
    Public Function GetRecord() As Config
        Dim config As New Config
        Dim connection As SQLiteConnection = GetConnection()
        Dim command As New SQLiteCommand
        ' The command is bound to this connection, which is opened in the Try and closed in
        ' Finally whether or not the read succeeds.
        command.Connection = connection

        'Select records
        command.CommandText = "SELECT * FROM config "

        Try
            connection.Open()
            ' The defaults set after this line matter only when no row is read. Once a row
            ' arrives, GetConfig builds a fresh Config and these values are discarded. Fields not
            ' set below keep what New Config gives them.
            Dim reader As SQLiteDataReader = command.ExecuteReader

            'Defaults
            config.BRAVETRAEmail = ""
            config.HeadOfficeEmail = ""
            config.SMTP = ""
            config.ExportFrom = ""
            config.ExportEmail = ""
            config.UploadURL = ""
            config.UploadUsername = ""
            config.UploadPassword = ""
            config.ExportsToHeadOffice = ""
            config.SelectedDevice = ""
            config.OutboundSSL = False
            config.Username = ""
            config.Password = ""
            config.OutboundPort = NullInt
            config.FisheryManagerEmail = ""
            config.UseOutlook = False
            config.TrackByGuide = False

            ' With several rows, each pass replaces config, so the last row returned by the
            ' unordered SELECT wins. With none, the defaults above are returned.
            While reader.Read
                config = GetConfig(reader)
            End While

            reader.Close()
        Catch ex As SQLiteException
            ' SQLite errors are logged and rethrown, so callers still see the failure. Other
            ' exception types pass through unlogged. In both cases Finally closes the connection.
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return config

    End Function

    ''' <summary>
    ''' Returns a count of all records in the config table 
    ''' </summary>
    ''' <returns>Full count of records in the config table</returns>
    ''' <remarks></remarks>
    Public Function GetRecordCount() As Integer
        Dim connection As SQLiteConnection = GetConnection()

        Dim command As New SQLiteCommand
        command.Connection = connection

        'Select records 
        command.CommandText = "SELECT COUNT(*) FROM config"

        Try
            connection.Open()
            ' ExecuteScalar returns the single COUNT(*) value as an Object, which is converted to
            ' Integer by assignment. An empty table gives 0.
            Dim count As Integer = command.ExecuteScalar

            ' Returning inside the Try still runs Finally, so the connection is closed before the
            ' count reaches the caller.
            Return count

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()

        End Try

    End Function

    ''' <summary>
    ''' Inserts record into the Config table 
    ''' </summary>
    ''' <param name="BRAVETRAEmail">BRAVETRA e-mail address</param> 
    ''' <param name="HeadOfficeEmail">Head office e-mail address</param>
    ''' <returns>True if records successfully inserted or False if insertion fails</returns>
    ''' <remarks></remarks>
    Public Function InsertRecord(ByVal BRAVETRAEmail As String, ByVal HeadOfficeEmail As String, ByVal SMTP As String,
                                 ByVal ExportFrom As String, ByVal ExportEmail As String, ByVal UploadURL As String,
                                 ByVal UploadUsername As String, ByVal UploadPassword As String, ByVal ExportsToHeadOffice As String,
                                 ByVal SelectedDevice As String, ByVal OutboundSSL As Boolean, ByVal Username As String,
                                 ByVal Password As String, ByVal OutboundPort As Integer, ByVal FisheryManagerEmail As String,
                                 ByVal UseOutlook As Boolean, ByVal UseThunderbird As Boolean, ByVal TrackByGuide As Boolean,
                                 ByVal TrackByLodge As Boolean, ByVal TrackByRoom As Boolean, ByVal TrackByClient As Boolean, ByVal RecordMammals As Boolean,
                                 ByVal CrestUserName As String, ByVal CrestPassword As String, ByVal CrestPath As String,
                                 ByVal LastSyncDate As Date, ByVal CrestProgram As String) As Boolean
        ' No connection is assigned in this method. The command is passed to ExecuteStatement with
        ' only its text and parameters set.
        Dim Command As New SQLiteCommand

        'Insert record 
        Command.CommandText = "INSERT INTO config(bravetra_email, head_office_email, smtp, export_from, export_email, upload_url, " &
            "upload_username, upload_password, exports_to_head_office, selected_device, outbound_ssl, username, password, outbound_port, " &
            "fishery_manager_email, use_outlook, use_thunderbird, track_by_guide, track_by_lodge, track_by_room, " &
            "track_by_client, record_mammals, crest_user_name, crest_password, crest_path, last_sync_date, crest_program) " &
            "VALUES(@BRAVETRAEmail, @HeadOfficeEmail, @SMTP, @ExportFrom, @ExportEmail, @UploadURL, @UploadUsername, @UploadPassword, " &
            "@ExportsToHeadOffice, @SelectedDevice, @OutboundSSL, @Username, @Password, @OutboundPort, @FisheryManagerEmail, " &
            "@UseOutlook, @UseThunderbird, @TrackByGuide, @TrackByLodge, @TrackByRoom, @TrackByClient, @RecordMammals, @CrestUserName, @CrestPassword, @CrestPath, " &
            "@LastSyncDate, @CrestProgram)"

        ' Each name added below must match a placeholder in the statement above. Binding is by
        ' name, not by position.
        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("BRAVETRAEmail", BRAVETRAEmail)
        Command.Parameters.AddWithValue("HeadOfficeEmail", HeadOfficeEmail)
        Command.Parameters.AddWithValue("SMTP", SMTP)
        Command.Parameters.AddWithValue("ExportFrom", ExportFrom)
        Command.Parameters.AddWithValue("ExportEmail", ExportEmail)
        Command.Parameters.AddWithValue("UploadURL", UploadURL)
        Command.Parameters.AddWithValue("UploadUsername", UploadUsername)
        ' Only the upload password is encrypted before storage. GetConfig decrypts it on read, so
        ' callers pass and receive plain text.
        Command.Parameters.AddWithValue("UploadPassword", StringEncrypt.Encrypt(UploadPassword))
        Command.Parameters.AddWithValue("ExportsToHeadOffice", ExportsToHeadOffice)
        Command.Parameters.AddWithValue("SelectedDevice", SelectedDevice)
        Command.Parameters.AddWithValue("OutboundSSL", OutboundSSL)
        Command.Parameters.AddWithValue("Username", Username)
        Command.Parameters.AddWithValue("Password", Password)

        ' NullInt is the caller's way of saying "no port" and is stored as NULL, which GetConfig
        ' maps back to NullInt. For example, passing NullInt writes NULL, and passing 587 writes
        ' 587.
        If OutboundPort = NullInt Then
            Command.Parameters.AddWithValue("OutboundPort", DBNull.Value)
        Else
            Command.Parameters.AddWithValue("OutboundPort", OutboundPort)
        End If

        Command.Parameters.AddWithValue("FisheryManagerEmail", FisheryManagerEmail)
        Command.Parameters.AddWithValue("UseOutlook", UseOutlook)
        Command.Parameters.AddWithValue("UseThunderbird", UseThunderbird)
        Command.Parameters.AddWithValue("TrackByGuide", TrackByGuide)
        Command.Parameters.AddWithValue("TrackByLodge", TrackByLodge)
        Command.Parameters.AddWithValue("TrackByRoom", TrackByRoom)
        Command.Parameters.AddWithValue("TrackByClient", TrackByClient)
        Command.Parameters.AddWithValue("RecordMammals", RecordMammals)
        Command.Parameters.AddWithValue("CrestUserName", CrestUserName)
        Command.Parameters.AddWithValue("CrestPassword", CrestPassword)
        Command.Parameters.AddWithValue("CrestPath", CrestPath)
        ' Nothing for a Date is the type's default value, so a caller with no sync date passes
        ' Nothing and the column is stored as NULL. Any other date is stored as given.
        If LastSyncDate <> Nothing Then
            Command.Parameters.AddWithValue("LastSyncDate", LastSyncDate)
        Else
            Command.Parameters.AddWithValue("LastSyncDate", DBNull.Value)
        End If
        ' An empty program name is stored as NULL rather than as empty text. GetConfig reads
        ' either form back as an empty string.
        If CrestProgram = "" Then
            Command.Parameters.AddWithValue("CrestProgram", DBNull.Value)
        Else
            Command.Parameters.AddWithValue("CrestProgram", CrestProgram)
        End If

        Dim Result As Boolean = False

        Try
            ' Only SQLiteException is caught: it is logged and the method returns False. Any other
            ' exception propagates to the caller.
            Result = ExecuteStatement(Command)

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)

        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Updates a single record in the config table
    ''' </summary>
    ''' <param name="BRAVETRAEmail">BRAVETRA e-mail address</param> 
    ''' <param name="HeadOfficeEmail">Head office e-mail address</param>
    ''' <returns>True if records successfully updated or False if the update fails</returns>
    ''' <remarks></remarks>
    Public Function UpdateRecord(ByVal BRAVETRAEmail As String, ByVal HeadOfficeEmail As String, ByVal SMTP As String,
            ByVal ExportFrom As String, ByVal ExportEmail As String, ByVal UploadURL As String,
            ByVal UploadUsername As String, ByVal UploadPassword As String, ByVal ExportsToHeadOffice As String,
            ByVal SelectedDevice As String, ByVal OutboundSSL As Boolean, ByVal Username As String,
            ByVal Password As String, ByVal OutboundPort As Integer, ByVal FisheryManagerEmail As String,
            ByVal UseOutlook As Boolean, ByVal UseThunderbird As Boolean, ByVal TrackByGuide As Boolean,
            ByVal TrackByLodge As Boolean, ByVal TrackByRoom As Boolean, ByVal TrackByClient As Boolean, ByVal RecordMammals As Boolean,
            ByVal CrestUserName As String, ByVal CrestPassword As String, ByVal CrestPath As String,
            ByVal LastSyncDate As Date, ByVal CrestProgram As String) As Boolean


        ' Parameters are handled exactly as in InsertRecord, including encryption of the upload
        ' password and the NULL mappings for port, sync date and program name.
        Dim Command As New SQLiteCommand

        ' The statement has no WHERE clause, so every row in config receives these values. With
        ' the single settings row that GetRecord reads, that is the row. The SET list is ordered
        ' differently from the parameters below, which does not matter because binding is by name.
        Command.CommandText = "UPDATE config SET bravetra_email = @BRAVETRAEmail, head_office_email = @HeadOfficeEmail, smtp = @SMTP, " &
            "export_from = @ExportFrom, export_email = @ExportEmail, upload_url = @UploadURL, upload_username = @UploadUsername, " &
            "exports_to_head_office = @ExportsToHeadOffice, upload_password = @UploadPassword, selected_device = @SelectedDevice, " &
            "outbound_ssl = @OutboundSSL, username = @Username, password = @Password, outbound_port = @OutboundPort, " &
            "fishery_manager_email = @FisheryManagerEmail, use_outlook = @UseOutlook, " &
            "use_thunderbird = @UseThunderbird, track_by_guide = @TrackByGuide, track_by_lodge = @TrackByLodge, " &
            "track_by_room = @TrackByRoom, track_by_client = @TrackByClient, record_mammals = @RecordMammals, " &
            "crest_user_name = @CrestUserName, crest_password = @CrestPassword, crest_path = @CrestPath, " &
            "last_sync_date =  @LastSyncDate, crest_program = @CrestProgram "

        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("BRAVETRAEmail", BRAVETRAEmail)
        Command.Parameters.AddWithValue("HeadOfficeEmail", HeadOfficeEmail)
        Command.Parameters.AddWithValue("SMTP", SMTP)
        Command.Parameters.AddWithValue("ExportFrom", ExportFrom)
        Command.Parameters.AddWithValue("ExportEmail", ExportEmail)
        Command.Parameters.AddWithValue("UploadURL", UploadURL)
        Command.Parameters.AddWithValue("UploadUsername", UploadUsername)
        Command.Parameters.AddWithValue("UploadPassword", StringEncrypt.Encrypt(UploadPassword))
        Command.Parameters.AddWithValue("ExportsToHeadOffice", ExportsToHeadOffice)
        Command.Parameters.AddWithValue("SelectedDevice", SelectedDevice)
        Command.Parameters.AddWithValue("OutboundSSL", OutboundSSL)
        Command.Parameters.AddWithValue("Username", Username)
        Command.Parameters.AddWithValue("Password", Password)

        ' For example, OutboundPort = NullInt writes NULL here, and 25 writes 25.
        If OutboundPort = NullInt Then
            Command.Parameters.AddWithValue("OutboundPort", DBNull.Value)
        Else
            Command.Parameters.AddWithValue("OutboundPort", OutboundPort)
        End If

        Command.Parameters.AddWithValue("FisheryManagerEmail", FisheryManagerEmail)
        Command.Parameters.AddWithValue("UseOutlook", UseOutlook)
        Command.Parameters.AddWithValue("UseThunderbird", UseThunderbird)
        Command.Parameters.AddWithValue("TrackByGuide", TrackByGuide)
        Command.Parameters.AddWithValue("TrackByLodge", TrackByLodge)
        Command.Parameters.AddWithValue("TrackByRoom", TrackByRoom)
        Command.Parameters.AddWithValue("TrackByClient", TrackByClient)
        Command.Parameters.AddWithValue("RecordMammals", RecordMammals)
        Command.Parameters.AddWithValue("CrestUserName", CrestUserName)
        Command.Parameters.AddWithValue("CrestPassword", CrestPassword)
        Command.Parameters.AddWithValue("CrestPath", CrestPath)

        'Need if condition, cannot put DateTime value of Nothing in DB (error)
        If LastSyncDate <> Nothing Then
            Command.Parameters.AddWithValue("LastSyncDate", LastSyncDate)
        Else
            Command.Parameters.AddWithValue("LastSyncDate", DBNull.Value)

        End If

        If CrestProgram = "" Then
            Command.Parameters.AddWithValue("CrestProgram", DBNull.Value)

        Else
            Command.Parameters.AddWithValue("CrestProgram", CrestProgram)

        End If

        Dim Result As Boolean = False

        Try
            ' As in InsertRecord, a SQLite error becomes a logged False result and other
            ' exceptions propagate.
            Result = ExecuteStatement(Command)

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)

        End Try

        Return Result
    End Function

End Class
