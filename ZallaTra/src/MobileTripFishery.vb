''' <summary>
''' Produces the client-side JavaScript for a TripFisheryBroker object that reads and writes the
''' trip_fishery table, on its own or joined to trip, through the Web SQL API. GetJS joins the
''' script text from each private builder into one constructor, so each builder must return a single
''' function expression that can follow an assignment. At run time the generated functions expect
''' db, errorHandler, DBDateTimeToDate and ToDBDateTime to be in scope. db.transaction runs
''' asynchronously, so results come back only through the callbacks passed in. GetRecords and
''' GetSyncRecords construct a new TripFisheryBroker inside their callbacks to reuse its
''' GetTripFishery row mapper, so the constructor must be in scope when they run.
''' </summary>
Public Class MobileTripFishery
    Implements MobileBrokerInterface
    ''' <summary>
    ''' Each builder's text is spliced in after 'this.X = ' and before ';', so a builder that
    ''' emitted extra statements or its own trailing semicolon would break the script. Named
    ''' expressions such as 'function GetTripFishery(row)' are legal here. Their inner names are
    ''' visible only inside their own bodies, so callers reach them through the property names.
    ''' </summary>
    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("function TripFisheryBroker() {")
            .AppendLine("   this.GetLastTripFisheryAndTrip = " & GetLastTripFisheryAndTrip() & ";")
            .AppendLine("   this.EndFisheryInsertNewFishery = " & EndFisheryInsertNewFishery() & ";")
            .AppendLine("   this.GetTripFishery = " & GetTripFishery() & ";")
            .AppendLine("   this.GetRecords = " & GetRecords() & ";")
            .AppendLine("   this.GetSyncRecords = " & GetSyncRecords() & ";")
            .AppendLine("   this.UpdateTargetSpecies = " & UpdateTargetSpecies() & ";")
            .AppendLine("   this.GetLastTripFisheryAndTripForTargetSpecies = " & GetLastTripFisheryAndTripForTargetSpecies() & ";")
            .AppendLine("   this.EndFisheryInsertNewFisheryWithTS = " & EndFisheryInsertNewFisheryWithTS() & ";")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Builds a mapper from a trip_fishery result row to a plain object. Column names become
    ''' PascalCase properties, and the two time columns pass through DBDateTimeToDate. GetType is
    ''' set to the string 'TripFishery' as a type tag. A column missing from the row comes through
    ''' as an undefined property rather than an error.
    ''' </summary>
    Private Shared Function GetTripFishery() As String
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("function GetTripFishery(row) {")
            .AppendLine("   var tripFishery = new Object();")
            .AppendLine("   tripFishery.TripID = row.trip_id;")
            .AppendLine("   tripFishery.Fishery = row.fishery;")
            .AppendLine("   tripFishery.StartTime = DBDateTimeToDate(row.start_time);")
            .AppendLine("   tripFishery.EndTime = DBDateTimeToDate(row.end_time);")
            .AppendLine("   tripFishery.StartLatitude = row.start_latitude;")
            .AppendLine("   tripFishery.StartLongitude = row.start_longitude;")
            .AppendLine("   tripFishery.EndLatitude = row.end_latitude;")
            .AppendLine("   tripFishery.EndLongitude = row.end_longitude;")
            .AppendLine("   tripFishery.GetType = 'TripFishery';")
            .AppendLine("   tripFishery.TargetSpecies = row.target_species;")
            .AppendLine("   return tripFishery;")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The query picks the fishery with the latest start_time within the highest trip_id. For
    ''' example, if trip 7 has the largest id and its rows started at 08:00 and 10:30, only the
    ''' 10:30 row matches, joined with trip 7's columns. The loop overwrites TripFisheryTrip on each
    ''' row, so if two rows tie on that start_time the last one returned wins. If nothing matches,
    ''' such as an empty trip table or a trip with no fisheries, ResultFunction receives undefined.
    ''' The function itself returns false at once.
    ''' </summary>
    Private Shared Function GetLastTripFisheryAndTrip() As String
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("function(ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * ' + ")
            .AppendLine("               'FROM trip_fishery LEFT JOIN trip ON trip_fishery.trip_id = trip.trip_id ' + ")
            .AppendLine("               'WHERE trip_fishery.trip_id = (SELECT MAX(trip_id) FROM trip) AND ' + ")
            .AppendLine("                   'trip_fishery.start_time = (SELECT MAX(start_time) FROM trip_fishery WHERE trip_id = (SELECT MAX(trip_id) FROM trip));', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var TripFisheryTrip;")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++){")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       TripFisheryTrip = new Object();")
            .AppendLine("                       TripFisheryTrip.TripID = row.trip_id;")
            .AppendLine("                       TripFisheryTrip.Fishery = row.fishery;")
            .AppendLine("                       TripFisheryTrip.StartTime = DBDateTimeToDate(row.start_time);")
            .AppendLine("                       TripFisheryTrip.EndTime = DBDateTimeToDate(row.end_time);")
            .AppendLine("                       TripFisheryTrip.StartLatitude = row.start_latitude;")
            .AppendLine("                       TripFisheryTrip.StartLongitude = row.start_longitude;")
            .AppendLine("                       TripFisheryTrip.EndLatitude = row.end_latitude;")
            .AppendLine("                       TripFisheryTrip.EndLongitude = row.end_longitude;")
            .AppendLine("                       TripFisheryTrip.LodgeName = row.lodge_name;")
            .AppendLine("                       TripFisheryTrip.Device = row.device;")
            .AppendLine("                       TripFisheryTrip.TripStartTime = DBDateTimeToDate(row.trip_start_time);")
            .AppendLine("                       TripFisheryTrip.GuideName = row.guide_name;")
            .AppendLine("                       TripFisheryTrip.TotalAnglers = row.total_anglers;")
            .AppendLine("                       TripFisheryTrip.Uploaded = row.uploaded;")
            .AppendLine("                       TripFisheryTrip.TripEndTime = DBDateTimeToDate(row.trip_end_time);")
            .AppendLine("                       TripFisheryTrip.TargetSpecies = row.target_species;")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(TripFisheryTrip);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' Runs the same query and mapping as GetLastTripFisheryAndTrip. The only difference is that
    ''' position is passed back unchanged as ResultFunction's second argument, so a caller can carry
    ''' that value across the asynchronous call.
    ''' </summary>
    Private Shared Function GetLastTripFisheryAndTripForTargetSpecies() As String
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("function(ResultFunction, position) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * ' + ")
            .AppendLine("               'FROM trip_fishery LEFT JOIN trip ON trip_fishery.trip_id = trip.trip_id ' + ")
            .AppendLine("               'WHERE trip_fishery.trip_id = (SELECT MAX(trip_id) FROM trip) AND ' + ")
            .AppendLine("                   'trip_fishery.start_time = (SELECT MAX(start_time) FROM trip_fishery WHERE trip_id = (SELECT MAX(trip_id) FROM trip));', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var TripFisheryTrip;")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++){")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       TripFisheryTrip = new Object();")
            .AppendLine("                       TripFisheryTrip.TripID = row.trip_id;")
            .AppendLine("                       TripFisheryTrip.Fishery = row.fishery;")
            .AppendLine("                       TripFisheryTrip.StartTime = DBDateTimeToDate(row.start_time);")
            .AppendLine("                       TripFisheryTrip.EndTime = DBDateTimeToDate(row.end_time);")
            .AppendLine("                       TripFisheryTrip.StartLatitude = row.start_latitude;")
            .AppendLine("                       TripFisheryTrip.StartLongitude = row.start_longitude;")
            .AppendLine("                       TripFisheryTrip.EndLatitude = row.end_latitude;")
            .AppendLine("                       TripFisheryTrip.EndLongitude = row.end_longitude;")
            .AppendLine("                       TripFisheryTrip.LodgeName = row.lodge_name;")
            .AppendLine("                       TripFisheryTrip.Device = row.device;")
            .AppendLine("                       TripFisheryTrip.TripStartTime = DBDateTimeToDate(row.trip_start_time);")
            .AppendLine("                       TripFisheryTrip.GuideName = row.guide_name;")
            .AppendLine("                       TripFisheryTrip.TotalAnglers = row.total_anglers;")
            .AppendLine("                       TripFisheryTrip.Uploaded = row.uploaded;")
            .AppendLine("                       TripFisheryTrip.TripEndTime = DBDateTimeToDate(row.trip_end_time);")
            .AppendLine("                       TripFisheryTrip.TargetSpecies = row.target_species;")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(TripFisheryTrip, position);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Closes one fishery and opens the next within one transaction. The UPDATE stamps the end time
    ''' and end coordinates on the row matching TripIDOld, FisheryOld and StartTimeOld, then the
    ''' INSERT adds a row with only its start fields filled. Start times are compared after
    ''' DATETIME() on both sides, which reduces each to SQLite's 'YYYY-MM-DD HH:MM:SS' text, so
    ''' small format differences do not stop a match. An UPDATE that matches no row is not an error,
    ''' so the INSERT still runs. GoodInsert fires only after the INSERT succeeds, while BadInsert
    ''' is attached to both statements.
    ''' </summary>
    Private Shared Function EndFisheryInsertNewFishery() As String
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("function EndFisheryInsertNewFishery(TripIDOld, FisheryOld, StartTimeOld, EndTimeOld, EndLatitudeOld, EndLongitudeOld, TripID, Fishery, StartTime, StartLatitude, StartLongitude, GoodInsert, BadInsert) { ")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'UPDATE trip_fishery SET end_time = DATETIME(?), end_latitude = ?, end_longitude = ? WHERE trip_id = ? AND fishery = ? AND DATETIME(start_time) = DATETIME(?);', ")
            .AppendLine("               [ToDBDateTime(EndTimeOld), EndLatitudeOld, EndLongitudeOld, TripIDOld, FisheryOld, ToDBDateTime(StartTimeOld)], ")
            .AppendLine("               null, ")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'INSERT INTO trip_fishery(trip_id, fishery, start_time, start_latitude, start_longitude) ' + ")
            .AppendLine("               'VALUES(?, ?, DATETIME(?), ?, ?);', ")
            .AppendLine("               [TripID, Fishery, ToDBDateTime(StartTime), StartLatitude, StartLongitude], ")
            .AppendLine("               GoodInsert, ")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Performs the same close-then-open sequence as EndFisheryInsertNewFishery, but inserts
    ''' TargetSpecies between Fishery and StartTime. This shifts every later positional argument by
    ''' one, so a call written for one variant cannot be pointed at the other without reordering its
    ''' arguments. Callers reach it through the EndFisheryInsertNewFisheryWithTS property.
    ''' </summary>
    Private Shared Function EndFisheryInsertNewFisheryWithTS() As String
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("function EndFisheryInsertNewFishery(TripIDOld, FisheryOld, StartTimeOld, EndTimeOld, EndLatitudeOld, EndLongitudeOld, TripID, Fishery, TargetSpecies, StartTime, StartLatitude, StartLongitude, GoodInsert, BadInsert) { ")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'UPDATE trip_fishery SET end_time = DATETIME(?), end_latitude = ?, end_longitude = ? WHERE trip_id = ? AND fishery = ? AND DATETIME(start_time) = DATETIME(?);', ")
            .AppendLine("               [ToDBDateTime(EndTimeOld), EndLatitudeOld, EndLongitudeOld, TripIDOld, FisheryOld, ToDBDateTime(StartTimeOld)], ")
            .AppendLine("               null, ")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'INSERT INTO trip_fishery(trip_id, fishery,target_species, start_time, start_latitude, start_longitude) ' + ")
            .AppendLine("               'VALUES(?, ?,?, DATETIME(?), ?, ?);', ")
            .AppendLine("               [TripID, Fishery, TargetSpecies, ToDBDateTime(StartTime), StartLatitude, StartLongitude], ")
            .AppendLine("               GoodInsert, ")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns every trip_fishery row, newest start first, as an array built by GetTripFishery; an
    ''' empty table yields an empty array. Sorting start_time text in descending order is
    ''' chronological, because values written through DATETIME() use the fixed-width 'YYYY-MM-DD
    ''' HH:MM:SS' form. No trip columns are included.
    ''' </summary>
    Private Shared Function GetRecords() As String
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("function GetRecords(ResultFunction){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM trip_fishery ORDER BY start_time DESC;', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var TripFisheryList = new Array();")
            ' A new broker is created only to call GetTripFishery, so the row mapping lives in one
            ' place shared with GetSyncRecords.
            .AppendLine("                   var tripFisheryBroker = new TripFisheryBroker();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++){")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       TripFisheryList[i] = tripFisheryBroker.GetTripFishery(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(TripFisheryList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Collects every trip_fishery row along with three trip fields. GetTripFishery maps the
    ''' fishery columns, including target_species, and the trip start time, device and lodge name
    ''' are added afterwards. The LEFT JOIN keeps fisheries that have no matching trip row; their
    ''' trip columns come back null. No ORDER BY is applied, so the list follows whatever order
    ''' SQLite returns.
    ''' </summary>
    Private Shared Function GetSyncRecords() As String
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("function GetSyncRecords(ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT trip_fishery.trip_id, trip.trip_start_time, trip.device, trip.lodge_name, trip_fishery.fishery, ' + ")
            .AppendLine("                   'trip_fishery.start_time, trip_fishery.end_time, trip_fishery.start_latitude, trip_fishery.start_longitude, ' + ")
            .AppendLine("                   'trip_fishery.end_latitude, trip_fishery.end_longitude, trip_fishery.target_species ' + ")
            .AppendLine("               'FROM trip_fishery LEFT JOIN trip ON trip_fishery.trip_id = trip.trip_id;', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var TripFisheryList = new Array();")
            .AppendLine("                   var TripFishery;")
            .AppendLine("                   var tripFisheryBroker = new TripFisheryBroker();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       TripFishery = tripFisheryBroker.GetTripFishery(row);")
            .AppendLine("                       TripFishery.TripStartTime = DBDateTimeToDate(row.trip_start_time);")
            .AppendLine("                       TripFishery.Device = row.device;")
            .AppendLine("                       TripFishery.LodgeName = row.lodge_name;")
            .AppendLine("                       TripFisheryList[i] = TripFishery;")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(TripFisheryList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' Sets target_species on every row of TripID that has a start time but no end time. Only the
    ''' closing UPDATE in the EndFishery functions sets end_time, so this targets fisheries not yet
    ''' closed. If several open rows exist, all of them change. If none exist, the statement still
    ''' succeeds with zero rows changed, so GoodUpdate fires in both cases.
    ''' </summary>
    Private Shared Function UpdateTargetSpecies() As String
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("function UpdateTargetSpecies(TargetSpecies, TripID,GoodUpdate, BadUpdate){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'UPDATE trip_fishery SET target_species = ? WHERE trip_id = ? AND start_time IS NOT NULL AND end_time IS NULL;', ")
            .AppendLine("               [TargetSpecies, TripID], ")
            .AppendLine("               GoodUpdate, ")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' The name under which MobileBrokerInterface consumers see this broker.
    ''' </summary>
    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobiletripfishery"
    End Function
End Class
