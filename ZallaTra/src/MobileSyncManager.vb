' Generates the JavaScript that a handheld runs against its Web SQL database, and imports the
' records the handheld posts back. GetSyncJS hands off to ExportToMobile, which fills a
' SyncManager constructor with function texts from the Get* builders. Several builders query the
' local SQLite database through GetDataToSync, so the current lodge, guide, location, species,
' weigh, settings and version rows are written into the script as INSERT statements. The generated
' functions share a global db that only CreateDB assigns, so CreateDB has to run on the device
' first. ImportRecords reads a body shaped like the one SyncRecords posts, inserts each record
' through its broker, and returns the XML that SY_Response checks.
Imports ZallaTra.SQLHelper
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Data.SQLite
Imports ThinkGeo.MapSuite
Imports ThinkGeo.MapSuite.Core
Imports ThinkGeo.MapSuite.Styles
Imports OpenNETCF.Desktop.Communication
Imports System.Threading
''' <summary>
''' Gets its SQLite connection from RelationalBroker.GetConnection and runs each imported insert
''' through a new RelationalBroker.
''' </summary>
Public Class MobileSyncManager : Inherits RelationalBroker

    ''' <summary>
    ''' Each rung of the version ladder calls one of these to get its upgrade script. The flag is
    ''' passed to every generator. Visual Basic's relaxed delegate conversion also lets the
    ''' parameterless methods (Version_1_0_0_40, 44, 45, 47 and UpdateLatestVersion) be bound, and
    ''' they ignore the flag.
    ''' </summary>
    Private Delegate Function UpdateToVersion(ByVal OutputFiles As Boolean) As String

    ''' <summary>
    ''' Builds the whole script: two top-level globals, the shared errorHandler, and a SyncManager
    ''' constructor whose properties hold the generated functions. Building it runs every local
    ''' query used by the builders below. The text therefore reflects the server data at call time,
    ''' and regenerating it is the only way to pick up newer rows.
    ''' </summary>
    Private Function ExportToMobile(ByVal OutputFiles As Boolean)
        Dim Script As New Text.StringBuilder("")
        With Script

            .AppendLine("var db;")
            .AppendLine("var ActionsDisabled = 0;")

            ' Statement error callback shared by most generated executeSql calls. Under Web SQL, a
            ' statement error callback that returns true, as this one does, makes the engine treat
            ' the error as fatal and roll back the enclosing transaction.
            .AppendLine("function errorHandler(transaction, error) {")
            .AppendLine("   alert('Oops.  Error was ' + error.message + ' (Code ' + error.code + ')');")
            .AppendLine("   return true;")
            .AppendLine("}")

            .AppendLine("function SyncManager() {")
            ' With OutputFiles, CreateDB gains four extra parameters. The dynamic-data script
            ' placed inside it refers to SetupSpeciesOtherArray, GuideArray, TrackDNA and
            ' TrackCondition by name, so without the longer signature that script would hit
            ' undefined names.
            .AppendLine("   this.CreateDB = " & GetCreateDB(OutputFiles) & ";")
            ' The property is GetDataToSyncBackCount, but the function text inside is named
            ' GetSyncBackCount. That name binds only inside the function expression itself.
            .AppendLine("   this.GetDataToSyncBackCount = " & GetSyncBackCount() & ";")
            ' GetSyncBackData returns SyncBackData followed by a var and four more function
            ' declarations. Once pasted here, the text after the first function lands inside the
            ' SyncManager constructor body. So SyncData, SyncRecords, SY_Response and the two
            ' delete callbacks are locals of each SyncManager instance, and SyncBackData reaches
            ' them through closure.
            .AppendLine("   this.SyncBackData = " & GetSyncBackData() & ";")
            .AppendLine("   this.GetSyncBackCounts = " & GetSyncBackCounts() & ";")
            .AppendLine("   this.UpdateToLatestVersion = " & GetUpdateToLatestVersion(OutputFiles) & ";")
            ' With IsFunction set to True, GetUpdateDynamicData always returns the text function()
            ' {}, so this member does nothing when called.
            .AppendLine("   this.UpdateDynamicData = " & GetUpdateDynamicData(OutputFiles, True) & ";")
            .AppendLine("   this.GetCrestXML = " & GetCrestXML() & ";")
            .AppendLine("}")
        End With
        Return Script.ToString()
    End Function

    ''' <summary>
    ''' Assembles CreateDB in a fixed order. It opens the database, then adds the dynamic tables
    ''' with their server rows, then the version table and the current version row, then the
    ''' structural tables that carry no server data. Each section brings its own db.transaction
    ''' call.
    ''' </summary>
    Private Function GetCreateDB(ByVal OutputFiles As Boolean) As String
        Dim Script As New Text.StringBuilder("")
        With Script
            If OutputFiles Then
                .AppendLine("function CreateDB(ShortName, Version, DisplayName, MaxSize, SetupSpeciesOtherArray, GuideArray,TrackDNA, TrackCondition)")
            Else
                .AppendLine("function CreateDB(ShortName, Version, DisplayName, MaxSize)")
            End If

            .AppendLine("{")

            ' Assigns the global db used by every other generated function. The four arguments go
            ' straight to the browser's openDatabase.
            .AppendLine("   db = openDatabase(ShortName, Version, DisplayName, MaxSize);")
            .AppendLine(Me.GetUpdateDynamicData(OutputFiles, False))
            .AppendLine(Version.GetMobileTable())
            Dim VB As New VersionBroker
            ' The version rows come from VersionBroker's export query. Their values are written
            ' into INSERT OR IGNORE statements by GetDataToSync under the table name version.
            .AppendLine(Me.GetDataToSync(VB.GetExportRecordsForXML, "version", OutputFiles))

            .AppendLine(Me.GetOtherTables())

            .AppendLine("}")
        End With
        Return Script.ToString
    End Function

    ''' <summary>
    ''' Only table definitions are emitted here, no rows, so these tables start empty on a new
    ''' device.
    ''' </summary>
    Private Function GetOtherTables() As String
        Dim Script As New Text.StringBuilder("")
        With Script
            .AppendLine(GetLogTable())
            .AppendLine(GetDeviceTable())
            .AppendLine(GetSettingsTable())
            .AppendLine(Trip.GetMobileTable())
            .AppendLine(TripFishery.GetMobileTable())
            .AppendLine(ShellfishEffortLocation.GetMobileShellfishEffortLocationTable())
            .AppendLine(ShellfishEffort.GetMobileShellfishEffortTable())
            .AppendLine(Mammal.GetMobileTable)
        End With
        Return Script.ToString()
    End Function

    ''' <summary>
    ''' CREATE TABLE IF NOT EXISTS means that running CreateDB again on a device that already has
    ''' the table leaves its rows in place. Each device_id can appear once because of the primary
    ''' key.
    ''' </summary>
    Private Function GetDeviceTable() As String
        Dim Script As New Text.StringBuilder("")
        With Script
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'CREATE TABLE IF NOT EXISTS device (' + ")
            .AppendLine("                   'device_id VARCHAR(16) NOT NULL, ' + ")
            .AppendLine("                   'device_name VARCHAR(32) NULL, ' + ")
            .AppendLine("                   'date_time_stamp DATETIME NOT NULL, ' + ")
            .AppendLine("                   'CONSTRAINT pk_device PRIMARY KEY(device_id));'")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
        End With
        Return Script.ToString()
    End Function

    ''' <summary>
    ''' The setting table has no key, so nothing in its definition limits it to one row. The two
    ''' ALTER TABLE statements are queued in the same transaction on every CreateDB run, after the
    ''' CREATE.
    ''' </summary>
    Private Function GetSettingsTable() As String
        Dim Script As New Text.StringBuilder("")
        With Script
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'CREATE TABLE IF NOT EXISTS setting (' + ")
            .AppendLine("                   'use_gps_clock BOOLEAN NULL, ' + ")
            .AppendLine("                   'hours_from_greenwich_mean_time DECIMAL(4, 1) NULL, ' + ")
            .AppendLine("                   'date_time_stamp DATETIME NOT NULL);'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'ALTER TABLE setting ADD COLUMN location_name VARCHAR(20) NULL;' ")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'ALTER TABLE setting ADD COLUMN gps_required BOOLEAN DEFAULT 0;'")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
        End With
        Return Script.ToString()
    End Function

    ''' <summary>
    ''' log_id is filled by AUTOINCREMENT. Writers supply only the title, program, procedure and
    ''' timestamp columns.
    ''' </summary>
    Private Function GetLogTable() As String
        Dim Script As New Text.StringBuilder("")
        With Script
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'CREATE TABLE IF NOT EXISTS log (' + ")
            .AppendLine("                   'log_id INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT, ' + ")
            .AppendLine("                   'title VARCHAR(64) NULL, ' + ")
            .AppendLine("                   'program VARCHAR(32) NULL, ' + ")
            .AppendLine("                   'procedure VARCHAR(32) NULL, ' + ")
            .AppendLine("                   'date_time_stamp DATETIME NOT NULL);'")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
        End With
        Return Script.ToString()
    End Function

    ''' <summary>
    ''' Public entry point for the script text. OutputFiles chooses between filling lookup tables
    ''' from CreateDB's parameters and localStorage (True) or from server rows (False).
    ''' </summary>
    Public Function GetSyncJS(ByVal OutputFiles As Boolean) As String
        Return Me.ExportToMobile(OutputFiles)
    End Function

    ''' <summary>
    ''' Runs SelectCommand on the local SQLite database and turns every returned row into a
    ''' device-side INSERT OR IGNORE into TableName, all inside one generated db.transaction. Column
    ''' names come from the reader, so the select's column list must match the device table's column
    ''' names. Values are written as SQL literals inside a single-quoted JavaScript string. Text and
    ''' dates go in double quotes, and DBNull becomes NULL. The OutputFiles flag and the table name
    ''' together decide whether a row is written at all and whether its values come from the query
    ''' or from localStorage.
    ''' </summary>
    Private Function GetDataToSync(ByVal SelectCommand As SQLiteCommand, ByVal TableName As String, ByVal OutputFiles As Boolean) As String
        Dim builder As New System.Text.StringBuilder()

        ' The caller's command is rebound to a fresh connection. The Finally block closes it
        ' whether the read succeeds or throws.
        Dim cn As SQLiteConnection = RelationalBroker.GetConnection()
        SelectCommand.Connection = cn
        Try
            cn.Open()
            Dim reader As SQLiteDataReader = SelectCommand.ExecuteReader()
            Dim Columns As String = ""
            Dim Values As String = ""

            Dim idx As Integer
            ' One transaction wraps all rows. When the query returns no rows, the result is an
            ' empty transaction body that changes nothing.
            builder.AppendLine( _
                    " db.transaction(")
            builder.AppendLine( _
                    "     function(transaction){")
            While reader.Read
                Values = ""
                Columns = ""
                ' Columns is rebuilt for every row from the reader's field names, so each row's
                ' INSERT repeats the same column list.
                For idx = 0 To reader.FieldCount - 1
                    If Columns = "" Then
                        Columns = reader.GetName(idx)
                    Else
                        Columns = Columns & ", " & reader.GetName(idx)
                    End If

                    ' For the lodge table, unique_key never takes its stored value. Each row gets
                    ' a newly generated GUID instead, so each export writes a different key.
                    If Values = "" AndAlso TableName.ToUpper = "LODGE" AndAlso reader.GetName(idx).ToUpper = "UNIQUE_KEY" Then
                        Values = """" & System.Guid.NewGuid.ToString & """"
                    ElseIf Values <> "" AndAlso TableName.ToUpper = "LODGE" AndAlso reader.GetName(idx).ToUpper = "UNIQUE_KEY" Then
                        Values &= ", """ & System.Guid.NewGuid.ToString & """"
                    ElseIf Values = "" AndAlso Not reader.GetValue(idx) Is System.DBNull.Value AndAlso reader.GetDataTypeName(idx).ToUpper <> "DATETIME" Then
                        ' Text values go in double quotes (a " inside doubled for SQL), with \
                        ' and ' escaped as \\ and \' because the whole statement sits inside a
                        ' single-quoted JavaScript string.
                        Values = """" & reader.GetValue(idx).ToString.Replace("\", "\\").Replace("""", """""").Replace("'", "\'") & """"
                    ElseIf Values = "" AndAlso Not reader.GetValue(idx) Is System.DBNull.Value Then
                        ' Dates are written as year-month-day hour:minute:second with two-digit
                        ' padding on every part but the year. For example, day 3 of month 11 at
                        ' 9:05:07 comes out as "…-11-03 09:05:07". No fractional seconds or offset
                        ' is kept.
                        Dim dt As DateTime = reader.GetValue(idx)
                        Values = """" & dt.Year & "-" & dt.Month.ToString.PadLeft(2, "0") & "-" & dt.Day.ToString.PadLeft(2, "0") & " " & _
                            dt.Hour.ToString.PadLeft(2, "0") & ":" & dt.Minute.ToString.PadLeft(2, "0") & ":" & dt.Second.ToString.PadLeft(2, "0") & """"
                    ElseIf Values <> "" AndAlso Not reader.GetValue(idx) Is System.DBNull.Value AndAlso reader.GetDataTypeName(idx).ToUpper = "DATETIME" Then
                        Dim dt As DateTime = reader.GetValue(idx)
                        Values &= ", """ & dt.Year & "-" & dt.Month.ToString.PadLeft(2, "0") & "-" & dt.Day.ToString.PadLeft(2, "0") & " " & _
                            dt.Hour.ToString.PadLeft(2, "0") & ":" & dt.Minute.ToString.PadLeft(2, "0") & ":" & dt.Second.ToString.PadLeft(2, "0") & """"
                    ElseIf Values = "" Then
                        ' A NULL first column writes the bare word NULL. Every branch leaves
                        ' Values non-empty, so the Values = "" tests are true only for the first
                        ' column.
                        Values = "NULL"
                    ElseIf Not reader.GetValue(idx) Is System.DBNull.Value Then
                        ' Later text columns use the same escaping as the first. For example, it's
                        ' becomes "it\'s" in the script, which the JavaScript string turns back
                        ' into it's inside a double-quoted SQL literal.
                        Values = Values & ", """ & reader.GetValue(idx).ToString.Replace("\", "\\").Replace("""", """""").Replace("'", "\'") & """"
                    Else
                        Values &= ", NULL"
                    End If
                Next

                ' Without OutputFiles, every table gets its rows as plain inserts. With
                ' OutputFiles, lodge rows take their values from localStorage. Rows for guide,
                ' setup_species_other and setup_weigh then produce no statement at all, because
                ' GetUpdateDynamicData fills those tables from CreateDB's parameters instead.
                If Not OutputFiles OrElse (TableName.ToUpper <> "LODGE" AndAlso _
                        TableName.ToUpper <> "GUIDE" AndAlso _
                        TableName.ToUpper <> "SETUP_SPECIES_OTHER" AndAlso _
                        TableName.ToUpper <> "SETUP_WEIGH") Then
                    builder.AppendLine("         transaction.executeSql(")
                    ' INSERT OR IGNORE leaves a device row untouched when its key already exists.
                    ' Re-running the script therefore adds missing rows but does not refresh
                    ' changed ones.
                    builder.AppendLine("         'INSERT OR IGNORE INTO " & TableName & "(" & Columns & ")VALUES(" & Values & ");', [] ,")
                    builder.AppendLine("         function(){")
                    builder.AppendLine("         },")
                    builder.AppendLine("         errorHandler")
                    builder.AppendLine("     );")
                ElseIf TableName.ToUpper = "LODGE" Then


                    builder.AppendLine("         transaction.executeSql(")
                    ' Only the column names come from the query. The seven values are fixed by
                    ' position, so the lodge query must return exactly seven columns in this
                    ' order: name, two blanks, the key, a blank, party and program.
                    builder.AppendLine("         'INSERT OR IGNORE INTO lodge (" & Columns & ")VALUES(?, ?, ?, ?, ?, ?, ?);', [localStorage.LodgeName, '', '', CreateGUID(), '', localStorage.PartyID, localStorage.ProgramCode], ")
                    builder.AppendLine("         function() {")
                    builder.AppendLine("         }, ")
                    builder.AppendLine("         errorHandler")
                    builder.AppendLine("     );")
                End If
            End While
            builder.AppendLine("     }")
            builder.AppendLine(" );")

        Catch ex As System.Data.SQLite.SQLiteException
            ' The SQLite error is logged, then rethrown to the caller. The Finally block still
            ' closes the connection.
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            cn.Close()
        End Try
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Produces a single total of trip, trip_fishery and fish rows. UNION ALL matters here: if trip
    ''' and trip_fishery both counted 3, a plain UNION would merge the two equal rows and the sum
    ''' would be 3 instead of 6. The outer SUM returns one row, so the loop simply takes that row's
    ''' count. Mammal rows are not part of this total.
    ''' </summary>
    Private Function GetSyncBackCount() As String
        Dim Script As New Text.StringBuilder("")
        With Script
            .AppendLine("function GetSyncBackCount(ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT SUM(count) AS count FROM (' + ")
            .AppendLine("                   'SELECT COUNT(trip_id) AS count FROM trip ' + ")
            .AppendLine("                   'UNION ALL ' + ")
            .AppendLine("                   'SELECT COUNT(trip_id) AS count FROM trip_fishery ' + ")
            .AppendLine("                   'UNION ALL ' + ")
            .AppendLine("                   'SELECT COUNT(fish_id) AS count FROM fish ' +")
            .AppendLine("                   ');', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result){")
            .AppendLine("                   var count;")
            .AppendLine("                   for (var i = 0; i < result.rows.length; i++){")
            .AppendLine("                       count = result.rows.item(i).count;")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(count);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return Script.ToString()
    End Function

    ''' <summary>
    ''' Produces per-table counts for trip, trip_fishery, fish and mammal. Plain UNION is enough
    ''' here because each row carries a different type label, so no two rows can be equal and none
    ''' are merged.
    ''' </summary>
    Private Function GetSyncBackCounts() As String
        Dim Script As New Text.StringBuilder("")
        ' Fish are counted as pieces where a row records them, and as one per row otherwise. For
        ' example, two rows with no pieces and one with pieces 5 give 2 + 5 = 7. With no rows
        ' holding pieces, SUM(pieces) is NULL and the outer SUM ignores it, so the count stays 2.
        ' The \' escapes exist because the text is placed inside a single-quoted JavaScript
        ' string.
        Dim FishSelect As String = "SELECT \'fish\' AS type, SUM(tmp.total) AS count FROM (" & _
                                            "SELECT COUNT(fish_id) AS total FROM fish WHERE pieces IS NULL OR pieces = 0 " & _
                                            "UNION ALL " & _
                                            "SELECT SUM(pieces) AS total FROM fish WHERE pieces IS NOT NULL AND pieces > 0" & _
                                            ") tmp"
        With Script
            .AppendLine("function (ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM (' + ")
            .AppendLine("                   'SELECT \'trip\' AS type, COUNT(trip_id) AS count FROM trip ' + ")
            .AppendLine("                   'UNION ' + ")
            .AppendLine("                   'SELECT \'trip_fishery\' AS type, COUNT(trip_id) AS count FROM trip_fishery ' + ")
            .AppendLine("                   'UNION ' + ")
            .AppendLine("                   '" & FishSelect & " ' + ")
            .AppendLine("                   'UNION ' + ")
            .AppendLine("                   'SELECT \'mammal\' AS type, COUNT(mammal_id) AS count FROM mammal ' + ")
            .AppendLine("                   ');', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            ' The slots are fixed as trip, trip_fishery, fish, mammal. A table whose row is
            ' missing keeps 0.
            .AppendLine("                   var Counts = [0, 0, 0,0];")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       if(row.type == 'trip') {")
            .AppendLine("                           Counts[0] = row.count;")
            .AppendLine("                       } else if(row.type == 'trip_fishery') {")
            .AppendLine("                           Counts[1] = row.count;")
            .AppendLine("                       } else if(row.type == 'fish') {")
            .AppendLine("                           Counts[2] = row.count;")
            .AppendLine("                       } else if(row.type == 'mammal') {")
            .AppendLine("                           Counts[3] = row.count;")
            .AppendLine("                       }")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(Counts);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return Script.ToString()
    End Function

    ''' <summary>
    ''' Generates the upload chain. SyncBackData saves its arguments and starts a trip read.
    ''' SyncRecords then runs once per stage, with trip, trip fishery, fish and mammal records each
    ''' appended to SyncData. The last stage posts everything to the server, and SY_Response plus
    ''' the two delete callbacks finish or abandon the run.
    ''' </summary>
    Private Function GetSyncBackData() As String
        Dim Script As New System.Text.StringBuilder("")
        With Script
            .AppendLine("function SyncBackData(Path, RecordType, ProgressBarName, Value, Count) {")
            ' localStorage keeps only strings. That is why Value and Count are passed through
            ' parseInt before the progress sums.
            .AppendLine("   localStorage.ProgressBarName = ProgressBarName;")
            .AppendLine("   localStorage.Value = Value;")
            .AppendLine("   localStorage.Count = Count;")
            .AppendLine("   localStorage.Path = Path;")
            .AppendLine("   ProgressBarSetValue(document.getElementById(localStorage.ProgressBarName), 0);")
            .AppendLine("   var tripBroker = new TripBroker();")
            ' TripBroker.GetRecords passes its result list to SyncRecords, which starts the chain
            ' of stages.
            .AppendLine("   tripBroker.GetRecords(SyncRecords);")
            .AppendLine("}")
            .AppendLine("var SyncData;")
            .AppendLine("function SyncRecords(RecordList) {")
            .AppendLine("   var RecordType = null;")
            .AppendLine("   var PerCom = 0;")
            .AppendLine("   var str;")
            ' SyncData accumulates across all four stages and is created only when empty. It
            ' is cleared in SBF_GoodDelete and when SY_Response gets a false result.
            .AppendLine("   if(SyncData == null || SyncData == undefined) {")
            .AppendLine("       SyncData = new Array();")
            .AppendLine("   }")

            ' The stage is recognised from the first record's GetType. An empty list matches no
            ' branch and leaves RecordType null, which the routing below relies on.
            .AppendLine("   if(RecordList.length > 0 && RecordList[0].GetType == 'Trip') {")
            .AppendLine("       var trip;")
            .AppendLine("       RecordType = RecordList[0].GetType;")
            .AppendLine("       for(var i = 0; i < RecordList.length; i++) {")
            .AppendLine("           trip = RecordList[i];")
            .AppendLine("           SyncData.push({name: 'type', value: trip.GetType});")
            .AppendLine("           SyncData.push({name: 'lodge_name', value: trip.LodgeName});")
            .AppendLine("           SyncData.push({name: 'device', value: trip.Device});")
            .AppendLine("           SyncData.push({name: 'trip_start_time', value: ToDBDateTime(trip.TripStartTime)});")
            .AppendLine("           SyncData.push({name: 'guide_name', value: trip.GuideName});")
            .AppendLine("           SyncData.push({name: 'total_anglers', value: trip.TotalAnglers});")
            .AppendLine("           SyncData.push({name: 'uploaded', value: trip.Uploaded});")
            .AppendLine("           SyncData.push({name: 'trip_end_time', value: ToDBDateTime(trip.TripEndTime)});")
            .AppendLine("           SyncData.push({name: 'name', value: trip.Name});")
            .AppendLine("           SyncData.push({name: 'location_name', value: trip.LocationName});")
            ' Each record moves the bar one step. For example, Value 3 of Count 12 shows round(3 /
            ' 12 × 100) = 25.
            .AppendLine("           localStorage.Value = parseInt(localStorage.Value) + 1;")
            .AppendLine("           ProgressBarSetValue(document.getElementById(localStorage.ProgressBarName), Math.round(parseInt(localStorage.Value) / parseInt(localStorage.Count) * 100));")
            .AppendLine("       }")
            .AppendLine("   } else if(RecordList.length > 0 && RecordList[0].GetType == 'TripFishery') {")
            .AppendLine("       var tripFishery;")
            .AppendLine("       RecordType = RecordList[0].GetType;")
            .AppendLine("       for(var i = 0; i < RecordList.length; i++) {")
            .AppendLine("           tripFishery = RecordList[i];")
            .AppendLine("           SyncData.push({name: 'type', value: tripFishery.GetType});")
            .AppendLine("           SyncData.push({name: 'trip_start_time', value: ToDBDateTime(tripFishery.TripStartTime)});")
            .AppendLine("           SyncData.push({name: 'device', value: tripFishery.Device});")
            .AppendLine("           SyncData.push({name: 'lodge_name', value: tripFishery.LodgeName});")
            .AppendLine("           SyncData.push({name: 'fishery', value: tripFishery.Fishery});")
            .AppendLine("           SyncData.push({name: 'start_time', value: ToDBDateTime(tripFishery.StartTime)});")
            .AppendLine("           SyncData.push({name: 'end_time', value: ToDBDateTime(tripFishery.EndTime)});")
            .AppendLine("           SyncData.push({name: 'start_latitude', value: tripFishery.StartLatitude});")
            .AppendLine("           SyncData.push({name: 'start_longitude', value: tripFishery.StartLongitude});")
            .AppendLine("           SyncData.push({name: 'end_latitude', value: tripFishery.EndLatitude});")
            .AppendLine("           SyncData.push({name: 'end_longitude', value: tripFishery.EndLongitude});")
            .AppendLine("           SyncData.push({name: 'target_species', value: tripFishery.TargetSpecies});")
            .AppendLine("           localStorage.Value = parseInt(localStorage.Value) + 1;")
            .AppendLine("           ProgressBarSetValue(document.getElementById(localStorage.ProgressBarName), Math.round(parseInt(localStorage.Value) / parseInt(localStorage.Count) * 100));")
            .AppendLine("       }")
            .AppendLine("   } else if(RecordList.length > 0 && RecordList[0].GetType == 'Fish') {")
            .AppendLine("       var fish;")
            .AppendLine("       RecordType = RecordList[0].GetType;")
            .AppendLine("       for(var i = 0; i < RecordList.length; i++) {")
            .AppendLine("           fish = RecordList[i];")
            .AppendLine("           SyncData.push({name: 'type', value: fish.GetType});")
            .AppendLine("           SyncData.push({name: 'trip_start_time', value: ToDBDateTime(fish.TripStartTime)});")
            .AppendLine("           SyncData.push({name: 'device', value: fish.Device});")
            .AppendLine("           SyncData.push({name: 'lodge_name', value: fish.LodgeName});")
            .AppendLine("           SyncData.push({name: 'fish_id', value: fish.FishID});")
            .AppendLine("           SyncData.push({name: 'latitude', value: fish.Latitude});")
            .AppendLine("           SyncData.push({name: 'longitude', value: fish.Longitude});")
            .AppendLine("           SyncData.push({name: 'time', value: ToDBDateTime(fish.Time)});")
            .AppendLine("           SyncData.push({name: 'hart_code', value: fish.HartCode});")
            ' JavaScript's string replace with a string pattern changes only the first occurrence
            ' of Dungeness in the name.
            .AppendLine("           SyncData.push({name: 'species_name', value: fish.SpeciesName.replace('Dungeness', 'Dungeness crab')});")
            .AppendLine("           SyncData.push({name: 'released', value: fish.Released});")
            .AppendLine("           SyncData.push({name: 'marked', value: fish.Marked});")
            .AppendLine("           SyncData.push({name: 'weight', value: fish.Weight});")
            .AppendLine("           SyncData.push({name: 'length', value: fish.Length});")
            .AppendLine("           SyncData.push({name: 'girth', value: fish.Girth});")
            .AppendLine("           SyncData.push({name: 'preditor', value: fish.Preditor});")
            .AppendLine("           SyncData.push({name: 'pieces', value: fish.Pieces});")
            .AppendLine("           SyncData.push({name: 'pounds', value: fish.Pounds});")
            .AppendLine("           SyncData.push({name: 'dna_sample', value: fish.DNASample});")
            .AppendLine("           SyncData.push({name: 'condition_of_fish', value: fish.ConditionOfFish});")
            .AppendLine("           SyncData.push({name: 'traps', value: fish.Traps});")
            .AppendLine("           SyncData.push({name: 'fish_type', value: fish.FishType});")
            .AppendLine("           SyncData.push({name: 'soak', value: fish.Soak});")
            .AppendLine("           SyncData.push({name: 'location_name', value: fish.LocationName});")
            .AppendLine("           localStorage.Value = parseInt(localStorage.Value) + 1;")
            .AppendLine("           ProgressBarSetValue(document.getElementById(localStorage.ProgressBarName), Math.round(parseInt(localStorage.Value) / parseInt(localStorage.Count) * 100));")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   else if(RecordList.length > 0 && RecordList[0].GetType == 'Mammal') {")
            .AppendLine("       var mammal;")
            .AppendLine("       RecordType = RecordList[0].GetType;")
            .AppendLine("       for(var i = 0; i <RecordList.length; i++) {")
            .AppendLine("           mammal = RecordList[i];")
            .AppendLine("           SyncData.push({name: 'type', value: mammal.GetType});")
            .AppendLine("           SyncData.push({name: 'trip_start_time', value: ToDBDateTime(mammal.TripStartTime)});")
            .AppendLine("           SyncData.push({name: 'device', value: mammal.Device});")
            .AppendLine("           SyncData.push({name: 'lodge_name', value:mammal.LodgeName});")
            .AppendLine("           SyncData.push({name: 'latitude', value: mammal.Latitude});")
            .AppendLine("           SyncData.push({name: 'longitude', value: mammal.Longitude});")
            .AppendLine("           SyncData.push({name: 'time', value:ToDBDateTime(mammal.Time)});")
            .AppendLine("           SyncData.push({name: 'species_name', value:mammal.SpeciesName});")
            .AppendLine("           SyncData.push({name: 'num_seen', value:mammal.NumSeen});")
            .AppendLine("           SyncData.push({name: 'certainty', value:mammal.Certainty});")
            .AppendLine("           SyncData.push({name: 'behaviour', value:mammal.Behaviour});")
            .AppendLine("           SyncData.push({name: 'type_of_incident', value:mammal.TypeOfIncident});")
            .AppendLine("           SyncData.push({name: 'comments', value:mammal.Comments});")
            .AppendLine("           SyncData.push({name: 'sub_type', value:mammal.SubType});")
            .AppendLine("           SyncData.push({name: 'alive', value:mammal.Alive});")
            .AppendLine("           localStorage.Value = parseInt(localStorage.Value) + 1;")
            .AppendLine("           ProgressBarSetValue(document.getElementById(localStorage.ProgressBarName),Math.round(parseInt(localStorage.Value) / parseInt(localStorage.Count) * 100));")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Routing to the next stage: trips lead to trip fisheries, and trip fisheries lead to
            ' fish. Fish, or an empty fish list, leads to mammals. Anything else posts the data.
            ' An empty trip list falls straight to the post, because SyncData already exists as an
            ' empty array.
            .AppendLine("   if (RecordType == 'Trip') {")
            .AppendLine("       var tripFisheryBroker = new TripFisheryBroker();")
            .AppendLine("       tripFisheryBroker.GetSyncRecords(SyncRecords);")
            .AppendLine("   } else if (RecordType == 'TripFishery') {")
            .AppendLine("       var fishBroker = new FishBroker();")
            ' SyncType is set before the fish read. If that read returns no records, RecordType
            ' stays null, but the flag still sends the chain on to mammals. The flag is removed
            ' there, so the mammal stage ends in the post.
            .AppendLine("       localStorage.SyncType = 'Fish';")
            .AppendLine("       fishBroker.GetSyncRecords(SyncRecords);")
            .AppendLine("   } else if (RecordType == 'Fish' || localStorage.SyncType == 'Fish'){")
            .AppendLine("       localStorage.removeItem('SyncType');")
            .AppendLine("       var mammalBroker = new MammalBroker();")
            .AppendLine("       mammalBroker.GetSyncRecords(SyncRecords);")
            .AppendLine("   } else if (SyncData != null && SyncData != undefined) {")
            .AppendLine("       HideProgressBar(document.getElementById(localStorage.ProgressBarName));")
            ' jQuery serialises an array of name/value objects as form fields in push order,
            ' repeating names across records. Each record starts with its type field, and
            ' ImportRecords uses that field to find record boundaries.
            .AppendLine("       currPost = $.post(localStorage.Path + ""/sync.php"", SyncData, SY_Response, ""xml"");")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function SY_Response(data) {")
            ' The server's reply counts as success only when its result element reads exactly
            ' true. On success, TripBroker.AfterSync is given the two callbacks below.
            .AppendLine("   if($(data).find('result').text() == 'true') {")
            .AppendLine("       var tripBroker = new TripBroker();")
            .AppendLine("       tripBroker.AfterSync(SBF_GoodDelete, SBF_BadDelete);")
            .AppendLine("   } else {")
            .AppendLine("       alert('The data was not successfully imported into ');")
            .AppendLine("       SyncData = null;")
            .AppendLine("   }")
            .AppendLine("}")
            ' Runs after a successful post and delete. It clears the progress keys, the stored
            ' path and the accumulated SyncData so the next run starts fresh, then loads the
            ' splash page.
            .AppendLine("function SBF_GoodDelete() {")
            .AppendLine("   localStorage.removeItem('Value');")
            .AppendLine("   localStorage.removeItem('Count');")
            .AppendLine("   localStorage.removeItem('ProgressBarName');")
            .AppendLine("   localStorage.removeItem('Path');")
            .AppendLine("   SyncData = null;")
            .AppendLine("   loadPage('Splash.html');")
            .AppendLine("}")
            .AppendLine("function SBF_BadDelete(transaction, error) {")
            .AppendLine("   alert('Error deleting the data: ' + error.message);")
            .AppendLine("}")
        End With
        Return Script.ToString()
    End Function

    ''' <summary>
    ''' Parses an upload body into records and inserts each one through the broker for its type. It
    ''' returns XML whose result element is true only when every insert succeeded or failed only as
    ''' an accepted duplicate. AllDone is signalled once every record has been attempted.
    ''' </summary>
    Public Function ImportRecords(ByVal Data As String, ByVal AllDone As ManualResetEvent) As String
        ' Only the text after the last carriage return is parsed. Everything before it is ignored.
        Dim lines As String() = Data.Split(New Char() {Chr(13)})

        Dim AllInsertsWereSuccessful As Boolean = True
        Dim ErrorMessages As New List(Of String)

        ' A blank final line, or one holding only a double quote, shows a message and inserts
        ' nothing. The success flag is still true at that point, so the reply is the true
        ' response.
        If lines(lines.Length - 1).Trim = "" Or _
                lines(lines.Length - 1).Trim = """" Then
            MsgBox("No Sync Data")
        Else
            ' Fields are split on & and kept as their raw name=value text. The brokers receive
            ' these tokens unparsed.
            Dim values As String() = lines(lines.Length - 1).Split(New Char() {"&"})
            Dim RecordList As New List(Of String())
            ' The starting buffer has 2 slots, so the Length > 2 checks below never add it. Every
            ' buffer made for a real type has at least 4 slots.
            Dim RecordParts As String() = New String(1) {}
            Dim i As Integer = 0
            ' The layer is opened before parsing, used only by fish inserts, and closed after the
            ' insert loop.
            Dim CurrLayer As ShapeFileFeatureLayer = MapManager.OpenNewCreelLayer


            For idx As Integer = 0 To values.Length - 1
                ' A token starting with TYPE= in any letter case starts a new record only for the
                ' six known types. An unknown type starts nothing and is stored as an ordinary
                ' field of the current record.
                If values(idx).Trim.ToUpper.IndexOf("TYPE=") = 0 Then
                    Dim CurrType As String = values(idx).ToUpper.Replace("TYPE=", "").Trim

                    ' New String(n) holds n + 1 slots, giving guide 4, trip 14, trip fishery 18,
                    ' fish 36, mammal 15 and location 4. SyncRecords sends 10 trip fields, 12 trip
                    ' fishery fields, 24 fish fields and exactly 15 mammal fields, so only the
                    ' mammal buffer is filled completely.
                    If CurrType = "GUIDE" Then
                        If RecordParts.Length > 2 Then RecordList.Add(RecordParts)
                        RecordParts = New String(3) {}
                        i = 0
                    ElseIf CurrType = "TRIP" Then
                        If RecordParts.Length > 2 Then RecordList.Add(RecordParts)
                        RecordParts = New String(13) {}
                        i = 0
                    ElseIf CurrType = "TRIPFISHERY" Then
                        If RecordParts.Length > 2 Then RecordList.Add(RecordParts)
                        RecordParts = New String(17) {}
                        i = 0
                    ElseIf CurrType = "FISH" Then
                        If RecordParts.Length > 2 Then RecordList.Add(RecordParts)
                        RecordParts = New String(35) {}
                        i = 0
                    ElseIf CurrType = "MAMMAL" Then
                        If RecordParts.Length > 2 Then RecordList.Add(RecordParts)
                        RecordParts = New String(14) {}
                        i = 0
                    ElseIf CurrType = "LOCATION" Then
                        If RecordParts.Length > 2 Then RecordList.Add(RecordParts)
                        RecordParts = New String(3) {}
                        i = 0
                    End If
                End If

                ' Fields beyond the buffer's size are silently dropped. The counter keeps rising
                ' so later fields are dropped as well.
                If i < RecordParts.Length Then RecordParts(i) = values(idx)
                i = i + 1
            Next

            ' The last record is flushed here, because no following TYPE= token will trigger it.
            If RecordParts.Length > 2 Then RecordList.Add(RecordParts)


            ' Each buffer in RecordList was created by one of the six known TYPE= tokens and keeps
            ' that token in slot 0. One branch below therefore always assigns cmd.
            Dim cmd As SQLiteCommand = Nothing
            For idx As Integer = 0 To RecordList.Count - 1
                ' The device posts fewer fields than a record has slots; the brokers read every slot.
                RecordList(idx) = Array.FindAll(RecordList(idx), Function(Part) Part IsNot Nothing)

                ' After trimming, slot 0 is still the type token. For example, type=Trip becomes
                ' TRIP. A trip record posted with 10 fields into 14 slots reaches its broker as a
                ' 10-element array.
                Dim CurrType As String = RecordList(idx)(0).ToUpper.Replace("TYPE=", "").Trim
                If CurrType = "GUIDE" Then
                    Dim gb As New GuideBroker
                    cmd = gb.GetInsertCommand(RecordList(idx))
                ElseIf CurrType = "TRIP" Then
                    Dim tb As New TripBroker
                    cmd = tb.GetInsertCommand(RecordList(idx))
                ElseIf CurrType = "TRIPFISHERY" Then
                    Dim tfb As New TripFisheryBroker
                    cmd = tfb.GetInsertCommand(RecordList(idx))
                ElseIf CurrType = "FISH" Then
                    Dim fb As New FishBroker
                    cmd = fb.GetInsertCommand(RecordList(idx), CurrLayer)
                ElseIf CurrType = "MAMMAL" Then
                    Dim mb As New MammalBroker
                    cmd = mb.GetInsertCommand(RecordList(idx))
                ElseIf CurrType = "LOCATION" Then
                    Dim lb As New LocationBroker
                    cmd = lb.GetInsertCommand(RecordList(idx))
                End If

                Try
                    ' Each record runs as its own statement with no enclosing transaction. Inserts
                    ' that succeeded stay in place even when later records fail.
                    Call New RelationalBroker().ExecuteStatement(cmd)
                Catch ex As Exception
                    LogManager.LogException(ex.Message)

                    'If the record already exists, then we are fine. Otherwise throw the exception
                    Dim Msg As String = ex.Message
                    ' Duplicate-key errors for trips, trip fisheries and fish count as
                    ' success, so a batch resent after a partial import still reports true.
                    ' The match is on the SQLite message text, in the older library's wording
                    ' or the current one, so changing those unique columns or the message
                    ' wording stops the match. Mammal, guide and location duplicates are not
                    ' listed and count as failures.
                    If Msg.Contains("columns lodge_name, device, trip_start_time are not unique") OrElse Msg.Contains("UNIQUE constraint failed: trip.lodge_name, trip.device, trip.trip_start_time") Then
                        'do nothing
                    ElseIf Msg.Contains("columns trip_id, fishery, start_time are not unique") OrElse Msg.Contains("UNIQUE constraint failed: trip_fishery.trip_id, trip_fishery.fishery, trip_fishery.start_time") Then
                        'do nothing
                    ElseIf Msg.Contains("columns trip_id, fish_id are not unique") OrElse Msg.Contains("UNIQUE constraint failed: fish.trip_id, fish.fish_id") Then
                        'do nothing
                    Else
                        ' Any other failure, including a duplicate mammal, guide or location, is
                        ' kept for the reply and turns the result false.
                        ErrorMessages.Add(Msg)
                        AllInsertsWereSuccessful = False
                    End If
                End Try
            Next
            ' The waiting thread is released after every record has been tried, before the layer
            ' is closed and before the reply is built.
            AllDone.Set()
            CurrLayer.Close()
        End If

        ' The status attribute is ok in both replies. The outcome is carried only by the result
        ' element, which is what SY_Response reads. Error texts are appended as they are.
        If AllInsertsWereSuccessful Then
            Return "<?xml version='1.0' encoding='ISO-8859-1'?><response status=""ok""><result>true</result></response>"
        Else
            Dim Response As New Text.StringBuilder("")
            Response.Append("<?xml version='1.0' encoding='ISO-8859-1'?>")
            Response.Append("<response status=""ok""><result>false</result>")
            If ErrorMessages.Count > 0 Then
                Response.Append("<error_messages>")
                For Each msg As String In ErrorMessages
                    Response.Append("<error>" & msg & "</error>")
                Next
                Response.Append("</error_messages>")
            End If
            Response.Append("</response>")
            Return Response.ToString
        End If
    End Function

    ''' <summary>
    ''' Generates the device's upgrade function. Each ladder entry becomes a guarded block that runs
    ''' when the device's stored VersionNumber is below the entry's key. After the ladder, the
    ''' function refreshes the lookup tables, either from localStorage (OutputFiles) or from server
    ''' rows. Everything runs inside one outer transaction, after which the device's current version
    ''' is read back for SuccessfulUpdate.
    ''' </summary>
    Private Function GetUpdateToLatestVersion(ByVal OutputFiles As Boolean) As String
        Dim UpdateToFunctions As New List(Of KeyValuePair(Of Integer, UpdateToVersion))
        With UpdateToFunctions
            ' Keys must be ascending. The blocks run in list order, and each one stamps its own
            ' number into the version table, so the last block run decides the final stamp.
            .Add(New KeyValuePair(Of Integer, UpdateToVersion)(1000040, AddressOf Version_1_0_0_40))
            .Add(New KeyValuePair(Of Integer, UpdateToVersion)(1000044, AddressOf Version_1_0_0_44))
            .Add(New KeyValuePair(Of Integer, UpdateToVersion)(1000045, AddressOf Version_1_0_0_45))
            .Add(New KeyValuePair(Of Integer, UpdateToVersion)(1000047, AddressOf Version_1_0_0_47))
            .Add(New KeyValuePair(Of Integer, UpdateToVersion)(1000048, AddressOf Version_1_0_0_48))
            .Add(New KeyValuePair(Of Integer, UpdateToVersion)(1000052, AddressOf Version_1_0_0_52))
        End With
        Dim vb As New VersionBroker
        Dim LatestVersion As Version = vb.GetRecord
        ' The last entry is keyed to the server's own version and stamps that number and label. A
        ' device already at the server's version skips it.
        UpdateToFunctions.Add(New KeyValuePair(Of Integer, UpdateToVersion)(LatestVersion.VersionNumber, AddressOf UpdateLatestVersion))

        Dim Script As New Text.StringBuilder("")
        With Script
            .AppendLine("function (Version, SuccessfulUpdate) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            ' For example, a device at 1000045 with a server at, say, 1000060 skips the 1000040,
            ' 1000044 and 1000045 blocks. It runs 1000047, 1000048, 1000052 and finally the latest
            ' stamp, in that order.
            For UpdateTo As Integer = 0 To UpdateToFunctions.Count - 1
                .AppendLine("           if(Version.VersionNumber < " & UpdateToFunctions(UpdateTo).Key & ") {")
                .AppendLine("               " & UpdateToFunctions(UpdateTo).Value.Invoke(OutputFiles))
                .AppendLine("           }")
            Next

            ' With OutputFiles, the lookup data comes from localStorage keys written elsewhere on
            ' the device, not from this server's tables.
            If OutputFiles Then
                .AppendLine("       var index = 0;")
                .AppendLine("       var SpeciesInfo;")
                .AppendLine("       transaction.executeSql('DELETE FROM setup_species_other WHERE species_name NOT IN (SELECT species_name FROM fish);', [], null, errorHandler);")
                ' Keys are read as SetupSpeciesOtherToSync0, 1, 2 and so on until one is missing,
                ' so a gap in the numbering ends the loop. Each value holds name, code and type
                ' separated by semicolons.
                .AppendLine("       while(localStorage.getItem('SetupSpeciesOtherToSync' + index) != null) {")
                .AppendLine("           SpeciesInfo = localStorage.getItem('SetupSpeciesOtherToSync' + index).split(';');")
                .AppendLine("           transaction.executeSql('INSERT OR IGNORE INTO setup_species_other(species_name, species_code, species_type) VALUES(?, ?, ?);', [SpeciesInfo[0], SpeciesInfo[1], SpeciesInfo[2]], null, errorHandler);")
                .AppendLine("           index++;")
                .AppendLine("       }")

                .AppendLine("       transaction.executeSql('DELETE FROM guide WHERE guide_name NOT IN (SELECT guide_name FROM trip);', [], null, errorHandler);")
                ' Only an Organization party splits GuidesToSync on commas into separate guides.
                ' Any other party type inserts the whole string as a single guide name.
                .AppendLine("       if (localStorage.GuidesToSync != undefined && localStorage.GuidesToSync != null && localStorage.PartyType == 'Organization') {")
                .AppendLine("           var Guides = localStorage.GuidesToSync.split(',');")
                .AppendLine("           for(var i = 0; i < Guides.length; i++) {")
                .AppendLine("               transaction.executeSql('INSERT OR IGNORE INTO guide(guide_name) VALUES(?);', [Guides[i].trim(' ')], null, errorHandler);")
                .AppendLine("           }")
                .AppendLine("       } else if(localStorage.GuidesToSync != undefined && localStorage.GuidesToSync != null) {")
                .AppendLine("           transaction.executeSql('INSERT OR IGNORE INTO guide(guide_name) VALUES(?);', [localStorage.GuidesToSync], null, errorHandler);")
                .AppendLine("       }")

                ' The lodge table always ends with one row, with a new GUID on every update.
                ' The party and program are written back from localStorage, as CreateDB writes them.
                .AppendLine("       transaction.executeSql('DELETE FROM lodge', [], null, errorHandler);")
                .AppendLine("         transaction.executeSql(")
                .AppendLine("         'INSERT OR IGNORE INTO lodge (lodge_name, contact_name, contact_phone, comments, unique_key, party_code, program_code)VALUES(?, ?, ?, ?, ?, ?, ?);', [localStorage.LodgeName, '', '', '', CreateGUID(), localStorage.PartyID, localStorage.ProgramCode], ")
                .AppendLine("         function() {")
                .AppendLine("         }, ")
                .AppendLine("         errorHandler")
                .AppendLine("     );")

                Dim hb As New HandheldSettingsBroker
                ' The settings row is rebuilt from scratch. A new row is added only when at least
                ' one of the two tracking keys exists in localStorage.
                .AppendLine("       transaction.executeSql('DELETE FROM handheld_settings;', [], null, function(transaction, error){alert(error.message)});")
                .AppendLine("       if (localStorage.TrackDNASampling != undefined || localStorage.TrackFishCondition != undefined) {")
                .AppendLine("           transaction.executeSql('INSERT OR IGNORE INTO handheld_settings(track_dna, track_condition) VALUES(?, ?);', [localStorage.TrackDNASampling,localStorage.TrackFishCondition], null, errorHandler);")
                .AppendLine("       }")
            Else
                ' Without OutputFiles, each lookup table first loses the rows nothing references.
                ' GetDataToSync then adds server rows through its own db.transaction call, queued
                ' from inside this outer callback. INSERT OR IGNORE keeps the surviving device
                ' rows as they are.
                Dim GB As New GuideBroker
                .AppendLine("       transaction.executeSql('DELETE FROM guide WHERE guide_name NOT IN (SELECT guide_name FROM trip);', [], null, function(transaction, error){alert(error.message)});")
                .AppendLine(Me.GetDataToSync(GB.GetExportRecordsForXML, "guide", OutputFiles))


                Dim LB As New LocationBroker
                ' A location survives while any fish or the setting table still names it.
                .AppendLine("       transaction.executeSql('DELETE FROM location WHERE location_name NOT IN (SELECT location_name FROM fish UNION SELECT location_name FROM setting);', [], null, function(transaction, error){alert(error.message)});")
                .AppendLine(GetDataToSync(LB.GetMobileRecordsForXML("Handheld"), "location", OutputFiles))

                Dim SOB As New SpeciesOtherBroker
                .AppendLine("       transaction.executeSql('DELETE FROM setup_species_other WHERE species_name NOT IN (SELECT species_name FROM fish);', [], null, function(transaction, error){alert(error.message)});")
                .AppendLine(GetDataToSync(SOB.GetExportRecordsForXML, "setup_species_other", OutputFiles))

                Dim SWB As New SetupWeighBroker
                .AppendLine("       transaction.executeSql('DELETE FROM setup_weigh WHERE species_name NOT IN (SELECT species_name FROM fish);', [], null, function(transaction, error){alert(error.message)});")
                .AppendLine(GetDataToSync(SWB.GetExportRecordsForXML, "setup_weigh", OutputFiles))

                Dim hb As New HandheldSettingsBroker
                .AppendLine("       transaction.executeSql('DELETE FROM handheld_settings;', [], null, function(transaction, error){alert(error.message)});")
                .AppendLine(GetDataToSync(hb.GetExportRecordsForXML, "handheld_settings", OutputFiles))
            End If

            .AppendLine("       }")
            .AppendLine("   );")
            ' GetCurrentVersion is called right after the db.transaction call, not from that
            ' transaction's success callback.
            .AppendLine("   var versionBroker = new VersionBroker();")
            .AppendLine("   versionBroker.GetCurrentVersion(SuccessfulUpdate);")
            .AppendLine("}")
        End With
        Return Script.ToString
    End Function

    ''' <summary>
    ''' Only stamps the version. No schema change is made at this step.
    ''' </summary>
    Private Function Version_1_0_0_40() As String
        Dim Script As New Text.StringBuilder("")
        With Script
            .AppendLine("transaction.executeSql('UPDATE version SET version_number = \'1000040\', version_label = \'1.00.0040\', date_updated = ?;', [ToDBDateTime(new Date())], null, function(transaction, error){alert(error.message);});")
        End With
        Return Script.ToString
    End Function

    ''' <summary>
    ''' The whole upgrade script for this step comes from Mammal.GetVersion1000044.
    ''' </summary>
    Public Shared Function Version_1_0_0_44() As String
        Dim Script As New Text.StringBuilder("")
        With Script
            .AppendLine(Mammal.GetVersion1000044)
        End With
        Return Script.ToString
    End Function

    Public Shared Function Version_1_0_0_45() As String
        Dim Script As New Text.StringBuilder("")
        With Script
            .AppendLine("transaction.executeSql('UPDATE version SET version_number = \'1000045\', version_label = \'1.00.0045\', date_updated = ?;', [ToDBDateTime(new Date())], null, function(transaction, error){alert(error.message);});")
        End With
        Return Script.ToString
    End Function

    ''' <summary>
    ''' Adds lodge.party_code, which the lodge inserts in CreateDB and in the upgrade function fill
    ''' from localStorage.PartyID.
    ''' </summary>
    Public Shared Function Version_1_0_0_47() As String
        Dim Script As New Text.StringBuilder("")
        With Script
            .AppendLine("transaction.executeSql('ALTER TABLE lodge ADD COLUMN party_code INTEGER;', [], null, function(transaction, error){alert(error.message); });")
            .AppendLine("transaction.executeSql('UPDATE version SET version_number = \'1000047\', version_label = \'1.00.0047\', date_updated = ?;', [ToDBDateTime(new Date())], null, function(transaction, error){alert(error.message);});")
        End With
        Return Script.ToString
    End Function

    ''' <summary>
    ''' Creates the species table and loads the server's handheld species list, then stamps 1000048.
    ''' The rows are read when the script is generated, so they reflect the server's current
    ''' species.
    ''' </summary>
    Public Shared Function Version_1_0_0_48(ByVal OutputFiles As Boolean) As String
        Dim Script As New Text.StringBuilder("")
        With Script
            .AppendLine("transaction.executeSql('CREATE TABLE species (' +")
            .AppendLine("                           'species_name VARCHAR(64) NOT NULL, ' + ")
            .AppendLine("                           'species_code VARCHAR(12) NOT NULL, ' + ")
            .AppendLine("                           'species_group VARCHAR(128) NOT NULL, ' + ")
            .AppendLine("                           'CONSTRAINT pk_species PRIMARY KEY(species_name)' +")
            .AppendLine("                       ');', ")
            .AppendLine("                       [], ")
            .AppendLine("                       null, ")
            .AppendLine("                       function(transaction, error) {alert('Error creating species table: ' + error.message); }")
            .AppendLine("                       );")

            'Get the Species data.
            Dim sb As New SpeciesBroker
            Dim SpeciesList As List(Of Species) = sb.GetRecordsForHandheldSpecies()

            For idx As Integer = 0 To SpeciesList.Count - 1
                .AppendLine("transaction.executeSql('INSERT OR IGNORE INTO species(species_name, species_code, species_group)' +")
                .AppendLine("                       'VALUES(?, ?, ?);', ")
                ' Names, codes and groups become JavaScript string literals with only single
                ' quotes escaped. They are passed as bound parameters, so SQL quoting is not
                ' needed.
                .AppendLine("                       ['" & SpeciesList(idx).SpeciesName.Replace("'", "\'") & "', '" & SpeciesList(idx).SpeciesCode.Replace("'", "\'") & "', '" & SpeciesList(idx).SpeciesGroup.Replace("'", "\'") & "'], ")
                .AppendLine("                       null, ")
                .AppendLine("                       function(transaction, error) {alert('Error inserting species: ' + error.message); }")
                .AppendLine("                       );")
            Next

            .AppendLine("transaction.executeSql('UPDATE version SET version_number = \'1000048\', version_label = \'1.00.0048\', date_updated = ?;', [ToDBDateTime(new Date())], null, function(transaction, error){alert(error.message);});")

        End With
        Return Script.ToString
    End Function

    Public Shared Function Version_1_0_0_52(ByVal OutputFiles As Boolean) As String
        Dim Script As New Text.StringBuilder("")
        With Script
            .AppendLine("transaction.executeSql('UPDATE version SET version_number = \'1000052\', version_label = \'1.00.0052\', date_updated = ?;', [ToDBDateTime(new Date())], null, function(transaction, error){alert(error.message);});")
        End With
        Return Script.ToString
    End Function

    ''' <summary>
    ''' Looks up the server's version record separately from GetUpdateToLatestVersion and stamps its
    ''' number and label. With an unchanged record, the stamp and the ladder key match.
    ''' </summary>
    Public Shared Function UpdateLatestVersion() As String
        Dim vb As New VersionBroker
        Dim LatestVersion As Version = vb.GetRecord

        Dim Script As New Text.StringBuilder("")
        With Script
            .AppendLine("transaction.executeSql('UPDATE version SET version_number = \'" & LatestVersion.VersionNumber & "\', version_label = \'" & LatestVersion.Label & "\', date_updated = ?;', [ToDBDateTime(new Date())], null, function(transaction, error){alert(error.message);});")
        End With
        Return Script.ToString
    End Function

    ''' <summary>
    ''' Emits the lookup tables and their server rows in this order: lodge, guide, location,
    ''' setup_species_other, species, setup_weigh, handheld_settings. Table scripts are included
    ''' only when IsFunction is False, which is how CreateDB calls it. With OutputFiles, guides,
    ''' other species and settings also come from CreateDB's parameters. Those parameter names exist
    ''' only inside CreateDB, so the text works only there.
    ''' </summary>
    Private Function GetUpdateDynamicData(ByVal OutputFiles As Boolean, ByVal IsFunction As Boolean) As String
        Dim Script As New Text.StringBuilder
        With Script
            ' Each table script comes before that table's rows, so the inserts find the table
            ' already created.
            If Not IsFunction Then .AppendLine(Lodge.GetMobileTable)
            Dim lb As New LodgeBroker
            ' Lodge rows are exported with the argument True. Under OutputFiles, GetDataToSync
            ' replaces their values with localStorage ones.
            .AppendLine(Me.GetDataToSync(lb.GetExportRecordsForXML(True), "lodge", OutputFiles))

            If Not IsFunction Then .AppendLine(Guide.GetMobileTable)
            Dim gb As New GuideBroker
            .AppendLine(Me.GetDataToSync(gb.GetExportRecordsForXML(), "guide", OutputFiles))

            ' GuideArray is CreateDB's parameter. Under OutputFiles, GetDataToSync emits no guide
            ' rows, so this loop is the only source of guides.
            If OutputFiles Then
                .AppendLine("db.transaction(")
                .AppendLine("   function(transaction) {")
                .AppendLine("       for(var i = 0; i < GuideArray.length; i++) {")
                .AppendLine("           transaction.executeSql('INSERT OR IGNORE INTO guide(guide_name) VALUES(?);', [GuideArray[i]], null, errorHandler);")
                .AppendLine("       }")
                .AppendLine("   }")
                .AppendLine(");")
            End If

            If Not IsFunction Then .AppendLine(Location.GetMobileTable)
            Dim locb As New LocationBroker
            ' Mammal mode sends the location set named Mammal. Every other mode sends the set
            ' named Handheld.
            If Globals.IsMammalMode Then
                .AppendLine(Me.GetDataToSync(locb.GetMobileRecordsForXML("Mammal"), "location", OutputFiles))
            Else
                .AppendLine(Me.GetDataToSync(locb.GetMobileRecordsForXML("Handheld"), "location", OutputFiles))
            End If

            If Not IsFunction Then .AppendLine(SpeciesOther.GetMobileTable)
            Dim SOB As New SpeciesOtherBroker
            .AppendLine(Me.GetDataToSync(SOB.GetExportRecordsForXML, "setup_species_other", OutputFiles))
            If OutputFiles Then
                .AppendLine("db.transaction(")
                .AppendLine("   function(transaction) {")
                .AppendLine("       var SpeciesInfo;")
                .AppendLine("       for(var i = 0; i < SetupSpeciesOtherArray.length; i++) {")
                .AppendLine("           SpeciesInfo = SetupSpeciesOtherArray[i].split(';');")
                .AppendLine("           transaction.executeSql('INSERT OR IGNORE INTO setup_species_other(species_name, species_code, species_type) VALUES(?, ?, ?);', [SpeciesInfo[0], SpeciesInfo[1], SpeciesInfo[2]], null, errorHandler);")
                .AppendLine("       }")
                .AppendLine("   }")
                .AppendLine(");")
            End If

            If Not IsFunction Then .AppendLine(Species.GetMobileTable)
            Dim sb As New SpeciesBroker
            Dim SpeciesList As List(Of Species) = sb.GetRecordsForHandheldSpecies()
            ' Each species gets its own db.transaction call, so a failure on one species does not
            ' roll back the others.
            For idx As Integer = 0 To SpeciesList.Count - 1
                .AppendLine("db.transaction(")
                .AppendLine("   function(transaction) {")
                .AppendLine("       transaction.executeSql('INSERT OR IGNORE INTO species(species_name, species_code, species_group)' +")
                .AppendLine("                              'VALUES(?, ?, ?);', ")
                .AppendLine("                              ['" & SpeciesList(idx).SpeciesName.Replace("'", "\'") & "', '" & SpeciesList(idx).SpeciesCode.Replace("'", "\'") & "', '" & SpeciesList(idx).SpeciesGroup.Replace("'", "\'") & "'], ")
                .AppendLine("                              null, ")
                .AppendLine("                              function(transaction, error) {alert('Error inserting species: ' + error.message); }")
                .AppendLine("                              );")
                .AppendLine("                           }")
                .AppendLine(");")
            Next

            If Not IsFunction Then .AppendLine(SetupWeigh.GetMobileTable)
            Dim SWB As New SetupWeighBroker
            .AppendLine(Me.GetDataToSync(SWB.GetExportRecordsForXML, "setup_weigh", OutputFiles))

            If Not IsFunction Then .AppendLine(HandheldSettings.GetMobileTable)
            Dim hsb As New HandheldSettingsBroker
            ' Without OutputFiles, the settings come from server rows. With OutputFiles, they come
            ' from CreateDB's TrackDNA and TrackCondition parameters. The JavaScript test != null
            ' is also false for undefined, so the row is added when either parameter was passed.
            If Not OutputFiles Then
                .AppendLine(Me.GetDataToSync(hsb.GetExportRecordsForXML, "handheld_settings", OutputFiles))
            Else
                .AppendLine("db.transaction(")
                .AppendLine("   function(transaction) {")
                .AppendLine("       if (TrackDNA != null || TrackCondition != null) {")
                .AppendLine("           transaction.executeSql('INSERT OR IGNORE INTO handheld_settings(track_dna, track_condition) VALUES(?, ?);', [TrackDNA,TrackCondition], null, errorHandler);")
                .AppendLine("       }")
                .AppendLine("   }")
                .AppendLine(");")
            End If
        End With
        ' The builders above run in both modes, but only the CreateDB form keeps the text.
        If IsFunction Then
            Return "function() {}"
        Else
            Return Script.ToString
        End If


    End Function

    ''' <summary>
    ''' Generates a function that reads trips, then catch totals, then bio samples, and hands
    ''' RecELog XML to ResultFunction. Each query's success callback issues the next one, so the
    ''' text is built from the innermost callback outward. Bio is built first and pasted into catch,
    ''' catch is pasted into trip, and trip is pasted into the outer function. The later callbacks
    ''' see REHRList, TripIDs and CatchList through JavaScript closure.
    ''' </summary>
    Private Shared Function GetCrestXML() As String
        Dim StuffToReturn As New Text.StringBuilder("")
        Dim CatchQuery As String
        Dim BioQuery As String
        Dim BioResults As String = ""
        Dim CatchResults As String
        Dim TripResults As String

        With StuffToReturn
            ' The bio callback runs last. By then REHRList and CatchList from the enclosing
            ' callbacks are filled, so every list can be attached here before the XML is written.
            .AppendLine("   var BioList = new Array();")
            .AppendLine("   var Bio;")
            .AppendLine("   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("       var row = result.rows.item(i);")
            .AppendLine("       Bio = new Object();")
            .AppendLine("       Bio.Species = row.Species;")
            .AppendLine("       Bio.Length = InchesToCMs(row.Length);")
            .AppendLine("       Bio.Weight = LbsToKgs(row.Weight);")
            .AppendLine("       Bio.Sex = row.Sex;")
            .AppendLine("       Bio.AdiposeClipped = row.AdiposeClipped;")
            .AppendLine("       Bio.HeadTagNumber = row.HeadTagNumber;")
            ' Only the values '1' and 'true' count as a quota catch. Anything else, including
            ' null, becomes false.
            .AppendLine("       Bio.HalibutQuotaCatch = row.HalibutQuotaCatch == '1' || row.HalibutQuotaCatch == 'true';")
            .AppendLine("       Bio.TripID = row.trip_id;")
            .AppendLine("       BioList[i] = Bio;")
            .AppendLine("   }")

            ' Records are matched to trips by TripID through a full scan of each list for every
            ' trip. A record whose TripID matches no trip is left out.
            .AppendLine("   for(var i = 0; i < REHRList.length; i++) {")
            .AppendLine("       REHRList[i].CatchRecords = new Array();")
            .AppendLine("       for(var j = 0; j < CatchList.length; j++) {")
            .AppendLine("           if(CatchList[j].TripID == REHRList[i].TripID) {")
            .AppendLine("               REHRList[i].CatchRecords.push(CatchList[j]);")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       REHRList[i].BioRecords = new Array();")
            .AppendLine("       for(var j = 0; j < BioList.length; j++) {")
            .AppendLine("           if(BioList[j].TripID == REHRList[i].TripID) {")
            .AppendLine("               REHRList[i].BioRecords.push(BioList[j]);")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   " & RecELogHeaderRecordsToXML())

        End With
        BioResults = StuffToReturn.ToString

        StuffToReturn = New Text.StringBuilder("")

        BioQuery = ""
        With StuffToReturn
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            ' The bio query replaces every [WHERE] marker, because it uses a global regular
            ' expression. The catch and trip queries use a plain string, which replaces only the
            ' first one.
            .AppendLine("           transaction.executeSql('" & FishBroker.GetCRESTBioDataMobile() & "'.replace(/\[WHERE\]/g, TripIDs), ")
            .AppendLine("                                  [], ")
            .AppendLine("                                  function(transaction, result) {" & BioResults & "}, ")
            .AppendLine("                                  errorHandler")
            .AppendLine("                                  );")
            .AppendLine("       }")
            .AppendLine("   );")
        End With
        BioQuery = StuffToReturn.ToString


        CatchResults = ""

        StuffToReturn = New Text.StringBuilder("")
        With StuffToReturn
            .AppendLine("   var CatchList = new Array();")
            .AppendLine("   var CR;")
            .AppendLine("   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("       var row = result.rows.item(i);")
            .AppendLine("       CR = new Object();")
            .AppendLine("       CR.Species = row.Species;")
            .AppendLine("       CR.MarkedKept = row.MarkedKept;")
            .AppendLine("       CR.UnmarkedKept = row.UnmarkedKept;")
            .AppendLine("       CR.MarkedReleased = row.MarkedReleased;")
            .AppendLine("       CR.UnmarkedReleased = row.UnmarkedReleased;")
            .AppendLine("       CR.UnknownReleased = row.UnknownReleased;")
            .AppendLine("       CR.TripID = row.trip_id;")
            .AppendLine("       CatchList[i] = CR;")
            .AppendLine("   }")
            ' The bio query is issued only after CatchList is complete, so both lists exist when
            ' the XML is built.
            .AppendLine("   " & BioQuery)
        End With
        CatchResults = StuffToReturn.ToString
        StuffToReturn = New Text.StringBuilder("")

        CatchQuery = ""
        With StuffToReturn
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql('" & FishBroker.GetCrestCatchMobileQuery() & "'.replace('[WHERE]', TripIDs), ")
            .AppendLine("                                  [], ")
            .AppendLine("                                  function(transaction, result) {" & CatchResults & "},")
            .AppendLine("                                  errorHandler")
            .AppendLine("                                  );")
            .AppendLine("       }")
            .AppendLine("   );")
        End With
        CatchQuery = StuffToReturn.ToString

        TripResults = ""
        StuffToReturn = New Text.StringBuilder("")
        With StuffToReturn
            ' This var TripIDs shadows the outer function's parameter of the same name. The catch
            ' and bio queries therefore use the list built from this result, not the caller's
            ' argument.
            .AppendLine("   var REHRList = new Array();")
            .AppendLine("   var REHR;")
            .AppendLine("   var TripIDs;")
            .AppendLine("   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("       var row = result.rows.item(i);")
            .AppendLine("       REHR = new Object();")
            .AppendLine("       REHR.Program = row.ProgramCode;")
            .AppendLine("       REHR.Surveyor = row.Surveyor;")
            .AppendLine("       REHR.SurveyDate = DBDateTimeToDate(row.SurveyDate);")
            .AppendLine("       REHR.HarvestersCount = parseInt(row.HarvestersCount);")
            ' A blank Guided value, or unguided or c/o unguided in any letter case, means not
            ' guided. Any other text means guided.
            .AppendLine("       if(row.Guided == null || row.Guided == '') {")
            .AppendLine("           REHR.Guided = false;")
            .AppendLine("       } else if(row.Guided.toLowerCase() == 'unguided' || row.Guided.toLowerCase() == 'c/o unguided') {")
            .AppendLine("           REHR.Guided = false;")
            .AppendLine("       } else {")
            .AppendLine("           REHR.Guided = true;")
            .AppendLine("       }")
            .AppendLine("       REHR.StandardArea = row.StandardArea;")
            .AppendLine("       REHR.HalibutLicenseNumber = row.HalibutLicenseNumber;")
            .AppendLine("       REHR.StartDateTime = DBDateTimeToDate(row.StartDateTime);")
            .AppendLine("       REHR.EndDateTime = DBDateTimeToDate(row.EndDateTime);")
            ' HoursFished comes from HoursDiff on the parsed start and end values. The row's own
            ' text is not used for it.
            .AppendLine("       REHR.HoursFished = REHR.StartDateTime.HoursDiff(REHR.EndDateTime);")
            .AppendLine("       REHR.InterviewedAtDock = row.InterviewedAtDock == 'true';")
            .AppendLine("       if (row.TargetSpecies != null) {")
            .AppendLine("           REHR.TargetSpecies = row.TargetSpecies.split(',');")
            .AppendLine("       }")
            .AppendLine("       REHR.ShellfishOnly = row.ShellfishOnly;")
            .AppendLine("       REHR.EnteredOn = DBDateTimeToDate(row.EnteredOn);")
            .AppendLine("       REHR.TripID = row.TripID;")
            .AppendLine("       REHRList[i] = REHR;")
            ' IDs are joined with commas in row order. For example, rows with TripID 4, 7 and 9
            ' give 4,7,9, which replaces [WHERE] in the next two queries.
            .AppendLine("       if(i == 0) {")
            .AppendLine("           TripIDs = REHR.TripID;")
            .AppendLine("       } else {")
            .AppendLine("           TripIDs += ',' + REHR.TripID;")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   " & CatchQuery)
        End With
        TripResults = StuffToReturn.ToString

        StuffToReturn = New Text.StringBuilder("")
        With StuffToReturn
            ' The caller's TripIDs fills only the trip query. ResultFunction is reached from the
            ' innermost callback through closure.
            .AppendLine("function(TripIDs, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql('" & TripBroker.GetCRESTMobileSelectQuery() & "'.replace('[WHERE]', TripIDs), ")
            .AppendLine("                                  [], ")
            .AppendLine("                                  function(transaction, result){" & TripResults & "},")
            .AppendLine("                                  errorHandler")
            .AppendLine("                                  );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return StuffToReturn.ToString

    End Function

    ''' <summary>
    ''' Returns script text, not XML. The text runs inside the bio callback, walks REHRList and
    ''' concatenates the import document. Null Surveyor, HalibutLicenseNumber, ShellfishOnly,
    ''' Length, Weight and HeadTagNumber values leave their elements out. Catch and bio sections
    ''' appear only when the trip has such records. Values are concatenated without escaping.
    ''' </summary>
    Private Shared Function RecELogHeaderRecordsToXML() As String
        Dim Script As New Text.StringBuilder("")
        With Script
            .AppendLine("   var XMLString = '';")
            .AppendLine("   var TransGUID = CreateGUID();")
            ' Each run gets a new transaction GUID, so two exports of the same trips carry
            ' different TransactionGUID values.
            .AppendLine("   XMLString += ""<CRESTDataImport TransactionGUID='"" + TransGUID + ""' ClientName='RecELog' ClientVersion='1.0.0.0' ClientUsername='HandheldUser'>"";")
            .AppendLine("   XMLString += ""\n\t<RecELogRecords>"";")
            .AppendLine("   for(var i = 0; i < REHRList.length; i++) {")
            .AppendLine("       XMLString += ""\n\t\t<RecELogHeaderRecord>"";")
            .AppendLine("       XMLString += ""\n\t\t\t<Program>"" + REHRList[i].Program + ""</Program>"";")
            .AppendLine("       if(REHRList[i].Surveyor != null) {")
            .AppendLine("           XMLString += ""\n\t\t\t<Surveyor>"" + REHRList[i].Surveyor + ""</Surveyor>"";")
            .AppendLine("       }")
            .AppendLine("       XMLString += ""\n\t\t\t<SurveyDate>"" + REHRList[i].SurveyDate.ToXMLDateFormat() + ""</SurveyDate>"";")
            .AppendLine("       XMLString += ""\n\t\t\t<HarvestersCount>"" + REHRList[i].HarvestersCount + ""</HarvestersCount>"";")
            .AppendLine("       XMLString += ""\n\t\t\t<Guided>"" + REHRList[i].Guided + ""</Guided>"";")
            .AppendLine("       XMLString += ""\n\t\t\t<StandardArea>"" + REHRList[i].StandardArea + ""</StandardArea>"";")
            .AppendLine("       if(REHRList[i].HalibutLicenseNumber != null) {")
            .AppendLine("           XMLString += ""\n\t\t\t<HalibutLicenseNumber>"" + REHRList[i].HalibutLicenseNumber + ""</HalibutLicenseNumber>"";")
            .AppendLine("       }")
            .AppendLine("       XMLString += ""\n\t\t\t<StartDateTime>"" + REHRList[i].StartDateTime.ToXMLDateTimeFormat() + ""</StartDateTime>"";")
            ' A missing end time still writes an empty EndDateTime element, unlike the optional
            ' fields that are left out.
            .AppendLine("       if(REHRList[i].EndDateTime != null) {")
            .AppendLine("           XMLString += ""\n\t\t\t<EndDateTime>"" + REHRList[i].EndDateTime.ToXMLDateTimeFormat() + ""</EndDateTime>"";")
            .AppendLine("       } else {")
            .AppendLine("           XMLString += ""\n\t\t\t<EndDateTime></EndDateTime>"";")
            .AppendLine("       }")
            .AppendLine("       XMLString += ""\n\t\t\t<HoursFished>"" + REHRList[i].HoursFished + ""</HoursFished>"";")
            .AppendLine("       XMLString += ""\n\t\t\t<InterviewedAtDock>"" + REHRList[i].InterviewedAtDock + ""</InterviewedAtDock>"";")
            .AppendLine("       XMLString += ""\n\t\t\t<TargetSpecies>"";")
            .AppendLine("       if (REHRList[i].TargetSpecies != null) {")
            .AppendLine("           for(var j = 0; j < REHRList[i].TargetSpecies.length; j++) {")
            .AppendLine("               XMLString += ""\n\t\t\t\t<Species>"" + REHRList[i].TargetSpecies[j] + ""</Species>"";")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       XMLString += ""\n\t\t\t</TargetSpecies>"";")
            .AppendLine("       if(REHRList[i].ShellfishOnly !=  null) {")
            .AppendLine("           XMLString += ""\n\t\t\t<ShellfishOnly>"" + REHRList[i].ShellfishOnly + ""</ShellfishOnly>"";")
            .AppendLine("       }")
            .AppendLine("       XMLString += ""\n\t\t\t<EnteredOn>"" + REHRList[i].EnteredOn.ToXMLDateFormat() + ""</EnteredOn>"";")
            .AppendLine("       if(REHRList[i].CatchRecords.length > 0) {")
            .AppendLine("           XMLString += ""\n\t\t\t<RecELogCatchRecords>"";")
            .AppendLine("           for(var j = 0; j < REHRList[i].CatchRecords.length; j++) {")
            .AppendLine("               XMLString += ""\n\t\t\t\t<RecELogCatchRecord Species='"" + REHRList[i].CatchRecords[j].Species + ""'>"";")
            .AppendLine("                   XMLString += ""\n\t\t\t\t\t<MarkedKept>"" + REHRList[i].CatchRecords[j].MarkedKept + ""</MarkedKept>"";")
            .AppendLine("                   XMLString += ""\n\t\t\t\t\t<UnmarkedKept>"" + REHRList[i].CatchRecords[j].UnmarkedKept + ""</UnmarkedKept>"";")
            .AppendLine("                   XMLString += ""\n\t\t\t\t\t<MarkedReleased>"" + REHRList[i].CatchRecords[j].MarkedReleased + ""</MarkedReleased>"";")
            .AppendLine("                   XMLString += ""\n\t\t\t\t\t<UnmarkedReleased>"" + REHRList[i].CatchRecords[j].UnmarkedReleased + ""</UnmarkedReleased>"";")
            .AppendLine("                   XMLString += ""\n\t\t\t\t\t<UnknownReleased>"" + REHRList[i].CatchRecords[j].UnknownReleased + ""</UnknownReleased>"";")
            .AppendLine("               XMLString += '\n\t\t\t\t</RecELogCatchRecord>';")
            .AppendLine("           }")
            .AppendLine("           XMLString += ""\n\t\t\t</RecELogCatchRecords>"";")
            .AppendLine("       }")
            .AppendLine("       if(REHRList[i].BioRecords.length > 0) {")
            .AppendLine("           XMLString += ""\n\t\t\t<RecELogBioRecords>"";")
            .AppendLine("           for(var j = 0; j < REHRList[i].BioRecords.length; j++) {")
            .AppendLine("               XMLString += ""\n\t\t\t\t<RecELogBioRecord Species='"" + REHRList[i].BioRecords[j].Species + ""'>"";")
            .AppendLine("                   if(REHRList[i].BioRecords[j].Length != null) {")
            .AppendLine("                       XMLString += ""\n\t\t\t\t\t<Length>"" + REHRList[i].BioRecords[j].Length + ""</Length>"";")
            .AppendLine("                   }")
            .AppendLine("                   if(REHRList[i].BioRecords[j].Weight != null) {")
            .AppendLine("                       XMLString += ""\n\t\t\t\t\t<Weight>"" + REHRList[i].BioRecords[j].Weight + ""</Weight>"";")
            .AppendLine("                   }")
            .AppendLine("                   XMLString += ""\n\t\t\t\t\t<Sex>"" + REHRList[i].BioRecords[j].Sex + ""</Sex>"";")
            ' Codes are picked by prefix after lowercasing. For example, Marked - clipped gives 2
            ' and Unmarked gives 1, since unmarked does not start with marked. Null or any other
            ' text gives 0.
            .AppendLine("                   if(REHRList[i].BioRecords[j].AdiposeClipped != null && REHRList[i].BioRecords[j].AdiposeClipped.toLowerCase().startsWith('marked')) {")
            .AppendLine("                       XMLString += ""\n\t\t\t\t\t<AdiposeClipped>2</AdiposeClipped>"";")
            .AppendLine("                   } else if(REHRList[i].BioRecords[j].AdiposeClipped != null && REHRList[i].BioRecords[j].AdiposeClipped.toLowerCase().startsWith('unmarked')) {")
            .AppendLine("                       XMLString += ""\n\t\t\t\t\t<AdiposeClipped>1</AdiposeClipped>"";")
            .AppendLine("                   } else {")
            .AppendLine("                       XMLString += ""\n\t\t\t\t\t<AdiposeClipped>0</AdiposeClipped>"";")
            .AppendLine("                   }")
            .AppendLine("                   if(REHRList[i].BioRecords[j].HeadTagNumber != null) {")
            .AppendLine("                       XMLString += ""\n\t\t\t\t\t<HeadTagNumber>"" + REHRList[i].BioRecords[j].HeadTagNumber + ""</HeadTagNumber>"";")
            .AppendLine("                   }")
            .AppendLine("                   XMLString += ""\n\t\t\t\t\t<HalibutQuotaCatch>"" + REHRList[i].BioRecords[j].HalibutQuotaCatch + ""</HalibutQuotaCatch>"";")
            .AppendLine("               XMLString += ""\n\t\t\t\t</RecELogBioRecord>"";")
            .AppendLine("           }")
            .AppendLine("           XMLString += ""\n\t\t\t</RecELogBioRecords>"";")
            .AppendLine("       }")
            .AppendLine("       XMLString += ""\n\t\t</RecELogHeaderRecord>"";")
            .AppendLine("   }")
            .AppendLine("   XMLString += ""\n\t</RecELogRecords>"";")
            .AppendLine("   XMLString += ""\n</CRESTDataImport>"";")
            ' Runs after the last trip is written. This hands the finished document to the
            ' ResultFunction given to the outer function.
            .AppendLine("   ResultFunction(XMLString);")
        End With
        Return Script.ToString
    End Function

    ''' <summary>
    ''' The export XML comes entirely from MobileExportBroker.GetMobileExportXML.
    ''' </summary>
    Public Function GetMobileGetRecords() As String
        Dim meb As New MobileExportBroker
        Return meb.GetMobileExportXML
    End Function
End Class
