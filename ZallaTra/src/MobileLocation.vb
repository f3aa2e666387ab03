''' <summary>
''' Emits a LocationBroker constructor for the local location table, whose rows pair a location name
''' with a stat area and a sub area. GetLocation maps a row into an object tagged with GetType
''' 'Location'. GetRecords, GetAreas and GetRecordsByStatSub each run a SELECT and pass an array to
''' a callback, while UpdateRecords applies a batch of deletions and insertions in one transaction.
''' The readers return false at once, before their query finishes, so data reaches callers only
''' through ResultFunction. GetRecords and GetRecordsByStatSub create a new LocationBroker inside
''' the result callback to reach GetLocation, so the constructor must remain reachable globally.
''' </summary>
Public Class MobileLocation : Implements MobileBrokerInterface
#Region "Javascript"

    Public Overloads Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            .AppendLine("function LocationBroker() {")
            .AppendLine("   this.GetLocation = function(row) {")
            .AppendLine("               var Location = new Object();")
            .AppendLine("               Location.LocationName = row.location_name;")
            .AppendLine("               Location.StatArea = row.stat_area;")
            .AppendLine("               Location.SubArea = row.sub_area;")
            ' GetType is a plain string property naming the object's kind, not a method.
            .AppendLine("               Location.GetType = 'Location';")
            .AppendLine("               return Location; ")
            .AppendLine("               };")
            .AppendLine("   this.GetRecords = " & GetRecords() & ";")
            .AppendLine("   this.GetAreas = " & GetAreas() & ";")
            .AppendLine("   this.GetRecordsByStatSub = " & GetRecordsByStatSub() & ";")
            .AppendLine("   this.UpdateRecords = " & UpdateRecords() & ";")
            .AppendLine("}")
        End With
        Return ReturnString.ToString
    End Function

    ''' <summary>
    ''' Get the javascript method for getting records.
    ''' </summary>
    ''' <returns>The method as a string.</returns>
    ''' <remarks></remarks>
    Private Shared Function GetRecords() As String
        ' Returns every location sorted by location_name; an empty table gives an empty array.
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            .AppendLine("function (ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM location ORDER BY location_name;', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var LocationList = new Array();")
            .AppendLine("                   var locationBroker = new LocationBroker();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++){")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       LocationList[i] = locationBroker.GetLocation(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(LocationList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            ' The false is returned before the transaction has run and carries no result; callers
            ' must wait for ResultFunction.
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return ReturnString.ToString
    End Function

    ''' <summary>
    ''' Returns one entry for each distinct combination of stat_area, sub_area and the derived area,
    ''' each entry carrying Area, StatArea and SubArea.
    ''' </summary>
    Private Shared Function GetAreas() As String
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            .AppendLine("function (ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' area is sub_area unless sub_area is NULL or 'All', in which case it falls back to
            ' stat_area. The \' sequences are JavaScript escapes that put single quotes into the
            ' SQL text.
            .AppendLine("               'SELECT DISTINCT stat_area, sub_area, COALESCE(NULLIF(sub_area, \'All\'), stat_area) AS area ' + ")
            .AppendLine("               'FROM location ' + ")
            ' Sorting uses SQLite's cast of the leading digits, then the length with dashes
            ' removed, so a stat area sorts before its sub areas: '101' and '101-10' both cast to
            ' 101, and length 3 comes before length 5.
            .AppendLine("               'ORDER BY CAST(area AS Integer), Length(Replace(area, \'-\', \'\'));', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var AreaList = new Array();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       AreaList[i] = new Object();")
            .AppendLine("                       AreaList[i].Area = row.area;")
            .AppendLine("                       AreaList[i].StatArea = row.stat_area;")
            .AppendLine("                       AreaList[i].SubArea = row.sub_area;")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(AreaList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return ReturnString.ToString
    End Function

    ''' <summary>
    ''' Filters on stat_area alone, or on stat_area and sub_area when SubArea is given; the != null
    ''' test treats undefined as absent too, so the argument may be omitted. Both values are bound
    ''' as parameters, and with no ORDER BY the rows come back in whatever order the database
    ''' returns them.
    ''' </summary>
    Private Shared Function GetRecordsByStatSub() As String
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            .AppendLine("function (StatArea, SubArea, ResultFunction) {")
            .AppendLine("   db.transaction (")
            .AppendLine("       function(transaction) {")
            .AppendLine("           var Where = 'WHERE stat_area = ?';")
            .AppendLine("           var Params = new Array();")
            .AppendLine("           Params[0] = StatArea;")
            .AppendLine("           if(SubArea != null) {")
            .AppendLine("               Where = Where + ' AND sub_area = ?';")
            .AppendLine("               Params[1] = SubArea;")
            .AppendLine("           }")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM location ' + Where,")
            .AppendLine("               Params, ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var locationBroker = new LocationBroker();")
            .AppendLine("                   var LocationList = new Array();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       LocationList[i] = locationBroker.GetLocation(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(LocationList);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return ReturnString.ToString
    End Function

    ''' <summary>
    ''' Gets the update records java script method.
    ''' </summary>
    ''' <returns>javascript as string</returns>
    ''' <remarks></remarks>
    Private Shared Function UpdateRecords() As String
        ' Applies DeleteList and then LocationList inside one db.transaction, deleting by
        ' LocationName and inserting each location with INSERT OR IGNORE, so a row that breaks a
        ' uniqueness constraint is skipped instead of failing. Only the last queued statement gets
        ' a success callback, so GoodSave fires once, when that statement succeeds. BadSave is the
        ' error callback of every statement and may fire more than once.
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            .AppendLine("function(LocationList, DeleteList, GoodSave, BadSave) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           for(var i = 0; i < DeleteList.length; i++) {")
            ' The final delete carries GoodSave only when no inserts follow. Example: with two
            ' deletes and no inserts, i = 0 satisfies 0 < 1 and gets null, and i = 1 fails both
            ' tests and gets GoodSave. When there are any inserts, every delete gets null. If both
            ' lists are empty, no statement runs and neither callback fires.
            .AppendLine("               if(LocationList.length > 0 || i < DeleteList.length - 1) {")
            .AppendLine("                   transaction.executeSql('DELETE FROM location ' + ")
            .AppendLine("                                          'WHERE location_name = ?;', ")
            .AppendLine("                                          [DeleteList[i].LocationName], ")
            .AppendLine("                                          null, BadSave);")
            .AppendLine("               } else {")
            .AppendLine("                   transaction.executeSql('DELETE FROM location ' + ")
            .AppendLine("                                          'WHERE location_name = ?;', ")
            .AppendLine("                                          [DeleteList[i].LocationName], ")
            .AppendLine("                                          GoodSave, BadSave);")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("           for(var i = 0; i < LocationList.length; i++) {")
            ' With three locations, index 2 carries GoodSave and indexes 0 and 1 pass null.
            .AppendLine("               if(i == LocationList.length - 1) {")
            .AppendLine("                   transaction.executeSql('INSERT OR IGNORE INTO location(location_name, stat_area, ' +")
            .AppendLine("                                                                          'sub_area) ' + ")
            .AppendLine("                                          'VALUES(?, ?, ?);', ")
            .AppendLine("                                          [LocationList[i].LocationName, LocationList[i].StatArea, LocationList[i].SubArea], ")
            .AppendLine("                                          GoodSave, ")
            .AppendLine("                                          BadSave);")
            .AppendLine("               } else {")
            .AppendLine("                   transaction.executeSql('INSERT OR IGNORE INTO location(location_name, stat_area, ' +")
            .AppendLine("                                                                          'sub_area) ' + ")
            .AppendLine("                                          'VALUES(?, ?, ?);', ")
            .AppendLine("                                          [LocationList[i].LocationName, LocationList[i].StatArea, LocationList[i].SubArea], ")
            .AppendLine("                                          null, ")
            .AppendLine("                                          BadSave);")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With

        Return ReturnString.ToString
    End Function

#End Region

    ''' <summary>
    ''' Fixed key this broker reports through MobileBrokerInterface.
    ''' </summary>
    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobilelocation"
    End Function
End Class
