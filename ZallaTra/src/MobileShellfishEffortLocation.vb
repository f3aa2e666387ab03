' Generates the script for ShellfishEffortLocationBroker, running each statement in its own Web
' SQL transaction on the global db object and reporting through caller callbacks. GetJS splices
' the function expressions from the four private builders into the constructor. GetRecords creates
' a new broker inside its callback to reuse the row mapper. Update matches rows on lodge_name,
' device, start_time and time after converting both times with ToDBDateTime, so the times passed
' in must equal those used at insert. Delete ignores the times and selects the row by rowid
' instead.
Imports System.Text

''' <summary>
''' Produces the script for ShellfishEffortLocationBroker, which holds a row mapper plus read,
''' insert, update and delete for shellfish_effort_location.
''' </summary>
Public Class MobileShellfishEffortLocation
    Implements MobileBrokerInterface
    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim SB As New StringBuilder()
        With SB
            .AppendLine("function ShellfishEffortLocationBroker(){")
            ' Both start_time and time are converted back to dates, while latitude, longitude,
            ' species_name and kind are copied as stored. GetType is a string label.
            .AppendLine("   this.ShellfishEffortLocation = function(row){")
            .AppendLine("                                       var ShellfishEffortLocation = new Object();")
            .AppendLine("                                       ShellfishEffortLocation.LodgeName = row.lodge_name;")
            .AppendLine("                                       ShellfishEffortLocation.Device = row.device;")
            .AppendLine("                                       ShellfishEffortLocation.StartTime = DBDateTimeToDate(row.start_time);")
            .AppendLine("                                       ShellfishEffortLocation.Time = DBDateTimeToDate(row.time);")
            .AppendLine("                                       ShellfishEffortLocation.SpeciesName = row.species_name;")
            .AppendLine("                                       ShellfishEffortLocation.Kind = row.kind;")
            .AppendLine("                                       ShellfishEffortLocation.Latitude = row.latitude;")
            .AppendLine("                                       ShellfishEffortLocation.Longitude = row.longitude;")
            .AppendLine("                                       ShellfishEffortLocation.GetType = 'ShellfishEffortLocation';")
            .AppendLine("                                       return ShellfishEffortLocation;")
            .AppendLine("                                   };")
            .AppendLine("   this.GetRecords = " & GetRecords() & ";")
            .AppendLine("   this.InsertShellfishEffortLocation = " & InsertShellfishEffortLocation() & ";")
            .AppendLine("   this.UpdateShellfishEffortLocation = " & UpdateShellfishEffortLocation() & ";")
            .AppendLine("   this.DeleteShellfishEffortLocation = " & DeleteShellfishEffortLocation() & ";")
            .AppendLine("}")

        End With
        Return SB.ToString()
    End Function
    Private Shared Function GetRecords() As String
        Dim SB As New StringBuilder()
        With SB
            ' Returns false as soon as the transaction is queued, before any row is read. The list
            ' reaches the caller only through ResultFunction: an empty array when the table is
            ' empty, and no call at all when errorHandler handles a failure.
            .AppendLine("function (ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM shellfish_effort_location;', ")
            .AppendLine("               [],")
            .AppendLine("               function (transaction,result) {")
            .AppendLine("                   var ShellfishEfforLocationList = new Array();")
            .AppendLine("                   var shellfisheffortlocationBroker = new ShellfishEffortLocationBroker();")
            .AppendLine("                   for (var i = 0 ; i<result.rows.length; i++){")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       ShellfishEfforLocationList[i] = shellfisheffortlocationBroker.ShellfishEffortLocation(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(ShellfishEfforLocationList);")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")

        End With
        Return SB.ToString()
    End Function
    Private Shared Function InsertShellfishEffortLocation() As String
        Dim SB As New StringBuilder()
        With SB
            ' Takes ten parameters: the eight column values in column order, then the success and
            ' error callbacks, which are handed straight to executeSql.
            .AppendLine("function InsertShellfishEffortLocation(LodgeName, Device, StartTime, Time,SpeciesName, Kind, Latitude, Longitude, GoodInsert, BadInsert){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'INSERT INTO shellfish_effort_location (lodge_name, device, start_time, time, species_name, kind, latitude, longitude) ' + ")
            .AppendLine("               'VALUES(?,?,?,?,?,?,?,?);',")
            ' StartTime and Time go through ToDBDateTime so they are stored in the text form that
            ' DBDateTimeToDate reads back.
            .AppendLine("               [LodgeName, Device, ToDBDateTime(StartTime), ToDBDateTime(Time), SpeciesName, Kind, Latitude, Longitude],")
            .AppendLine("               GoodInsert,")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return SB.ToString()
    End Function
    Private Shared Function UpdateShellfishEffortLocation() As String
        Dim SB As New StringBuilder()
        With SB
            ' Placeholders are bound in order, so the array lists the four SET values first and
            ' the four key values second. Species_name, kind, latitude and longitude fill the
            ' first four placeholders, then lodge_name, device, start_time and time fill the WHERE
            ' clause. When no row has that exact key, nothing changes, but executeSql still
            ' reports success with zero rows affected, so GoodUpdate runs.
            .AppendLine("function UpdateShellfishEffortLocation(LodgeName, Device, StartTime, Time,SpeciesName, Kind, Latitude, Longitude, GoodUpdate, BadUpdate){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'UPDATE shellfish_effort_location SET species_name = ?, kind = ?, latitude = ?, longitude =? ' + ")
            .AppendLine("               'WHERE lodge_name = ? AND device = ? AND start_time = ? AND time = ?;',")
            .AppendLine("               [SpeciesName, Kind, Latitude, Longitude,LodgeName, Device, ToDBDateTime(StartTime), ToDBDateTime(Time)],")
            .AppendLine("               GoodUpdate,")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return SB.ToString()
    End Function
    ''' <summary>
    ''' Deletes the row of the kind inserted last for the lodge and device.
    ''' </summary>
    Private Shared Function DeleteShellfishEffortLocation() As String
        Dim SB As New StringBuilder()
        With SB
            ' The subquery picks the highest rowid among rows matching lodge, device and kind. If
            ' rowids 4 and 9 match, only row 9 is removed, and a second call would remove row 4.
            ' When nothing matches, MAX gives NULL, rowid = NULL matches no row, and GoodDelete
            ' still runs.
            .AppendLine("function DeleteShellfishEffortLocation(LodgeName, Device, Kind, GoodDelete, BadDelete){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DELETE FROM shellfish_effort_location WHERE rowid = (SELECT MAX(rowid) FROM shellfish_effort_location ' + ")
            .AppendLine("               'WHERE lodge_name = ? AND device = ? AND kind = ?);',")
            .AppendLine("               [LodgeName, Device, Kind],")
            .AppendLine("               GoodDelete,")
            .AppendLine("               BadDelete")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return SB.ToString()
    End Function
    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobileshellfisheffortlocation"
    End Function
End Class
