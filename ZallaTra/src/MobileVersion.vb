''' <summary>
''' Produces the JavaScript for a VersionBroker object that reads the highest-numbered row of the
''' version table through the Web SQL API. GetJS defines GetVersion inline as the row mapper and
''' splices in two query functions whose callbacks create a new VersionBroker to reuse it. Both
''' query functions report through ResultFunction. They pass the mapped row on success, undefined
''' when the table is empty, and null when the query fails, for instance when the version table does
''' not exist.
''' </summary>
Public Class MobileVersion
    Implements MobileBrokerInterface
    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("function VersionBroker() {")
            .AppendLine("   this.GetVersion = function(row) {")
            .AppendLine("                               var version = new Object();")
            ' parseInt turns version_number into a number so callers can compare versions
            ' numerically.
            .AppendLine("                               version.VersionNumber = parseInt(row.version_number);")
            .AppendLine("                               version.VersionLabel = row.version_label;")
            .AppendLine("                               version.DateUpdated = DBDateTimeToDate(row.date_updated);")
            .AppendLine("                               return version;")
            .AppendLine("                           };")
            .AppendLine("   this.GetCurrentVersion = " & GetCurrentVersion() & ";")
            .AppendLine("   this.DatabaseCheck = " & GetDatabaseCheck() & ";")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' The generated function's inner name, GetRecordCountByType, is visible only inside its body;
    ''' callers use the GetCurrentVersion property. The loop keeps the last row, so if several rows
    ''' share the maximum version_number, the last one returned wins.
    ''' </summary>
    Private Shared Function GetCurrentVersion() As String
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("function GetRecordCountByType(ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM version ' + ")
            .AppendLine("               'WHERE version_number = (SELECT MAX(version_number) FROM version);', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result){")
            .AppendLine("                   var versionBroker = new VersionBroker();")
            .AppendLine("                   var version;")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       version = versionBroker.GetVersion(result.rows.item(i));")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(version);")
            .AppendLine("               }, ")
            .AppendLine("               function() {")
            .AppendLine("                   ResultFunction(null);")
            .AppendLine("               }")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' Emits the same query and outcomes as GetCurrentVersion. The error callback here declares
    ''' transaction and error parameters but ignores them, so every failure becomes null.
    ''' </summary>
    Private Shared Function GetDatabaseCheck()
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("function(ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM version ' + ")
            .AppendLine("               'WHERE version_number = (SELECT MAX(version_number) FROM version);', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var versionBroker = new VersionBroker();")
            .AppendLine("                   var version;")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       version = versionBroker.GetVersion(result.rows.item(i));")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(version);")
            .AppendLine("               }, ")
            .AppendLine("               function(transaction, error) {")
            .AppendLine("                   ResultFunction(null);")
            .AppendLine("               }")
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
        Return "MobileVersion"
    End Function
End Class
