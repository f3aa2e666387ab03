''' <summary>
''' Generates, as text, the JavaScript source of a client-side TripBroker constructor whose members
''' read and write trip data with SQL statements run through a global db object's transaction and
''' executeSql calls. GetJS stitches together the function literals returned by the private builders
''' into one constructor body, and GetName supplies the key this broker is registered under. The
''' generated script needs db, errorHandler, ToDBDateTime and DBDateTimeToDate to exist globally
''' when it runs. Every generated member is asynchronous: results and failures arrive through the
''' callbacks passed in. Several read members build their Trip objects by creating a new TripBroker
''' and calling its GetTrip mapper.
''' </summary>
Public Class MobileTrip
    Implements MobileBrokerInterface

    ''' <summary>
    ''' Each builder's output is spliced in as the right-hand side of a member assignment, so every
    ''' builder must return a single complete function expression with no trailing semicolon; the
    ''' semicolon is appended here. The callbacks inside the read members call new TripBroker() only
    ''' when a query finishes, by which time this constructor has been defined.
    ''' </summary>
    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function TripBroker() {")
            ' The builders that emit named functions produce named function expressions, so their
            ' inner names are only visible inside the function itself; callers must use the member
            ' names assigned here, such as InsertTripAndFisheryWithTS.
            .AppendLine("   this.InsertTripAndFishery = " & InsertTripAndFishery() & ";")
            .AppendLine("   this.InsertTripAndFisheryWithTS = " & InsertTripAndFisheryWithTS() & ";")
            .AppendLine("   this.UpdateTripAndFishery = " & UpdateTripAndFishery() & ";")
            ' GetTrip is written inline rather than by a builder; it turns one result row into a
            ' plain object with PascalCase properties and is the shared mapper used by
            ' GetCurrentTrip, GetLastTrip, GetRecords, GetRecordsToSend and GetRecord, so a change
            ' to the trip columns must be mirrored here.
            .AppendLine("   this.GetTrip = function(row) {")
            .AppendLine("                       var Trip = new Object();")
            .AppendLine("                       Trip.TripID = row.trip_id;")
            .AppendLine("                       Trip.LodgeName = row.lodge_name;")
            .AppendLine("                       Trip.Device = row.device;")
            ' The start and end times are passed through DBDateTimeToDate, while every other
            ' column is copied as stored.
            .AppendLine("                       Trip.TripStartTime = DBDateTimeToDate(row.trip_start_time);")
            .AppendLine("                       Trip.GuideName = row.guide_name;")
            .AppendLine("                       Trip.TotalAnglers = row.total_anglers;")
            .AppendLine("                       Trip.Uploaded = row.uploaded;")
            .AppendLine("                       Trip.TripEndTime = DBDateTimeToDate(row.trip_end_time);")
            .AppendLine("                       Trip.Name = row.name;")
            ' The location column is exposed as LocationName, not Location, so callers and the
            ' insert parameter named Location use different names for the same value.
            .AppendLine("                       Trip.LocationName = row.location;")
            ' GetType is set as a string property holding 'Trip', a marker that callers can test
            ' on the returned object.
            .AppendLine("                       Trip.GetType = 'Trip';")
            .AppendLine("                       return Trip;")
            .AppendLine("                   };")
            .AppendLine("   this.GetRecords = " & GetRecords() & ";")
            .AppendLine("   this.GetCurrentTrip = " & GetCurrentTrip() & ";")
            .AppendLine("   this.GetRecordCount = " & GetRecordCount() & ";")
            .AppendLine("   this.GetRecord = " & GetRecord() & ";")
            .AppendLine("   this.GetLastTrip = " & GetLastTrip() & ";")
            .AppendLine("   this.DeleteAllTrips = " & DeleteAllTrips() & ";")
            .AppendLine("   this.DeleteAll = " & DeleteAll() & ";")
            .AppendLine("   this.DeleteAllTripInfo = " & DeleteAllTripInfo() & ";")
            .AppendLine("   this.UpdateUploaded = " & UpdateUploaded() & ";")
            .AppendLine("   this.GetExportRecordsXML = " & GetExportRecordsXML() & ";")
            .AppendLine("   this.UpdateTripUpload = " & UpdateTripUpload() & ";")
            .AppendLine("   this.AfterSync = " & AfterSync() & ";")
            ' The JavaScript member is GetNotUploadedCount even though the VB builder is
            ' GetNotUploadCount; script callers must use the member name.
            .AppendLine("   this.GetNotUploadedCount = " & GetNotUploadCount() & ";")
            .AppendLine("   this.GetRecordsToSend = " & GetRecordsToSend() & ";")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' The returned key must stay fixed, because it identifies this broker among other
    ''' MobileBrokerInterface implementations.
    ''' </summary>
    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobiletrip"
    End Function
    ''' <summary>
    ''' Builds a function that hands ResultFunction the open trip, meaning one whose trip_end_time
    ''' is NULL.
    ''' </summary>
    Private Shared Function GetCurrentTrip() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function (ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM trip WHERE trip_end_time IS NULL ORDER BY trip_id;', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var trip = null;")
            .AppendLine("                   var tripBroker = new TripBroker();")
            ' Rows arrive in ascending trip_id order and each iteration overwrites trip, so when
            ' several trips are open the one with the highest trip_id wins; for example open trips
            ' 3 and 7 yield trip 7. With no open trip the loop never runs and ResultFunction
            ' receives null.
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++){")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       trip = tripBroker.GetTrip(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(trip);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Builds a function that hands ResultFunction the trip with the highest trip_id, whether or
    ''' not it has ended.
    ''' </summary>
    Private Shared Function GetLastTrip() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function (ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' On an empty table MAX returns NULL, the equality matches no row, and ResultFunction
            ' receives null. The same MAX(trip_id) subquery is how the insert and update members
            ' find the current trip.
            .AppendLine("               'SELECT * FROM trip WHERE trip_id = (SELECT MAX(trip_id) FROM trip);', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var trip = null;")
            .AppendLine("                   var tripBroker = new TripBroker();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++){")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       trip = tripBroker.GetTrip(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(trip);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Builds a function that passes the total number of trips to ResultFunction.
    ''' </summary>
    Private Shared Function GetRecordCount() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function (ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT COUNT(trip_id) AS count FROM trip;', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var Count;")
            ' COUNT without GROUP BY always yields exactly one row, so the loop assigns once; an
            ' empty table gives Count = 0.
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++){")
            .AppendLine("                       Count = result.rows.item(i).count;")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(Count);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Builds a function that counts trips not yet marked as uploaded and passes that number to
    ''' ResultFunction.
    ''' </summary>
    Private Shared Function GetNotUploadCount() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function (ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' The filter accepts either the stored form of the bound false value or a numeric 0,
            ' so both representations count as not uploaded. GetRecordsToSend, GetExportRecordsXML
            ' and UpdateUploaded use the same condition and must be changed together with it.
            .AppendLine("               'SELECT COUNT(trip_id) AS count FROM trip WHERE uploaded = ? OR uploaded = 0;', ")
            .AppendLine("               [false], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var Count;")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       Count = result.rows.item(i).count;")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(Count);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Builds a function that passes every trip, mapped by GetTrip, to ResultFunction as an array;
    ''' the optional Desc flag picks the sort order.
    ''' </summary>
    Private Shared Function GetRecords() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function (ResultFunction, Desc) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           var query = 'SELECT * FROM trip';")
            ' Only a truthy Desc sorts newest first; an omitted Desc is undefined, which equals
            ' null under !=, so the query falls back to ascending trip_id.
            .AppendLine("           if (Desc != null && Desc)")
            .AppendLine("               query += ' ORDER BY trip_id desc;';")
            .AppendLine("           else")
            .AppendLine("               query += ' ORDER BY trip_id;';")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               query, ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var TripList = new Array();")
            .AppendLine("                   var tripBroker = new TripBroker();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++){")
            .AppendLine("                       var row = result.rows.item(i);")
            ' Index i follows the row order, so the array keeps the ORDER BY chosen above.
            .AppendLine("                       TripList[i] = tripBroker.GetTrip(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(TripList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            ' The immediate return value is always false, since the trips only reach
            ' ResultFunction later, when the query completes.
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Builds a function that passes all not-yet-uploaded trips, mapped by GetTrip and sorted
    ''' oldest start first, to ResultFunction.
    ''' </summary>
    Private Shared Function GetRecordsToSend() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function (ResultFunction) {")
            .AppendLine("   db.transaction (")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM trip WHERE uploaded = ? OR uploaded = 0 ' + ")
            ' The two JavaScript string pieces are joined with +, so the trailing space after 0
            ' keeps the SQL words apart.
            .AppendLine("               'ORDER BY trip_start_time;', ")
            .AppendLine("               [false], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var TripList = new Array();")
            .AppendLine("                   var tripBroker = new TripBroker();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       TripList[i] = tripBroker.GetTrip(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(TripList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Builds a function that looks up one trip by its id; unlike the other readers, TripID comes
    ''' first and the callback second.
    ''' </summary>
    Private Shared Function GetRecord() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function (TripID, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM trip WHERE trip_id = ?;', ")
            .AppendLine("               [TripID], ")
            .AppendLine("               function(transaction, result) {")
            ' Trip starts undefined, not null, so an id with no matching row gives ResultFunction
            ' undefined; trip_id picks at most one row, so the loop assigns at most once.
            .AppendLine("                   var Trip;")
            .AppendLine("                   var tripBroker = new TripBroker();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       Trip = tripBroker.GetTrip(result.rows.item(i));")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(Trip);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Builds a function that runs a flat export query over not-yet-uploaded trips and passes the
    ''' raw rows collection, not GetTrip objects, to ResultFunction.
    ''' </summary>
    Private Shared Function GetExportRecordsXML() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function (ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' Inside the JavaScript string each \' becomes a plain quote, so SQLite receives
            ' format strings like '%d/%m/%Y %H:%M'; dates come out day first, e.g. 2024-03-05
            ' 14:30 becomes 05/03/2024 14:30. The constant columns ('', 'N', 'O') fill fixed
            ' output fields. The derived tmp subquery keeps one location_name per trip to reach
            ' location, and COALESCE turns a missing location into ''. The setting table is joined
            ' with no condition, so each setting row is paired with each trip row.
            .AppendLine("               'SELECT trip.trip_id AS trip_id, trip.trip_id AS trip_id_actual, lodge.lodge_name, lodge.unique_key AS guid, STRFTIME(\'%d/%m/%Y %H:%M\', trip_start_time) AS when_inserted_timestamp, lodge.contact_name AS operators_name, \'\' AS halibut_quota_license_category, \'\' AS halibut_quota_license_number, \'\' AS halibut_quota_license_year, STRFTIME(\'%d/%m/%Y\', trip_start_time) AS trip_date, \'N\' AS interviewed_at_dock, STRFTIME(\'%d/%m/%Y %H:%M\', trip_start_time) AS trip_start_time, STRFTIME(\'%d/%m/%Y %H:%M\', trip_end_time) AS trip_end_time, total_anglers, trip.guide_name AS guided, COALESCE(location.sub_area, \'\') AS sub_area, COALESCE(location.location_name, \'\') AS fishing_location, \'O\' AS record_type FROM trip LEFT JOIN lodge ON lodge.lodge_name = trip.lodge_name  LEFT JOIN (SELECT DISTINCT trip_id, location_name FROM fish GROUP BY trip_id) AS tmp ON tmp.trip_id = trip.trip_id LEFT JOIN location ON tmp.location_name = location.location_name LEFT JOIN setting WHERE uploaded = ? OR uploaded = 0 ORDER BY trip_start_time',")
            .AppendLine("               [false], ")
            .AppendLine("               function(transaction,result) {")
            ' Callers read columns by their aliases, such as trip_id_actual or fishing_location,
            ' through result.rows.item(i).
            .AppendLine("                   ResultFunction(result.rows);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function

    ''' <summary>
    ''' Builds a function that records a new trip and its first trip_fishery row in one transaction;
    ''' the arguments are positional and must follow the order in the signature, ending with the
    ''' success and failure callbacks.
    ''' </summary>
    Private Shared Function InsertTripAndFishery() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function InsertTripAndFishery(LodgeName, Device, TripStartTime, GuideName, TotalAnglers, Uploaded, TripEndTime, Fishery, StartTime, EndTime, StartLatitude, StartLongitude, EndLatitude, EndLongitude,Name,Location,GoodInsert, BadInsert) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'INSERT INTO trip(lodge_name, device, trip_start_time, guide_name, total_anglers, uploaded, trip_end_time, name, location) VALUES(?, ?, DATETIME(?), ?, ?, ?, DATETIME(?),?,?);', " & " ")
            ' Times pass through ToDBDateTime and then DATETIME(?) in SQL, so the database stores
            ' its own datetime text; the bound values must line up one-to-one with the column list
            ' above.
            .AppendLine("               [LodgeName, Device, ToDBDateTime(TripStartTime), GuideName, TotalAnglers, Uploaded, ToDBDateTime(TripEndTime), Name, Location], ")
            ' The trip insert has no success callback, so GoodInsert fires only once, after the
            ' fishery row is written; either statement failing calls BadInsert.
            .AppendLine("               null, ")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            ' The fishery row is linked through MAX(trip_id), which assumes the trip inserted just
            ' before in this same transaction holds the highest id; putting this statement first
            ' would attach the fishery to the previous trip.
            .AppendLine("               'INSERT INTO trip_fishery(trip_id, fishery, start_time, end_time, start_latitude, start_longitude, end_latitude, end_longitude) VALUES((SELECT MAX(trip_id) FROM trip), ?, DATETIME(?), DATETIME(?), ?, ?, ?, ?);', ")
            .AppendLine("               [Fishery, ToDBDateTime(StartTime), ToDBDateTime(EndTime), StartLatitude, StartLongitude, EndLatitude, EndLongitude], ")
            .AppendLine("               GoodInsert, ")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Builds the same two-step insert as InsertTripAndFishery but also stores a target species on
    ''' the trip_fishery row.
    ''' </summary>
    Private Shared Function InsertTripAndFisheryWithTS() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            ' TargetSpecies sits ninth, right after Fishery, so every later argument shifts by one
            ' compared with InsertTripAndFishery; mixing up the two calls misplaces every value
            ' from that point on.
            .AppendLine("function InsertTripAndFishery(LodgeName, Device, TripStartTime, GuideName, TotalAnglers, Uploaded, TripEndTime, Fishery, TargetSpecies, StartTime, EndTime, StartLatitude, StartLongitude, EndLatitude, EndLongitude,Name,Location,GoodInsert, BadInsert) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'INSERT INTO trip(lodge_name, device, trip_start_time, guide_name, total_anglers, uploaded, trip_end_time, name, location) VALUES(?, ?, DATETIME(?), ?, ?, ?, DATETIME(?),?,?);', " & " ")
            .AppendLine("               [LodgeName, Device, ToDBDateTime(TripStartTime), GuideName, TotalAnglers, Uploaded, ToDBDateTime(TripEndTime), Name, Location], ")
            .AppendLine("               null, ")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'INSERT INTO trip_fishery(trip_id, fishery, target_species,start_time, end_time, start_latitude, start_longitude, end_latitude, end_longitude) VALUES((SELECT MAX(trip_id) FROM trip), ?,?, DATETIME(?), DATETIME(?), ?, ?, ?, ?);', ")
            .AppendLine("               [Fishery, TargetSpecies, ToDBDateTime(StartTime), ToDBDateTime(EndTime), StartLatitude, StartLongitude, EndLatitude, EndLongitude], ")
            .AppendLine("               GoodInsert, ")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Builds a function that closes the current trip: the trip with the highest trip_id gets its
    ''' end time, and its still-open fishery rows get end time and end coordinates.
    ''' </summary>
    Private Shared Function UpdateTripAndFishery() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function UpdateTripAndFishery(TripEndTime,EndTime, EndLatitude, EndLongitude, GoodInsert,BadInsert) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' No trip id is passed; whichever trip has the highest trip_id is updated, so the
            ' caller must be finishing the latest trip.
            .AppendLine("               'UPDATE trip SET trip_end_time = DATETIME(?) WHERE trip_id = (SELECT MAX(trip_id) FROM trip);', ")
            .AppendLine("               [ToDBDateTime(TripEndTime)],")
            .AppendLine("               null, ")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'UPDATE trip_fishery SET end_time = DATETIME(?), end_latitude = ?, end_longitude = ? ' + ")
            ' The end_time IS NULL test leaves fishery rows that already have an end time
            ' untouched, so only still-open rows of that trip are completed.
            .AppendLine("               'WHERE trip_id = (SELECT MAX(trip_id) FROM trip) AND end_time IS NULL;', ")
            .AppendLine("               [ToDBDateTime(EndTime),EndLatitude,EndLongitude],")
            ' GoodInsert is attached only to the second update, so it signals completion of both
            ' steps.
            .AppendLine("               GoodInsert, ")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("        }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Builds a function that marks every not-yet-uploaded trip as uploaded in one statement.
    ''' </summary>
    Private Shared Function UpdateUploaded() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function UpdateUploaded(GoodUpdate, BadUpdate) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'UPDATE trip SET uploaded = ? WHERE uploaded = ? OR uploaded = 0;', ")
            ' The first placeholder is the new value true; the second is the same false used by
            ' the not-uploaded filter elsewhere.
            .AppendLine("               [true, false], ")
            .AppendLine("               GoodUpdate, ")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Builds a function that clears the uploaded flag on one trip, so that trip matches the
    ''' not-uploaded filter used by GetRecordsToSend, GetNotUploadCount and GetExportRecordsXML
    ''' again.
    ''' </summary>
    Private Shared Function UpdateTripUpload() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function UpdateTripUpload(TripID,GoodUpdate, BadUpdate){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'UPDATE trip SET uploaded = ? WHERE trip_id = ?;',")
            .AppendLine("               [false, TripID],")
            .AppendLine("               GoodUpdate,")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Builds a function that empties fish, trip_fishery, mammal and trip in one transaction;
    ''' unlike the other builders it is Public.
    ''' </summary>
    Public Shared Function DeleteAllTrips() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function DeleteAllTrips(GoodDelete, BadDelete){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' The detail tables are cleared before trip, and trip is emptied last.
            .AppendLine("               'DELETE FROM fish;', ")
            .AppendLine("               [], ")
            .AppendLine("               null, ")
            .AppendLine("               BadDelete")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROm trip_fishery;', ")
            .AppendLine("               [], ")
            .AppendLine("               null, ")
            .AppendLine("               BadDelete")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROm mammal;', ")
            .AppendLine("               [], ")
            .AppendLine("               null, ")
            .AppendLine("               BadDelete")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM trip;', ")
            .AppendLine("               [],")
            ' GoodDelete is attached only to the final statement, so it fires once, after every
            ' table is empty; any failing statement calls BadDelete.
            .AppendLine("               GoodDelete, ")
            .AppendLine("               BadDelete")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Emits the same four deletions in the same order as DeleteAllTrips, but as an anonymous
    ''' function under the DeleteAllTripInfo member.
    ''' </summary>
    Private Shared Function DeleteAllTripInfo() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function(GoodDelete, BadDelete) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM fish;', ")
            .AppendLine("               [], ")
            .AppendLine("               null, ")
            .AppendLine("               BadDelete")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM trip_fishery;', ")
            .AppendLine("               [], ")
            .AppendLine("               null, ")
            .AppendLine("               BadDelete")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM mammal;', ")
            .AppendLine("               [], ")
            .AppendLine("               null, ")
            .AppendLine("               BadDelete")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM trip;', ")
            .AppendLine("               [], ")
            .AppendLine("               GoodDelete, ")
            .AppendLine("               BadDelete")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Builds a function that clears fish, trip_fishery, mammal and trip with the same statements
    ''' as DeleteAllTrips; it deletes every trip without checking the uploaded flag.
    ''' </summary>
    Private Shared Function AfterSync() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function(GoodUpdate, BadUpdate) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM fish;', ")
            .AppendLine("               [], ")
            .AppendLine("               null, ")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM trip_fishery;', ")
            .AppendLine("               [], ")
            .AppendLine("               null, ")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM mammal;', ")
            .AppendLine("               [], ")
            .AppendLine("               null, ")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM trip;', ")
            .AppendLine("               [], ")
            ' GoodUpdate is attached only to the trip deletion, so it runs after all four tables
            ' are cleared.
            .AppendLine("               GoodUpdate, ")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
    ''' <summary>
    ''' Builds a function that clears all trip data plus lodge, log and guide, leaving the local
    ''' store without those records.
    ''' </summary>
    Public Shared Function DeleteAll() As String
        Dim js As New System.Text.StringBuilder("")
        With js
            .AppendLine("function DeleteAll(ResultFunction){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM fish;', ")
            .AppendLine("               [], ")
            .AppendLine("               null, ")
            ' Unlike the other delete members, failures here go to the global errorHandler instead
            ' of a caller-supplied callback.
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM trip_fishery;', ")
            .AppendLine("               [], ")
            .AppendLine("               null, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM trip;', ")
            .AppendLine("               [],")
            .AppendLine("               null, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM lodge;', ")
            .AppendLine("               [],")
            .AppendLine("               null, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM log;', ")
            .AppendLine("               [],")
            .AppendLine("               null, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM guide;', ")
            .AppendLine("               [],")
            .AppendLine("               null, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM mammal;', ")
            .AppendLine("               [],")
            ' ResultFunction is attached only to the last statement, the mammal deletion, so it is
            ' called once after all seven tables are cleared.
            .AppendLine("               ResultFunction, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return js.ToString
    End Function
End Class
