' Generates the script for a ShellfishEffortBroker constructor, which maps shellfish_effort rows
' to objects and inserts new effort records through Web SQL. GetJS writes the mapper and splices
' in the function expression returned by InsertShellfishEffort. The generated code expects db,
' ToDBDateTime and DBDateTimeToDate to be defined globally where it runs.
Imports System.Text

Public Class MobileShellfishEffort
    Implements MobileBrokerInterface

    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim SB As New StringBuilder()
        With SB
            .AppendLine("function ShellfishEffortBroker(){")
            ' Both time columns go through DBDateTimeToDate. GetType is set to a plain string that
            ' labels the object's kind; it is not a method.
            .AppendLine("   this.ShellfishEffort = function (row) {")
            .AppendLine("                               var ShellfishEffort = new Object();")
            .AppendLine("                               ShellfishEffort.LodgeName = row.lodge_name;")
            .AppendLine("                               ShellfishEffort.Device = row.device;")
            .AppendLine("                               ShellfishEffort.StartTime = DBDateTimeToDate(row.start_time);")
            .AppendLine("                               ShellfishEffort.EndTime = DBDateTimeToDate(row.end_time);")
            .AppendLine("                               ShellfishEffort.PercentComplete = row.percent_complete;")
            .AppendLine("                               ShellfishEffort.GetType = 'ShellfishEffort';")
            .AppendLine("                               return ShellfishEffort;")
            .AppendLine("                           };")
            .AppendLine("   this.InsertShellfishEffort = " & InsertShellfishEffort() & ";")
            .AppendLine("}")
        End With
        Return SB.ToString()
    End Function

    Public Function InsertShellfishEffort() As String
        Dim SB As New StringBuilder()
        With SB
            ' This is a named function expression, so the name is bound only inside its own body,
            ' and callers reach it through the broker's InsertShellfishEffort property.
            .AppendLine("function InsertShellfishEffort(LodgeName, Device, StartTime, EndTime, PercentComplete, GoodInsert, BadInsert){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'INSERT INTO shellfish_effort(lodge_name, device, start_time, end_time, percent_complete) ' + ")
            .AppendLine("               'VALUES(?,?,?,?,?);', ")
            ' Values must stay in the column order above. GoodInsert and BadInsert go straight to
            ' executeSql, so a failure calls BadInsert rather than errorHandler.
            .AppendLine("               [LodgeName, Device, ToDBDateTime(StartTime), ToDBDateTime(EndTime), PercentComplete],")
            .AppendLine("               GoodInsert,")
            .AppendLine("               BadInsert")
            .AppendLine("               );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return SB.ToString()
    End Function
    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobileshellfisheffort"
    End Function
End Class
