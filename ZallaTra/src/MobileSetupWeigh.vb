' Generates the client-side script for a SetupWeighBroker constructor, which reads the setup_weigh
' table and counts fish that need weighing through the browser's Web SQL API. GetJS writes the
' constructor and splices in the function expressions built by GetRecords and GetRequiredCount, so
' each builder must return a bare function expression with no trailing semicolon. The generated
' code depends on db, errorHandler and ToDBDateTime being defined globally where the script runs.
' It hands back results only through callbacks, because executeSql is asynchronous.
Imports System.Text

Public Class MobileSetupWeigh
    Implements MobileBrokerInterface

    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim SB As New StringBuilder("")

        With SB
            .AppendLine("function SetupWeighBroker() {")
            ' The row mapper copies only species_name, and GetRecords reuses it for every row.
            .AppendLine("   this.GetSetupWeigh = function(row) {")
            .AppendLine("                           var SetupWeigh = new Object();")
            .AppendLine("                           SetupWeigh.SpeciesName = row.species_name;")
            .AppendLine("                           return SetupWeigh;")
            .AppendLine("                         };")
            .AppendLine("   this.GetRecords = " & GetRecords() & ";")
            .AppendLine("   this.GetRequiredCount = " & GetRequiredCount() & ";")
            .AppendLine("}")
        End With

        Return SB.ToString
    End Function

    Private Shared Function GetRecords() As String
        Dim SB As New StringBuilder("")

        With SB
            ' Calls ResultFunction once with an array of one mapped object per row, or an empty
            ' array when setup_weigh has no rows. On a SQL error, errorHandler runs instead and
            ' ResultFunction is never called.
            .AppendLine("function(ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM setup_weigh;', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            ' A fresh broker is built inside the callback because this generated function holds no
            ' reference to the instance it was assigned to. It relies on the constructor name that
            ' GetJS writes.
            .AppendLine("                   var setupWeighBroker = new SetupWeighBroker();")
            .AppendLine("                   var SetupWeighList = new Array();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       SetupWeighList[i] = setupWeighBroker.GetSetupWeigh(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(SetupWeighList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With

        Return SB.ToString
    End Function

    Private Shared Function GetRequiredCount() As String
        Dim SB As New StringBuilder("")

        With SB
            ' TimeCaught is converted with ToDBDateTime so it compares as the same text stored in
            ' fish.time. The match is exact, so only fish stored at that precise time are counted.
            .AppendLine("function(TimeCaught, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT COUNT(*) AS fish_count FROM fish ' + ")
            .AppendLine("               'WHERE species_name IN (SELECT species_name FROM setup_weigh) AND time = ?;', ")
            .AppendLine("               [ToDBDateTime(TimeCaught)], ")
            .AppendLine("               function(transaction, result) {")
            ' COUNT(*) yields one row, so the loop leaves Count as that row's fish_count, which is
            ' 0 when no fish of a weighed species match.
            .AppendLine("                   var Count;")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       Count = result.rows.item(i).fish_count;")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(Count);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With

        Return SB.ToString
    End Function

    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobilesetupweigh"
    End Function
End Class
