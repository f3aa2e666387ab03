''' <summary>
''' Generates, as JavaScript source text, a FishBroker constructor that the mobile page uses to read
''' and write the fish table of a client-side SQL database. GetJS builds the constructor by splicing
''' in the function text returned by each private Shared builder: every builder returns a bare
''' function expression, and GetJS adds the "this.Name = " prefix and the trailing semicolon. The
''' generated code expects page globals named db, errorHandler, ToDBDateTime and DBDateTimeToDate,
''' and its db.transaction and executeSql calls follow the Web SQL Database callback style. Because
''' of that, results reach callers only through ResultFunction or success and failure callbacks,
''' never through return values. Read methods turn rows into plain objects through GetFish or
''' GetFishCount.
''' </summary>
Public Class MobileFish
    Implements MobileBrokerInterface
    ''' <summary>
    ''' Returns the full FishBroker constructor as one string. The order of the this.X assignments
    ''' has no effect on behaviour, because every member is only called later, after the constructor
    ''' has run. Each spliced builder must return a complete function expression with no trailing
    ''' semicolon, since the semicolon is appended here.
    ''' </summary>
    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim ret As New Text.StringBuilder("")
        With ret
            ' The constructor name FishBroker must stay as it is. The query callbacks below call
            ' new FishBroker() to reach GetFish and GetFishCount, because inside those nested
            ' callbacks "this" no longer refers to the broker.
            .AppendLine("function FishBroker() {")
            ' Maps one result row to a plain object by copying each snake_case column into a
            ' PascalCase property. Every reader that returns fish objects goes through this
            ' function, so a new column has to be added here, in the INSERT statements and in
            ' GetInsertRecords.
            .AppendLine("   this.GetFish = function(row) {")
            .AppendLine("                       var Fish = new Object();")
            .AppendLine("                       Fish.TripID = row.trip_id;")
            .AppendLine("                       Fish.FishID = row.fish_id;")
            .AppendLine("                       Fish.Latitude = row.latitude;")
            .AppendLine("                       Fish.Longitude = row.longitude;")
            ' Stored times are text, so they are turned back into a Date here. The write methods
            ' pass times through ToDBDateTime before binding them, which keeps the two conversions
            ' paired.
            .AppendLine("                       Fish.Time = DBDateTimeToDate(row.time);")
            .AppendLine("                       Fish.HartCode = row.hart_code;")
            .AppendLine("                       Fish.SpeciesName = row.species_name;")
            ' released is compared against the text 'true'. A stored 'true' becomes true, and
            ' 'false', NULL or any other value becomes false. The other readers in this file also
            ' compare released with the strings 'true' and 'false'.
            .AppendLine("                       Fish.Released = (row.released == 'true');")
            .AppendLine("                       Fish.Marked = row.marked;")
            .AppendLine("                       Fish.Weight = row.weight;")
            .AppendLine("                       Fish.Length = row.length;")
            .AppendLine("                       Fish.Girth = row.girth;")
            .AppendLine("                       Fish.Preditor = row.preditor;")
            .AppendLine("                       Fish.Pieces = row.pieces;")
            .AppendLine("                       Fish.Pounds = row.pounds;")
            .AppendLine("                       Fish.DNASample = row.dna_sample;")
            .AppendLine("                       Fish.ConditionOfFish = row.condition_of_fish;")
            .AppendLine("                       Fish.Traps = row.traps;")
            .AppendLine("                       Fish.FishType = row.fish_type;")
            .AppendLine("                       Fish.Soak = row.soak;")
            ' GetType is a fixed tag, 'Fish', placed on every object. It sets the type label of
            ' the record only and is not read from the row.
            .AppendLine("                       Fish.GetType = 'Fish';")
            .AppendLine("                       Fish.LocationName = row.location_name;")
            .AppendLine("                       return Fish;")
            .AppendLine("                   };")
            'fish count
            .AppendLine(" this.GetFishCount = function(row) {")
            .AppendLine("                       var FishCount = new Object();")
            .AppendLine("                       FishCount.TripID = row.trip_id;")
            .AppendLine("                       FishCount.SpeciesName = row.species_name;")
            .AppendLine("                       FishCount.FishType = row.fish_type;")
            .AppendLine("                       FishCount.Marked = row.marked;")
            .AppendLine("                       FishCount.KeptTotal = row.kept_total;")
            .AppendLine("                       FishCount.RelTotal = row.rel_total;")
            .AppendLine("                       return FishCount;")
            .AppendLine("                   };")
            ' Each builder is a Shared function, so calling it here only produces text. No
            ' database work happens until the page calls the generated method.
            .AppendLine("   this.InsertRecords = " + GetInsertRecords() + ";")
            .AppendLine("   this.GetRecordsByTime = " + GetRecordsByTime() + ";")
            .AppendLine("   this.GetRecordsByTimeRequired = " + GetRecordsByTimeRequired() + ";")
            .AppendLine("   this.GetRecord = " + GetRecord() + ";")
            .AppendLine("   this.UpdateWeight = " + UpdateWeight() + ";")
            .AppendLine("   this.UpdatePreditor = " + UpdatePreditor() + ";")
            .AppendLine("   this.GetRecordCounts = " + GetRecordCounts() + ";")
            .AppendLine("   this.UpdateSample = " + GetUpdateSample() + ";")
            .AppendLine("   this.GetRecordsByFishType = " + GetRecordsByFishType() + ";")
            .AppendLine("   this.GetRecordsBySpecies = " + GetRecordsBySpecies() + ";")
            .AppendLine("   this.GetSyncRecords = " + GetSyncRecords() + ";")
            .AppendLine("   this.UpdateMarks = " + UpdateMarks() + ";")
            .AppendLine("   this.GetRecordsByFishIDs = " + GetRecordsByFishIDs() + ";")
            .AppendLine("   this.GetRequirementCount = " + GetRequirementCount() + ";")
            .AppendLine("   this.GetRecordCountByTime = " + GetRecordCountByTime() + ";")
            .AppendLine("   this.GetRecordsByTimeType = " + GetRecordsByTimeType() + ";")
            .AppendLine("   this.GetRecordKeptRelCount = " + GetRecordKeptRelCount() + ";")
            .AppendLine("   this.GetCatchInfoXML = " + GetCatchInfoXML() + ";")
            .AppendLine("   this.GetBioDataXML = " + GetBioDataXML() + ";")
            .AppendLine("   this.Serialize = " + GetSerialize() + ";")
            .AppendLine("   this.Unserialize = " + GetUnserialize() + ";")
            .AppendLine("   this.DeleteRecord = " + GetDeleteRecord() + ";")
            .AppendLine("   this.GetRecordCountByFishType = " + GetRecordCountByFishType() + ";")
            .AppendLine("   this.GetRecordKeptRelCountSF = " + GetRecordKeptRelCountSF() + ";")
            .AppendLine("   this.GetRecordsByShellFishID = " + GetRecordsByShellFishID() + ";")
            .AppendLine("   this.UpsertSFRecords = " + GetUpsertSFRecords() + ";")
            .AppendLine("   this.GetCatchLocations = " + GetCatchLocations() + ";")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the JavaScript that flattens a fish object into a single string. Unserialize reverses
    ''' it.
    ''' </summary>
    Private Shared Function GetSerialize() As String
        Dim ret As New Text.StringBuilder("")

        With ret
            .AppendLine("function(fish) {")
            ' Writes each property as name:value; in turn. Example: {TripID: 3, Released: false}
            ' becomes 'TripID:3;Released:false;'. Names must not contain ':' or ';', and values
            ' must not contain ';', or Unserialize splits them in the wrong place.
            .AppendLine("   var str = '';")
            ' for...in also visits inherited enumerable properties and property values that are
            ' functions. Any value is written through string conversion, so a Date is written in
            ' its toString form.
            .AppendLine("   for(var propertyName in fish) {")
            .AppendLine("       str += propertyName + ':' + fish[propertyName] + ';';")
            .AppendLine("   }")
            .AppendLine("   return str;")
            .AppendLine("}")
        End With

        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the JavaScript that rebuilds an object from Serialize's name:value; text. Every value
    ''' comes back as a string: Released false returns as 'false', and TripID 3 returns as '3'.
    ''' </summary>
    Private Shared Function GetUnserialize() As String
        Dim ret As New Text.StringBuilder("")

        With ret
            .AppendLine("function(str) {")
            .AppendLine("   var fish = new Object();")
            ' Serialize ends every pair with ';', so the split always yields an empty last
            ' segment. For example, 'TripID:3;' splits into ['TripID:3', ''].
            .AppendLine("   var SplitStr = str.split(';');")
            .AppendLine("   var Split2;")
            .AppendLine("   for(var i = 0; i < SplitStr.length; i++) {")
            ' indexOf finds the first colon only, so a value such as a time with colons in it
            ' stays whole after the name. For the empty last segment indexOf returns -1, so
            ' substring(0, -1) and substring(0) are both '' and the object gains a property named
            ' '' with value ''.
            .AppendLine("       Split2 = SplitStr[i].indexOf(':');")
            .AppendLine("       fish[SplitStr[i].substring(0, Split2)] = SplitStr[i].substring(Split2 + 1);")
            .AppendLine("   }")
            .AppendLine("   return fish;")
            .AppendLine("}")
        End With

        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the reader for every fish recorded at one exact time. It returns an array of GetFish
    ''' objects, which is empty when nothing matches.
    ''' </summary>
    Private Shared Function GetRecordsByTime() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function(Time, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            ' DATETIME() is applied to both sides so that stored text and the bound value are
            ' compared in SQLite's normalised 'YYYY-MM-DD HH:MM:SS' form. A stored value that
            ' DATETIME cannot parse becomes NULL and never matches.
            .AppendLine("               'SELECT * FROM fish WHERE DATETIME(time) = DATETIME(?);', ")
            .AppendLine("               [ToDBDateTime(Time)], ")
            .AppendLine("               function(transaction, result){")
            .AppendLine("                   var FishList = new Array();")
            ' A fresh broker is created inside the callback only to reach GetFish. Rows are copied
            ' by index, so the array order follows the row order returned by the query.
            .AppendLine("                   var fishBroker = new FishBroker();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       FishList[i] = fishBroker.GetFish(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(FishList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Same time match as GetRecordsByTime, but it keeps only species that appear in setup_weigh.
    ''' </summary>
    Private Shared Function GetRecordsByTimeRequired() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function(Time, ResultFunction) {")
            .AppendLine("   db.transaction (")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM fish ' + ")
            ' The IN subquery filters by species_name only. Duplicate names in setup_weigh do not
            ' duplicate fish rows, because IN tests membership and does not join.
            .AppendLine("               'WHERE DATETIME(time) = DATETIME(?) AND species_name IN (SELECT species_name FROM setup_weigh);', ")
            .AppendLine("               [ToDBDateTime(Time)], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var FishList = new Array();")
            .AppendLine("                   var fishBroker = new FishBroker();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       FishList[i] = fishBroker.GetFish(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(FishList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the reader for fish at one time whose species has the given species_type in
    ''' setup_species_other.
    ''' </summary>
    Private Shared Function GetRecordsByTimeType() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function(Time, SpeciesType, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' Although this is a LEFT JOIN, the species_type = ? test drops fish that have no
            ' matching setup row, because their species_type is NULL. DISTINCT fish.* removes
            ' repeats when several setup rows share a species name and type.
            .AppendLine("               'SELECT DISTINCT fish.* FROM fish LEFT JOIN setup_species_other ON fish.species_name = setup_species_other.species_name ' + ")
            ' time and species_type are unqualified, so each name must exist in only one of the
            ' two tables, or SQLite rejects the query as ambiguous.
            .AppendLine("               'WHERE DATETIME(time) = DATETIME(?) AND species_type = ?;', ")
            .AppendLine("               [ToDBDateTime(Time), SpeciesType], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var FishList = new Array();")
            .AppendLine("                   var fishBroker = new FishBroker();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       FishList[i] = fishBroker.GetFish(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(FishList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the reader that returns how many fish share one exact time, as a single number passed
    ''' to ResultFunction.
    ''' </summary>
    Private Shared Function GetRecordCountByTime() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function(Time, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' COUNT without GROUP BY always returns exactly one row, so the loop below runs once
            ' and Count becomes that row's value, for example 0 when no fish match. The value is
            ' passed on as returned, without parseInt.
            .AppendLine("               'SELECT COUNT(fish_id) As count FROM fish WHERE DATETIME(time) = DATETIME(?);', ")
            .AppendLine("               [ToDBDateTime(Time)], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var Count = 0;")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       Count = row.count;")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(Count);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the reader that passes [kept, released] fish counts for one trip to ResultFunction.
    ''' </summary>
    Private Shared Function GetRecordKeptRelCount() As String
        Dim ret As New Text.StringBuilder("")

        With ret
            .AppendLine("function(TripID, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' GROUP BY released returns at most one row per distinct stored value. Values other
            ' than the texts 'false' and 'true' produce rows that the loop ignores.
            .AppendLine("               'SELECT released, COUNT(fish_id) AS count FROM fish WHERE trip_id = ? GROUP BY released;', ")
            .AppendLine("               [TripID], ")
            .AppendLine("               function(transaction, result) {")
            ' Both counts default to 0 for a missing group. For example, a trip with 3 kept fish
            ' and no released fish yields one row ('false', 3) and the result [3, 0].
            .AppendLine("                   var Counts = [0,0];")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       if(row.released == 'false') {")
            .AppendLine("                           Counts[0] = parseInt(row.count);")
            .AppendLine("                       } else if(row.released == 'true') {")
            .AppendLine("                           Counts[1] = parseInt(row.count);")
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

        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the shellfish version of the kept and released totals. It passes [kept pieces,
    ''' released pieces] for one trip, because shellfish are tallied by pieces rather than by rows.
    ''' </summary>
    Private Shared Function GetRecordKeptRelCountSF() As String
        Dim ret As New Text.StringBuilder("")

        With ret
            .AppendLine("function(TripID, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' Each inner SELECT aggregates without GROUP BY, so each yields exactly one row and
            ' the UNION ALL always yields two. In each row one column is a SUM and the other is
            ' NULL. COALESCE turns NULL into 0, so the outer SUMs give one row. For example, kept
            ' pieces 5 and 2 with released pieces 4 give kept 7 and rel 4. With no shellfish, both
            ' inner sums are NULL and the result is [0, 0].
            .AppendLine("               'SELECT SUM(COALESCE(temp.kept, 0)) AS kept, SUM(COALESCE(temp.rel, 0)) AS rel FROM (SELECT SUM(pieces) AS kept, null AS rel, fish_id FROM fish WHERE released = \'false\' AND fish_type = \'SHELLFISH\' AND trip_id = ? UNION ALL SELECT null AS kept, SUM(pieces) AS rel, fish_id FROM fish WHERE released = \'true\' AND fish_type = \'SHELLFISH\' AND trip_id = ?) AS temp;', ")
            ' TripID is bound twice because each side of the UNION has its own placeholder, and
            ' the placeholders are filled in order.
            .AppendLine("               [TripID, TripID], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var Counts = [0,0];")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            ' The outer query has no GROUP BY, so it returns exactly one row. These two
            ' assignments therefore run once and overwrite the [0, 0] defaults with the parsed
            ' sums.
            .AppendLine("                       Counts[0] = parseInt(row.kept);")
            .AppendLine("                       Counts[1] = parseInt(row.rel);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(Counts);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With

        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the reader that returns every fish in the table, each enriched with fields from its
    ''' trip. The result is one array covering all trips.
    ''' </summary>
    Private Shared Function GetSyncRecords() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function(ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' LEFT JOIN keeps fish whose trip_id has no trip row. For such fish, trip_start_time,
            ' device and lodge_name come back NULL.
            .AppendLine("               'SELECT trip.trip_start_time, trip.device, trip.lodge_name, fish.* ' + ")
            .AppendLine("               'FROM fish LEFT JOIN trip ON fish.trip_id = trip.trip_id;', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var FishList = new Array();")
            .AppendLine("                   var fishBroker = new FishBroker();")
            .AppendLine("                   var Fish;")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       Fish = fishBroker.GetFish(row);")
            ' GetFish does not read trip columns, so the trip fields are copied onto each object
            ' after it is built.
            .AppendLine("                       Fish.TripStartTime = DBDateTimeToDate(row.trip_start_time);")
            .AppendLine("                       Fish.Device = row.device;")
            .AppendLine("                       Fish.LodgeName = row.lodge_name;")
            .AppendLine("                       Fish.LocationName = row.location_name;")
            .AppendLine("                       FishList[i] = Fish;")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(FishList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the reader for a single fish by fish_id.
    ''' </summary>
    Private Shared Function GetRecord() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function(FishID, ResultFunction){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM fish WHERE fish_id = ?;', ")
            .AppendLine("               [FishID], ")
            .AppendLine("               function(transaction, result){")
            ' Fish starts as an empty array. When no row matches, ResultFunction receives []
            ' instead of an object, so callers must handle both shapes.
            .AppendLine("                   var Fish = new Array();")
            .AppendLine("                   var fishBroker = new FishBroker();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            ' Each row overwrites Fish, so if several rows matched, the object built from the last
            ' row would be the one returned.
            .AppendLine("                       Fish = fishBroker.GetFish(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(Fish);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the reader for one trip's fish of a given fish_type. The results are sorted by
    ''' species_name so that callers receive them grouped by species.
    ''' </summary>
    Private Shared Function GetRecordsByFishType() As String
        Dim ret As New Text.StringBuilder("")

        With ret

            .AppendLine("function (TripID, FishType, ResultFunction){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            ' upper() on both sides makes the type match case-insensitive. For example, 'salmon'
            ' as the argument matches a stored 'Salmon' or 'SALMON'.
            .AppendLine("               'SELECT * FROM fish WHERE trip_id = ? AND upper(fish_type) = upper(?) ORDER BY species_name;',")
            .AppendLine("               [TripID,FishType],")
            .AppendLine("               function(transaction,result) {")
            .AppendLine("                   var FishList = new Array();")
            .AppendLine("                   var fishBroker = new FishBroker();")
            .AppendLine("                   for(var i=0;i<result.rows.length;i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       FishList[i] = fishBroker.GetFish(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(FishList);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")

        End With

        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the reader for one trip and fish type that returns kept and released counts per
    ''' species and mark as GetFishCount objects.
    ''' </summary>
    Private Shared Function GetRecordCountByFishType() As String
        Dim ret As New Text.StringBuilder("")

        With ret

            .AppendLine("function (TripID, FishType, ResultFunction){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            ' The VB line continuations join these pieces into one line of JavaScript, which the
            ' single-quoted JS string literal requires. The doubled quotes become "false" and
            ' "true" in SQL; SQLite treats a double-quoted word as text when no column has that
            ' name. UNION removes duplicate rows. A species and mark with both kept and released
            ' fish yields two rows, for example kept 2/rel 0 and kept 0/rel 1, rather than one
            ' merged row. Ordering by rel_total ascending places the kept row of each group first.
            .AppendLine("               'SELECT tmp.trip_id, tmp.species_name, tmp.marked, tmp.fish_type, tmp.kept_total, tmp.rel_total FROM " _
                        + "               (SELECT trip_id, species_name, fish_type, marked, COUNT(*) AS kept_total, 0 as rel_total FROM fish WHERE released = ""false"" AND  " _
                        + " fish.trip_id = ? AND upper(fish.fish_type) = upper(?) GROUP BY trip_id, fish_type,species_name, marked UNION SELECT trip_id, species_name, fish_type, marked, 0 AS kept_total, COUNT(*) AS rel_total FROM fish WHERE released = ""true"" AND  " _
                        + " fish.trip_id = ? AND upper(fish.fish_type) = upper(?) GROUP BY trip_id, species_name, fish_type, marked) AS tmp ORDER BY tmp.trip_id, tmp.fish_type, tmp.species_name, tmp.marked,tmp.rel_total,tmp.kept_total,tmp.kept_total = 0;',")
            ' The four values fill the four placeholders in order: trip and type for the kept
            ' branch, then trip and type for the released branch.
            .AppendLine("               [TripID,FishType, TripID, FishType],")
            .AppendLine("               function(transaction,result) {")
            .AppendLine("                   var FishCountList = new Array();")
            .AppendLine("                   var fishBroker = new FishBroker();")
            .AppendLine("                   for(var i=0;i<result.rows.length;i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            ' GetFishCount is used here instead of GetFish because these rows carry totals and no
            ' per-fish columns.
            .AppendLine("                       FishCountList[i] = fishBroker.GetFishCount(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(FishCountList);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With

        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the reader for one trip's fish of one species.
    ''' </summary>
    Private Shared Function GetRecordsBySpecies() As String
        Dim ret As New Text.StringBuilder("")

        With ret

            .AppendLine("function (TripID, Species, ResultFunction){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            ' The species comparison uses SQLite's default case-sensitive text comparison, so
            ' 'coho' does not match a stored 'Coho'. Unlike GetRecordsByFishType, no upper() is
            ' applied.
            .AppendLine("               'SELECT * FROM fish WHERE trip_id = ? AND species_name = ?;',")
            .AppendLine("               [TripID,Species],")
            .AppendLine("               function(transaction,result){")
            .AppendLine("                   var FishList = new Array();")
            .AppendLine("                   var fishBroker = new FishBroker();")
            .AppendLine("                   for(var i=0;i<result.rows.length;i++){")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       FishList[i] = fishBroker.GetFish(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(FishList);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")

        End With

        Return ret.ToString()

    End Function

    ''' <summary>
    ''' Builds the reader for several fish at once. FishIDs may be an array or a comma-separated
    ''' string.
    ''' </summary>
    Private Shared Function GetRecordsByFishIDs() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function (FishIDs, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            ' String() of an array joins its elements with commas, so [4, 7] and '4, 7' both
            ' become a list that splits into two IDs.
            .AppendLine("           var IDList = String(FishIDs).split(',');")
            .AppendLine("           var Marks = new Array();")
            .AppendLine("           for(var j = 0; j < IDList.length; j++) {")
            ' Trimming removes the spaces left by ', ' separators. One '?' is added per ID, so the
            ' number of placeholders always equals the number of bound values.
            .AppendLine("               IDList[j] = IDList[j].trim();")
            .AppendLine("               Marks[j] = '?';")
            .AppendLine("           }")
            .AppendLine("           transaction.executeSql(")
            ' For two IDs the statement becomes 'SELECT * FROM fish WHERE fish_id IN (?, ?);'. An
            ' empty FishIDs string produces one empty ID, which matches no fish_id.
            .AppendLine("               'SELECT * FROM fish WHERE fish_id IN (' + Marks.join(', ') + ');', ")
            ' The trimmed strings are bound directly. The result order follows the database, not
            ' the order of the input IDs.
            .AppendLine("               IDList, ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var FishList = new Array();")
            .AppendLine("                   var fishBroker = new FishBroker();")
            .AppendLine("                   for(var  i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       FishList[i] = fishBroker.GetFish(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(FishList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the reader for every fish saved with the same time as the given fish, including that
    ''' fish itself.
    ''' </summary>
    Private Shared Function GetRecordsByShellFishID() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function (FishID, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            ' Here the raw stored time text is compared with '=' and not through DATETIME(). When
            ' FishID does not exist, the subquery is NULL, nothing matches, and ResultFunction
            ' receives [].
            .AppendLine("               'SELECT * FROM fish WHERE time = (SELECT time FROM fish WHERE fish_id = ?);', ")
            .AppendLine("               [FishID], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var FishList = new Array();")
            .AppendLine("                   var fishBroker = new FishBroker();")
            .AppendLine("                   for(var  i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       FishList[i] = fishBroker.GetFish(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(FishList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the reader that returns per-type totals for one trip as a six-slot array. The slots
    ''' are salmon, groundfish, shellfish, rockfish, other, and then a slot for any remaining type.
    ''' </summary>
    Private Shared Function GetRecordCounts() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function(TripID, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT fish_type, COUNT(fish_id) AS count ' + ")
            .AppendLine("               'FROM fish ' + ")
            ' The double-quoted words are read by SQLite as text because no columns have those
            ' names, and '==' is SQLite's synonym for '='. Fish of these four types are counted by
            ' rows.
            .AppendLine("               'WHERE trip_id = ? AND (upper(fish_type) = ""GROUNDFISH"" OR upper(fish_type) = ""SALMON"" OR upper(fish_type) == ""ROCKFISH"" OR upper(fish_type) == ""OTHER"") ' + ")
            .AppendLine("               'GROUP BY upper(fish_type) ' + ")
            .AppendLine("               'UNION ALL ' + ")
            ' Shellfish are totalled by SUM(pieces) rather than by rows. If every shellfish row
            ' has NULL pieces, the shellfish count is NULL.
            .AppendLine("               'SELECT fish_type, SUM(pieces) AS count ' + ")
            .AppendLine("               'FROM fish ' + ")
            .AppendLine("               'WHERE trip_id = ? AND upper(fish_type) = ""SHELLFISH"" ' + ")
            .AppendLine("               'GROUP BY upper(fish_type);', ")
            .AppendLine("               [TripID, TripID], ")
            .AppendLine("               function(transaction, result) {")
            ' Slots for types with no rows stay 0. The counts are stored as returned, without
            ' parseInt.
            .AppendLine("                   var Counts = [0, 0, 0, 0, 0, 0];")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            ' row.fish_type is the stored spelling taken from one row of the group, so it is
            ' upper-cased again before matching. For example, a group of 'Salmon' rows lands in
            ' slot 0.
            .AppendLine("                       if(row.fish_type.toUpperCase() == 'SALMON') {")
            .AppendLine("                           Counts[0] = row.count;")
            .AppendLine("                       } else if(row.fish_type.toUpperCase() == 'GROUNDFISH') {")
            .AppendLine("                           Counts[1] = row.count;")
            .AppendLine("                       } else if(row.fish_type.toUpperCase() == 'SHELLFISH') {")
            .AppendLine("                           Counts[2] = row.count;")
            .AppendLine("                       } else if(row.fish_type.toUpperCase() == 'ROCKFISH') {")
            .AppendLine("                           Counts[3] = row.count;")
            .AppendLine("                       } else if(row.fish_type.toUpperCase() == 'OTHER') {")
            .AppendLine("                           Counts[4] = row.count;")
            .AppendLine("                       } else {")
            .AppendLine("                           Counts[5] = row.count;")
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
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the reader that passes the number of Chinook and the number of Coho caught on one
    ''' trip at one exact time to ResultFunction as two separate arguments.
    ''' </summary>
    Private Shared Function GetRequirementCount() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function(TripID, TimeCaught, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT species_name, COUNT(fish_id) AS count ' + ")
            .AppendLine("               'FROM fish ' + ")
            ' The trip and time filter is applied first, and the counting is then grouped per
            ' species.
            .AppendLine("               'WHERE trip_id = ? AND DATETIME(time) = DATETIME(?) ' + ")
            .AppendLine("               'GROUP BY species_name;', ")
            .AppendLine("               [TripID, ToDBDateTime(TimeCaught)], ")
            .AppendLine("               function(transaction, result) {")
            ' Only the exact names 'Chinook' and 'Coho' are recognised, and case matters. For
            ' example, 2 Chinook, 1 Coho and 3 Pink at that time call ResultFunction(2, 1), and
            ' the Pink row is ignored.
            .AppendLine("                   var Counts = [0, 0];")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       if(row.species_name == 'Chinook') {")
            .AppendLine("                           Counts[0] = parseInt(row.count);")
            .AppendLine("                       } else if(row.species_name == 'Coho') {")
            .AppendLine("                           Counts[1] = parseInt(row.count);")
            .AppendLine("                       }")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(Counts[0], Counts[1]);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the catch-summary reader for one trip. It passes the raw result.rows list to
    ''' ResultFunction, with one row per species holding summed kept and released values and three
    ''' empty-text columns.
    ''' </summary>
    Private Shared Function GetCatchInfoXML() As String
        Dim ret As New Text.StringBuilder("")
        Dim KeptAdiposePresent, ReleasedAdiposePresent, KeptAdiposeAbsent, ReleasedAdiposeAbsent As String

        ' Rows with neither pieces nor pounds count one per fish row. Rows with a pounds value are
        ' excluded by all four subqueries.
        KeptAdiposePresent = "SELECT fish.trip_id, fish.species_name, COUNT(fish.fish_id) AS kept_adipose_present, 0 AS released_adipose_present " _
                  + "FROM fish WHERE (pieces = 0 OR pieces IS NULL) AND " _
                  + "(pounds = 0 OR pounds IS NULL) AND released = ? GROUP BY fish.trip_id, fish.species_name"

        ReleasedAdiposePresent = "SELECT fish.trip_id, fish.species_name, 0 AS kept_adipose_present, COUNT(fish.fish_id) As released_adipose_present " _
            + "FROM fish WHERE (pieces = 0 OR pieces IS NULL) AND (pounds = 0 OR pounds IS NULL) AND released = ? " _
            + "GROUP BY fish.trip_id, fish.species_name"

        ' Rows with a non-zero pieces value contribute their pieces as a sum. The UNION ALL takes
        ' its column names from the first SELECT, so these sums land in the kept_adipose_present
        ' and released_adipose_present columns. For example, 2 kept rows without pieces plus one
        ' kept row with pieces 6 give kept_adipose_present 8 for that species.
        KeptAdiposeAbsent = "SELECT fish.trip_id, fish.species_name, SUM(pieces) AS kept_adipose_present, 0 AS released_adipose_present " _
            + "FROM fish WHERE (pieces IS NOT NULL AND pieces <> 0) AND (pounds = 0 OR pounds IS NULL) AND released = ?" _
            + "GROUP BY fish.trip_id, fish.species_name"

        ReleasedAdiposeAbsent = "SELECT fish.trip_id, fish.species_name, 0 AS kept_adipose_present, SUM(pieces) AS released_adipose_present " _
            + "FROM fish WHERE (pieces IS NOT NULL AND pieces <> 0) AND (pounds = 0 OR pounds IS NULL) AND released = ? " _
            + "GROUP BY fish.trip_id, fish.species_name"

        With ret
            .AppendLine("function(TripID, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            ' None of the four subqueries filters by trip. The outer WHERE restricts the combined
            ' rows to TripID before the per-species SUM. The joined trip table adds no selected
            ' columns.
            .AppendLine("               'SELECT species_name, SUM(kept_adipose_present) AS kept_adipose_present, \'\' AS kept_adipose_absent, SUM(released_adipose_present) AS released_adipose_present, \'\' AS released_adipose_absent, \'\' AS released_adipose_unknown FROM (" _
                        + KeptAdiposePresent + " UNION ALL " + ReleasedAdiposePresent + " UNION ALL " + KeptAdiposeAbsent + " UNION ALL " + ReleasedAdiposeAbsent _
                        + ") tmp LEFT JOIN trip ON tmp.trip_id = trip.trip_id WHERE tmp.trip_id = ? GROUP BY tmp.trip_id, species_name',")
            ' The bound values follow the placeholder order: the released value for each of the
            ' four subqueries in turn (false, true, false, true), then TripID for the outer WHERE.
            .AppendLine("               [false, true, false, true, TripID],")
            .AppendLine("               function(transaction,result) {")
            ' The row list is handed over unconverted, so callers read the columns with
            ' rows.item(i) by their SQL aliases.
            .AppendLine("                   ResultFunction(result.rows);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With

        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the biological-data reader for one trip. It passes result.rows to ResultFunction,
    ''' holding kept and released fish that have a weight or a length, ordered by species.
    ''' </summary>
    Private Shared Function GetBioDataXML() As String
        Dim ret As New Text.StringBuilder("")
        Dim KeptBioData, ReleasedBioData As String

        ' NULLIF(pieces, 0) IS NULL keeps rows whose pieces is NULL or 0. The COALESCE test keeps
        ' a row when weight or length is non-zero and not NULL. For example, weight 0 with length
        ' 62 passes, while weight 0 with length NULL does not.
        KeptBioData = "SELECT species_name,length AS fork_length, weight, \'\' AS sex, \'\' AS head_tag_number, \'\' AS adipose_fin, \'N\' AS halibut_quota_catch " _
                       + "FROM fish WHERE NULLIF(pieces, 0) IS NULL AND COALESCE(NULLIF(weight, 0), NULLIF(length, 0)) IS NOT NULL AND trip_id = ? AND released = ? "
        ' This half differs from KeptBioData only in the bound released value and in leaving
        ' length unaliased. The UNION ALL names the column fork_length from the first SELECT
        ' either way. The result does not include released, so kept and released rows cannot be
        ' told apart in the output.
        ReleasedBioData = "SELECT species_name, length, weight, \'\' AS sex, \'\' AS head_tag_number, \'\' AS adipose_fin, \'N\' AS halibut_quota_catch " _
                          + "FROM fish WHERE NULLIF(pieces, 0) IS NULL AND COALESCE(NULLIF(weight, 0), NULLIF(length, 0)) IS NOT NULL AND trip_id = ? AND released = ?"

        With ret
            .AppendLine("function(TripID, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' The outer SELECT only orders the combined rows. Rows of the same species have no
            ' defined order between the kept and released halves.
            .AppendLine("               'SELECT * FROM(" _
                        + KeptBioData + " UNION ALL " + ReleasedBioData + ") ORDER BY species_name',")
            ' The bound values are TripID and false for the kept half, then TripID and true for
            ' the released half, in placeholder order.
            .AppendLine("               [TripID, false, TripID, true],")
            .AppendLine("               function(transaction,result) {")
            .AppendLine("                   ResultFunction(result.rows);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With


        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the reader for the distinct catch positions of one trip. It passes result.rows, with
    ''' only latitude and longitude columns, to ResultFunction.
    ''' </summary>
    Private Shared Function GetCatchLocations() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function(TripID, ResultFunction) {")
            .AppendLine("   db.transaction (")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' DISTINCT collapses fish caught at the identical latitude and longitude into one row.
            .AppendLine("               'SELECT DISTINCT latitude, longitude ' + ")
            .AppendLine("               'FROM fish ' + ")
            .AppendLine("               'WHERE trip_id = ? ' + ")
            .AppendLine("               'ORDER BY fish_id', ")
            .AppendLine("               [TripID], ")
            .AppendLine("               function (transaction, result) {")
            .AppendLine("                   ResultFunction(result.rows);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the writer that stores the measurement fields of one fish.
    ''' </summary>
    Private Shared Function UpdateWeight() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function (FishID, Length, Girth, Weight, Pieces, Pounds, Soak, GoodUpdate, BadUpdate) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' All six columns are overwritten on every call, so a caller changing only one of them
            ' must pass the current values of the others.
            .AppendLine("               'UPDATE fish SET length = ?, girth = ?, weight = ?, pieces = ?, ' + ")
            .AppendLine("                               'pounds = ?, soak = ? WHERE fish_id = ?;', ")
            .AppendLine("               [Length, Girth, Weight, Pieces, Pounds, Soak, FishID], ")
            ' The caller's callbacks are handed straight to executeSql, so GoodUpdate receives
            ' (transaction, result) and BadUpdate receives (transaction, error).
            .AppendLine("               GoodUpdate, ")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the writer that sets preditor for every fish recorded at one time.
    ''' </summary>
    Private Shared Function UpdatePreditor() As String

        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function (Time, Preditor, GoodUpdate, BadUpdate) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' The match is by normalised time, not by fish_id, so all fish sharing that time
            ' receive the same preditor value.
            .AppendLine("               'UPDATE fish SET preditor = ? WHERE DATETIME(time) = DATETIME(?);', ")
            .AppendLine("               [Preditor, ToDBDateTime(Time)], ")
            .AppendLine("               GoodUpdate, ")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the batch insert. It writes every object in FishList inside one transaction.
    ''' </summary>
    Private Shared Function GetInsertRecords() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            ' The function name InsertRecords is visible only inside the expression itself.
            ' Callers reach it through broker.InsertRecords.
            .AppendLine("function InsertRecords(FishList, GoodInsert, BadInsert){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           for(var i = 0; i < FishList.length; i++){")
            ' Only the last statement carries GoodInsert, so the success callback fires at most
            ' once, after the final insert succeeds. Every statement carries BadInsert, so a
            ' failing batch can call it more than once. An empty FishList runs no statement, and
            ' neither callback is ever called.
            .AppendLine("               if(i == FishList.length - 1){")
            .AppendLine("                   transaction.executeSql(")
            .AppendLine("                       'INSERT INTO fish(trip_id, latitude, longitude, time, hart_code, species_name, released, marked, weight, length, girth, preditor, pieces, pounds, dna_sample, condition_of_fish, traps, fish_type, soak, location_name)' + ")
            .AppendLine("                       'VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?);', ")
            .AppendLine("                       [FishList[i].TripID, FishList[i].Latitude, FishList[i].Longitude, ToDBDateTime(FishList[i].Time), FishList[i].HartCode, FishList[i].SpeciesName, FishList[i].Released, FishList[i].Marked, FishList[i].Weight, FishList[i].Length, FishList[i].Girth, FishList[i].Preditor, FishList[i].Pieces, FishList[i].Pounds, FishList[i].DNASample, FishList[i].ConditionOfFish, FishList[i].Traps, FishList[i].FishType, FishList[i].Soak, FishList[i].LocationName], ")
            .AppendLine("                       GoodInsert, ")
            .AppendLine("                    BadInsert")
            .AppendLine("                   );")
            .AppendLine("               } else {")
            .AppendLine("                   transaction.executeSql(")
            .AppendLine("                       'INSERT INTO fish(trip_id, latitude, longitude, time, hart_code, species_name, released, marked, weight, length, girth, preditor, pieces, pounds, dna_sample, condition_of_fish, traps, fish_type, soak, location_name)' + ")
            .AppendLine("                       'VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?);', ")
            .AppendLine("                       [FishList[i].TripID, FishList[i].Latitude, FishList[i].Longitude, ToDBDateTime(FishList[i].Time), FishList[i].HartCode, FishList[i].SpeciesName, FishList[i].Released, FishList[i].Marked, FishList[i].Weight, FishList[i].Length, FishList[i].Girth, FishList[i].Preditor, FishList[i].Pieces, FishList[i].Pounds, FishList[i].DNASample, FishList[i].ConditionOfFish, FishList[i].Traps, FishList[i].FishType, FishList[i].Soak, FishList[i].LocationName], ")
            ' Earlier statements pass null as their success callback, so their individual
            ' successes are not reported.
            .AppendLine("                       null, ")
            .AppendLine("                    BadInsert")
            .AppendLine("                   );")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the shellfish batch save. Each object is inserted when it has no FishID and updated
    ''' otherwise, all in one transaction.
    ''' </summary>
    Private Shared Function GetUpsertSFRecords() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function UpsertSFRecords(FishList, GoodInsert, BadInsert){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           for(var i = 0; i < FishList.length; i++){")
            .AppendLine("               if(i == FishList.length - 1){")
            ' A FishID that is null, undefined or '' means the record is new. Because the
            ' comparison is loose, a FishID of 0 also equals '' and takes the insert branch.
            .AppendLine("                   if (FishList[i].FishID == null || FishList[i].FishID == undefined || FishList[i].FishID == '') {")
            .AppendLine("                       transaction.executeSql(")
            .AppendLine("                           'INSERT INTO fish(trip_id, latitude, longitude, time, hart_code, species_name, released, marked, weight, length, girth, preditor, pieces, pounds, dna_sample, condition_of_fish, traps, fish_type, soak, location_name)' + ")
            .AppendLine("                           'VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?);', ")
            .AppendLine("                           [FishList[i].TripID, FishList[i].Latitude, FishList[i].Longitude, ToDBDateTime(FishList[i].Time), FishList[i].HartCode, FishList[i].SpeciesName, FishList[i].Released, FishList[i].Marked, FishList[i].Weight, FishList[i].Length, FishList[i].Girth, FishList[i].Preditor, FishList[i].Pieces, FishList[i].Pounds, FishList[i].DNASample, FishList[i].ConditionOfFish, FishList[i].Traps, FishList[i].FishType, FishList[i].Soak, FishList[i].LocationName], ")
            .AppendLine("                           GoodInsert, ")
            .AppendLine("                           BadInsert")
            .AppendLine("                       );")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       transaction.executeSql(")
            ' The update path changes only pieces, traps and soak. Every other field in the object
            ' is ignored for an existing fish.
            .AppendLine("                           'UPDATE fish SET pieces = ?, traps = ?, soak = ? WHERE fish_id = ?;', ")
            .AppendLine("                           [FishList[i].Pieces, FishList[i].Traps, FishList[i].Soak, FishList[i].FishID], ")
            .AppendLine("                           GoodInsert, ")
            .AppendLine("                           BadInsert")
            .AppendLine("                       );")
            .AppendLine("                   }")
            .AppendLine("               } else {")
            .AppendLine("                   if (FishList[i].FishID == null || FishList[i].FishID == undefined || FishList[i].FishID == '') {")
            .AppendLine("                       transaction.executeSql(")
            .AppendLine("                           'INSERT INTO fish(trip_id, latitude, longitude, time, hart_code, species_name, released, marked, weight, length, girth, preditor, pieces, pounds, dna_sample, condition_of_fish, traps, fish_type, soak, location_name)' + ")
            .AppendLine("                           'VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?);', ")
            .AppendLine("                           [FishList[i].TripID, FishList[i].Latitude, FishList[i].Longitude, ToDBDateTime(FishList[i].Time), FishList[i].HartCode, FishList[i].SpeciesName, FishList[i].Released, FishList[i].Marked, FishList[i].Weight, FishList[i].Length, FishList[i].Girth, FishList[i].Preditor, FishList[i].Pieces, FishList[i].Pounds, FishList[i].DNASample, FishList[i].ConditionOfFish, FishList[i].Traps, FishList[i].FishType, FishList[i].Soak, FishList[i].LocationName], ")
            ' As in InsertRecords, only the final statement reports success through GoodInsert,
            ' and every statement reports failure through BadInsert.
            .AppendLine("                           null, ")
            .AppendLine("                           BadInsert")
            .AppendLine("                       );")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       transaction.executeSql(")
            .AppendLine("                           'UPDATE fish SET pieces = ?, traps = ?, soak = ? WHERE fish_id = ?;', ")
            .AppendLine("                           [FishList[i].Pieces, FishList[i].Traps, FishList[i].Soak, FishList[i].FishID], ")
            .AppendLine("                           null, ")
            .AppendLine("                           BadInsert")
            .AppendLine("                       );")
            .AppendLine("                   }")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the batch writer that stores each object's Marked value against its FishID in one
    ''' transaction.
    ''' </summary>
    Private Shared Function UpdateMarks() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function UpdateMarks(FishList, GoodUpdate, BadUpdate) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           for(var i = 0; i < FishList.length; i++) {")
            ' Only the last update carries GoodUpdate, so it fires at most once, and never for an
            ' empty FishList. Every update carries BadUpdate.
            .AppendLine("               if(i == FishList.length - 1) {")
            .AppendLine("                   transaction.executeSql(")
            .AppendLine("                       'UPDATE fish SET marked = ? WHERE fish_id = ?;', ")
            .AppendLine("                       [FishList[i].Marked, FishList[i].FishID], ")
            .AppendLine("                       GoodUpdate, ")
            .AppendLine("                       BadUpdate")
            .AppendLine("                   );")
            .AppendLine("               } else {")
            .AppendLine("                   transaction.executeSql(")
            .AppendLine("                       'UPDATE fish SET marked = ? WHERE fish_id = ?;', ")
            .AppendLine("                       [FishList[i].Marked, FishList[i].FishID], ")
            .AppendLine("                       null, ")
            .AppendLine("                       BadUpdate")
            .AppendLine("                   );")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the writer that stores the sample and condition fields of one fish. The callback
    ''' parameters are named GoodInsert and BadInsert even though the statement is an UPDATE.
    ''' </summary>
    Private Shared Function GetUpdateSample() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function(FishID, DNASample, ConditionOfFish, GoodInsert, BadInsert) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' The statement changes only dna_sample and condition_of_fish. An unknown FishID
            ' updates no rows, and the success callback still runs.
            .AppendLine("               'UPDATE fish SET dna_sample = ?, condition_of_fish = ? WHERE fish_id = ?;', ")
            .AppendLine("               [DNASample, ConditionOfFish, FishID], ")
            .AppendLine("               GoodInsert, ")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Builds the single-fish delete. The callbacks are passed straight to executeSql.
    ''' </summary>
    Private Shared Function GetDeleteRecord() As String
        Dim ret As New Text.StringBuilder("")
        With ret
            .AppendLine("function(FishID, GoodDelete, BadDelete) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' A FishID that matches nothing deletes no rows, and GoodDelete is still called.
            .AppendLine("               'DELETE FROM fish WHERE fish_id = ?;', ")
            .AppendLine("               [FishID], ")
            .AppendLine("               GoodDelete, ")
            .AppendLine("               BadDelete")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Returns the fixed identifier "mobilefish" required by MobileBrokerInterface.
    ''' </summary>
    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return ("mobilefish")
    End Function
End Class
