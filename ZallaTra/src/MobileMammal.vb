''' <summary>
''' Generates, as one string, the JavaScript source of a client-side MammalBroker constructor whose
''' methods read and write the mammal table of a browser SQL database through db.transaction and
''' executeSql. GetJS stitches the shared row-to-object mapper together with the text returned by
''' each private Shared builder, assigning every text to a property of the same name. Every
''' generated method is asynchronous: results reach the caller only through the callback it passes
''' in, never as a return value. The script expects globals db, errorHandler, ToDBDateTime and
''' DBDateTimeToDate to exist when its methods run. GetName supplies the key under which this broker
''' is identified.
''' </summary>
Public Class MobileMammal
Implements MobileBrokerInterface

    ''' <summary>
    ''' Builds the whole constructor body; each builder's text is dropped in verbatim after "this.X
    ''' = ", so a builder must return a single function expression with no trailing semicolon of its
    ''' own.
    ''' </summary>
    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function MammalBroker() {")
            
            'This subfunction converts a sql row into a mammal object and is shared by all Get functions
            .AppendLine("   this.GetMammal = function(row) {")
            ' The mapper copies columns one by one, so a column added to the table stays invisible
            ' to callers until a matching line is added here.
            .AppendLine("                       var Mammal = new Object();")
            .AppendLine("                       Mammal.TripID = row.trip_id;")
            .AppendLine("                       Mammal.MammalID = row.mammal_id;")
            .AppendLine("                       Mammal.Latitude = row.latitude;")
            .AppendLine("                       Mammal.Longitude = row.longitude;")
            ' Time is the only column turned into a Date; every other value is passed through as
            ' the driver returns it.
            .AppendLine("                       Mammal.Time = DBDateTimeToDate(row.time);")
            .AppendLine("                       Mammal.SpeciesName = row.species_name;")
            .AppendLine("                       Mammal.SubType = row.sub_type;")
            ' Alive is true only when the stored value equals the string 'true'; any other stored
            ' value, including null, yields false.
            .AppendLine("                       Mammal.Alive = (row.alive == 'true');")
            .AppendLine("                       Mammal.NumSeen = row.num_seen;")
            .AppendLine("                       Mammal.Certainty = row.certainty;")
            .AppendLine("                       Mammal.Behaviour = row.behaviour;")
            .AppendLine("                       Mammal.TypeOfIncident = row.type_of_incident;")
            .AppendLine("                       Mammal.Comments = row.comments;")
            ' Tags the object so code that receives mixed objects can tell a mammal from a
            ' setting, which is tagged 'Setting'.
            .AppendLine("                       Mammal.GetType = 'Mammal';")
            .AppendLine("                       return Mammal;")
            .AppendLine("                   };")
            
            ' Some builders emit named function expressions and some anonymous ones; in JavaScript
            ' the name of a function expression is bound only inside its own body, so either form
            ' works once assigned to the property.
            .AppendLine("   this.InsertRecords = " & GetInsertRecords() & ";")
            .AppendLine("   this.GetRecords = " & GetRecords() & ";")
            .AppendLine("   this.GetRecordsBySpecies = " & GetRecordsBySpecies() & ";")
            .AppendLine("   this.GetRecordsByLocation = " & GetRecordsByLocation() & ";")
            .AppendLine("   this.GetRecordCount = " & GetRecordCount() & ";")
            .AppendLine("   this.GetRecordsForReport = " & GetRecordsForReport() & ";")
            .AppendLine("   this.GetRecordsByTime = " & GetRecordsByTime() & ";")
            .AppendLine("   this.GetRecord = " & GetRecord() & ";")
            .AppendLine("   this.InsertRecord = " & InsertRecord() & ";")
            .AppendLine("   this.UpdateRecord = " & UpdateRecord() & ";")
            .AppendLine("   this.UpdateMammalComments = " & UpdateMammalComments() & ";")
            .AppendLine("   this.GetSyncRecords = " & GetSyncRecords() & ";")
            .AppendLine("   this.GetMissingInfoCount = " & GetMissingInfoCount() & ";")
            .AppendLine("   this.DeleteRecord = " & DeleteRecord() & ";")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Returns every mammal of one trip, in no guaranteed order, since the query has no ORDER BY.
    ''' </summary>
    Private Shared Function GetRecords() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function GetRecords(TripID, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM mammal WHERE trip_id = ?;',")
            .AppendLine("               [TripID],")
            .AppendLine("               function(transaction,result) {")
            .AppendLine("                   var MammalList = new Array();")
            ' A fresh broker is built inside the callback only to reach GetMammal, because this at
            ' that point no longer refers to the calling broker.
            .AppendLine("                   var mammalBroker = new MammalBroker();")
            .AppendLine("                   for(var i=0;i<result.rows.length;i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       MammalList[i] = mammalBroker.GetMammal(row);")
            .AppendLine("                   }")
            ' An empty trip still triggers the callback, with an empty array.
            .AppendLine("                   ResultFunction(MammalList);")
            .AppendLine("               },")
            ' SQL failures go to the global errorHandler, so ResultFunction is not called on
            ' error.
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    Private Shared Function GetRecordsBySpecies() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            ' Filters the same way as GetRecords plus an exact, case-sensitive text match on
            ' species_name.
            .AppendLine("function(TripID, SpeciesName, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM mammal WHERE trip_id = ? AND species_name = ?;',")
            .AppendLine("               [TripID, SpeciesName],")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var MammalList = new Array();")
            .AppendLine("                   var mammalBroker = new MammalBroker();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       MammalList[i] = mammalBroker.GetMammal(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(MammalList);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Looks up a single mammal by its id rather than by trip.
    ''' </summary>
    Private Shared Function GetRecord() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function GetRecord(MammalID, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM mammal WHERE mammal_id = ?;',")
            .AppendLine("               [MammalID],")
            .AppendLine("               function(transaction, result) {")
            ' Left undefined on purpose: with no matching row ResultFunction receives undefined,
            ' and if several rows matched, the loop keeps only the last.
            .AppendLine("                   var Mammal;")
            .AppendLine("                   var mammalBroker = new MammalBroker();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       Mammal = mammalBroker.GetMammal(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(Mammal);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    Private Shared Function GetRecordsByLocation() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function GetRecordsByLocation(TripID,Latitude, Longitude, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            ' Latitude and longitude are compared with plain equality, so only values stored
            ' exactly as passed match; nearby points are not found.
            .AppendLine("               'SELECT * FROM mammal WHERE trip_id = ? AND latitude = ? AND longitude = ?;',")
            .AppendLine("               [TripID, Latitude, Longitude],")
            .AppendLine("               function(transaction,result) {")
            .AppendLine("                   var MammalList = new Array();")
            .AppendLine("                   var mammalBroker = new MammalBroker();")
            .AppendLine("                   for(var i=0;i<result.rows.length;i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       MammalList[i] = mammalBroker.GetMammal(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(MammalList);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    Private Shared Function GetRecordsByTime() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function(TripID,Time, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            ' Wrapping both sides in DATETIME normalises them to SQLite's 'YYYY-MM-DD HH:MM:SS'
            ' form, so timestamps written in other accepted formats still match, compared at
            ' whole-second precision.
            .AppendLine("               'SELECT * FROM mammal WHERE trip_id = ? AND DATETIME(time) = DATETIME(?);', ")
            ' The Date is converted the same way as on insert, so the value bound here has the
            ' form the stored time was written in.
            .AppendLine("               [TripID,ToDBDateTime(Time)], ")
            .AppendLine("               function(transaction, result){")
            .AppendLine("                   var MammalList = new Array();")
            .AppendLine("                   var mammalBroker = new MammalBroker();")
            .AppendLine("                   for(var i=0;i<result.rows.length;i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       MammalList[i] = mammalBroker.GetMammal(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(MammalList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Takes no trip filter: it returns every mammal in the table, each enriched with fields of its
    ''' trip.
    ''' </summary>
    Private Shared Function GetSyncRecords() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function(ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' The trip columns come first and mammal.* follows, so the row still carries every
            ' column GetMammal reads.
            .AppendLine("               'SELECT trip.trip_start_time, trip.device, trip.lodge_name, mammal.* ' + ")
            ' A LEFT JOIN keeps mammals whose trip row is absent; for those, trip_start_time,
            ' device and lodge_name arrive as null.
            .AppendLine("               'FROM mammal LEFT JOIN trip ON mammal.trip_id = trip.trip_id;', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var MammalList = new Array();")
            .AppendLine("                   var mammalBroker = new MammalBroker();")
            .AppendLine("                   var Mammal;")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       Mammal = mammalBroker.GetMammal(row);")
            ' The extra trip fields are attached after the shared mapper runs, so the object has
            ' all normal mammal properties plus these three.
            .AppendLine("                       Mammal.TripStartTime = DBDateTimeToDate(row.trip_start_time);")
            .AppendLine("                       Mammal.Device = row.device;")
            .AppendLine("                       Mammal.LodgeName = row.lodge_name;")
            .AppendLine("                       MammalList[i] = Mammal;")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(MammalList);")
            .AppendLine("               }, ")
            ' Unlike the other methods, a failure here is reported with a browser alert of the SQL
            ' error text, and ResultFunction is not called.
            .AppendLine("               function(transaction, error){alert(error.message)}")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Counts rows of one trip and hands the number to the callback.
    ''' </summary>
    Private Shared Function GetRecordCount() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function GetRecordCount(TripID, ResultFunction){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT COUNT(mammal_id) AS count FROM mammal WHERE trip_id = ?;',")
            .AppendLine("               [TripID],")
            .AppendLine("               function(transaction, result){")
            ' Defaults to 0 in case no row comes back.
            .AppendLine("                   var Count = 0;")
            .AppendLine("                   if(result.rows.length > 0) {")
            ' parseInt is applied because the driver may hand the aggregate back as text.
            .AppendLine("                       Count = parseInt(result.rows.item(0).count);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(Count);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Summarises one trip per species: rows (Lion, 2), (Lion, 3) and (Zebra, 5) give [['Lion', 5],
    ''' ['Zebra', 5]].
    ''' </summary>
    Private Shared Function GetRecordsForReport() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function GetRecordsForReport(TripID, ResultFunction){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT trip_id, species_name, SUM(num_seen) AS num_seen FROM mammal ' + ")
            .AppendLine("               'WHERE trip_id = ? ' +")
            .AppendLine("               'GROUP BY species_name;',")
            .AppendLine("               [TripID],")
            .AppendLine("               function(transaction, result){")
            ' The result is a plain array of two-element arrays, species first and total second,
            ' not mammal objects.
            .AppendLine("                   var MammalList = new Array(result.rows.length);")
            .AppendLine("                   for(var i=0;i<result.rows.length;i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       MammalList[i] = new Array(2);")
            .AppendLine("                       MammalList[i][0] = row.species_name;")
            .AppendLine("                       MammalList[i][1] = row.num_seen;")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(MammalList);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Counts, for one trip and optionally one species, how many records lack certainty, behaviour,
    ''' comments or type of incident, and returns the four counts in one object.
    ''' </summary>
    Private Shared Function GetMissingInfoCount() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function (TripID, SpeciesName, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           var Where = '';")
            ' Each of the four subqueries has one trip_id placeholder, so four identical values
            ' are bound when no species filter is used.
            .AppendLine("           var ParamArray = [TripID, TripID, TripID, TripID];")
            .AppendLine("           if(SpeciesName != null && SpeciesName != undefined) {")
            .AppendLine("               Where = ' AND species_name = ?';")
            ' With a species, each subquery gains a second placeholder after its trip_id one, so
            ' the values must alternate trip, species, trip, species, in subquery order.
            .AppendLine("               ParamArray = [TripID, SpeciesName, TripID, SpeciesName, TripID, SpeciesName, TripID, SpeciesName];")
            .AppendLine("           }")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT SUM(tmp.certainty) AS certainty, SUM(tmp.behaviour) AS behaviour, SUM(tmp.comments) AS comments, ' + ")
            .AppendLine("                      'SUM(tmp.type_of_incident) AS type_of_incident ' + ")
            .AppendLine("               'FROM (' + ")
            .AppendLine("                   'SELECT COUNT(*) AS certainty, 0 AS behaviour, 0 AS comments, 0 AS type_of_incident ' + ")
            .AppendLine("                   'FROM mammal ' + ")
            ' A field counts as missing when it is SQL NULL, the text 'null' or the empty string.
            .AppendLine("                   'WHERE trip_id = ? AND (certainty IS NULL OR certainty = \'null\' OR certainty = \'\') ' + Where + ")
            .AppendLine("                   'GROUP BY trip_id ' + ")
            .AppendLine("                   'UNION ALL ' + ")
            .AppendLine("                   'SELECT 0 AS certainty, COUNT(*) AS behaviour, 0 AS comments, 0 AS type_of_incident ' + ")
            .AppendLine("                   'FROM mammal ' + ")
            ' A record counts as missing behaviour only when type_of_incident is also missing; one
            ' with behaviour blank but type_of_incident filled is not counted.
            .AppendLine("                   'WHERE trip_id = ? AND ((behaviour IS NULL OR behaviour = \'null\' OR behaviour = \'\') AND (type_of_incident IS NULL OR type_of_incident = \'null\' OR type_of_incident = \'\')) ' + Where + ")
            .AppendLine("                   'GROUP BY trip_id ' + ")
            .AppendLine("                   'UNION ALL ' + ")
            .AppendLine("                   'SELECT 0 AS certainty, 0 AS behaviour, COUNT(*) AS comments, 0 AS type_of_incident ' + ")
            .AppendLine("                   'FROM mammal ' + ")
            .AppendLine("                   'WHERE trip_id = ? AND (comments IS NULL OR comments = \'null\' OR comments = \'\') ' + Where + ")
            .AppendLine("                   'GROUP BY trip_id ' + ")
            .AppendLine("                   'UNION ALL ' + ")
            .AppendLine("                   'SELECT 0 AS certainty, 0 AS behaviour, 0 AS comments, COUNT(*) AS type_of_incident ' + ")
            .AppendLine("                   'FROM mammal ' + ")
            ' Uses the same joint condition as the behaviour branch, so the type_of_incident and
            ' behaviour counts always come out equal.
            .AppendLine("                   'WHERE trip_id = ? AND ((type_of_incident IS NULL OR type_of_incident = \'null\' OR type_of_incident = \'\') AND (behaviour IS NULL OR behaviour =\'null\' OR behaviour = \'\')) ' + Where + ")
            .AppendLine("                   'GROUP BY trip_id ' + ")
            ' Each branch yields at most one row, because GROUP BY trip_id meets a single trip,
            ' and the outer SUM folds the UNION ALL into one row; if no branch finds a record, the
            ' sums are null and parseInt turns them into NaN.
            .AppendLine("               ') tmp;', ")
            .AppendLine("               ParamArray, ")
            .AppendLine("               function(transaction, result) {")
            ' Counts stays an empty object if no row is returned.
            .AppendLine("                   var Counts = new Object();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       Counts.Certainty = parseInt(row.certainty);")
            .AppendLine("                       Counts.Behaviour = parseInt(row.behaviour);")
            .AppendLine("                       Counts.Comments = parseInt(row.comments);")
            .AppendLine("                       Counts.TypeOfIncident = parseInt(row.type_of_incident);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(Counts);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Replaces one batch of sightings in a single transaction, so the delete and all inserts run
    ''' in the order they were queued.
    ''' </summary>
    Private Shared Function GetInsertRecords() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function InsertRecords(MammalList, GoodInsert, BadInsert){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           if(MammalList.length > 0) {")
            ' Runs first within the same transaction. Only the first entry's trip_id and its Time
            ' value, converted as on insert, select the rows removed.
            .AppendLine("               transaction.executeSql('DELETE FROM mammal WHERE trip_id = ? AND time = ?;', [MammalList[0].TripID, ToDBDateTime(MammalList[0].Time)], null, null);")
            .AppendLine("           }")
            ' The success callback is attached only to the last insert, so GoodInsert fires once,
            ' after every earlier statement in the batch has run; every insert reports failures to
            ' BadInsert.
            .AppendLine("           for(var i = 0; i < MammalList.length; i++){")
            .AppendLine("               if(i == MammalList.length - 1){")
            .AppendLine("                   transaction.executeSql(")
            ' Only location, time, species, sub type, alive and count are written; certainty,
            ' behaviour, type of incident and comments start empty and are filled later by
            ' UpdateMammalComments.
            .AppendLine("                       'INSERT INTO mammal(trip_id, latitude, longitude, time, species_name, sub_type, alive, num_seen) ' + ")
            .AppendLine("                       'VALUES(?, ?, ?, ?, ?, ?, ?, ?);', ")
            .AppendLine("                       [MammalList[i].TripID, MammalList[i].Latitude, MammalList[i].Longitude, ToDBDateTime(MammalList[i].Time), MammalList[i].SpeciesName, MammalList[i].SubType, MammalList[i].Alive, MammalList[i].NumSeen], ")
            .AppendLine("                    GoodInsert, ")
            .AppendLine("                    BadInsert")
            .AppendLine("                   );")
            .AppendLine("               } else {")
            .AppendLine("                   transaction.executeSql(")
            .AppendLine("                       'INSERT INTO mammal(trip_id, latitude, longitude, time, species_name, sub_type, alive, num_seen) ' + ")
            .AppendLine("                       'VALUES(?, ?, ?, ?, ?, ?, ?, ?);', ")
            .AppendLine("                       [MammalList[i].TripID, MammalList[i].Latitude, MammalList[i].Longitude, ToDBDateTime(MammalList[i].Time), MammalList[i].SpeciesName, MammalList[i].SubType, MammalList[i].Alive, MammalList[i].NumSeen], ")
            ' An empty list queues no statements at all, so neither GoodInsert nor BadInsert is
            ' ever called.
            .AppendLine("                    null, ")
            .AppendLine("                    BadInsert")
            .AppendLine("                   );")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Adds one sighting with no success callback, so a caller cannot learn when it finished or
    ''' what mammal_id was assigned.
    ''' </summary>
    Private Shared Function InsertRecord() As String
        Dim JS As New System.Text.StringBuilder()
        With JS
            .AppendLine("function InsertRecord(Mammal){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' sub_type and alive are not written here, unlike InsertRecords.
            .AppendLine("               'INSERT INTO mammal(trip_id, latitude, longitude, time, species_name, num_seen) ' + ")
            .AppendLine("               'VALUES(?,?,?,?,?,?);',")
            .AppendLine("               [Mammal.TripID, Mammal.Latitude, Mammal.Longitude,ToDBDateTime(Mammal.Time), Mammal.SpeciesName, Mammal.NumSeen], ")
            .AppendLine("               null,")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Rewrites the core fields of the row with Mammal.MammalID; sub_type, alive and the comment
    ''' fields stay as they were.
    ''' </summary>
    Private Shared Function UpdateRecord() As String
        Dim JS As New System.Text.StringBuilder()
        With JS
            .AppendLine("function UpdateRecord(Mammal){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'UPDATE mammal SET trip_id  = ?, latitude = ?, longitude =?, time = ?, species_name = ?, num_seen = ? ' + ")
            .AppendLine("               'WHERE mammal_id = ?;',")
            .AppendLine("               [Mammal.TripID, Mammal.Latitude, Mammal.Longitude, ToDBDateTime(Mammal.Time), Mammal.SpeciesName, Mammal.NumSeen, Mammal.MammalID], ")
            .AppendLine("               null,")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Fills in the observation details of an existing record, keyed by MammalIDOld, reporting to
    ''' the caller's GoodUpdate or BadUpdate.
    ''' </summary>
    Private Shared Function UpdateMammalComments() As String
        Dim JS As New System.Text.StringBuilder()
        With JS
            .AppendLine("function (NumSeen, Certainty, Behaviour, TypeOfIncident, Comments, MammalIDOld, GoodUpdate, BadUpdate) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'UPDATE mammal SET num_seen = ?, certainty = ?, behaviour = ?, type_of_incident = ?, comments = ? ' + ")
            .AppendLine("               'WHERE mammal_id = ?;',")
            ' Values are bound in the column order of the SET clause, with the id last for the
            ' WHERE clause.
            .AppendLine("               [NumSeen, Certainty, Behaviour, TypeOfIncident, Comments, MammalIDOld], ")
            .AppendLine("               GoodUpdate,")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Removes one record by id; deleting an id that does not exist still succeeds and calls
    ''' GoodDelete.
    ''' </summary>
    Private Shared Function DeleteRecord() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function(MammalID, GoodDelete, BadDelete) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM mammal WHERE mammal_id = ?;',")
            .AppendLine("               [MammalID], ")
            .AppendLine("               GoodDelete, ")
            .AppendLine("               BadDelete")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Returns the fixed key for this broker; it must stay distinct from the keys of the other
    ''' brokers.
    ''' </summary>
    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobilemammal"
    End Function
End Class
