''' <summary>
''' Produces script text for a LogBroker constructor, registered under the name "mobilelog", whose
''' GetLog method copies one log row's columns onto a new plain object.
''' </summary>
Public Class MobileLog : Implements MobileBrokerInterface

    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            .AppendLine("function LogBroker(){")
            ' This only maps a log row to an object tagged 'Log'. The broker runs no queries of
            ' its own.
            .AppendLine("   this.GetLog = function(row){")
            .AppendLine("                   var log = new Object();")
            ' Each property is read from the row by column name without checks, so a column
            ' missing from the row leaves that property undefined.
            .AppendLine("                   log.LogID = row.log_id;")
            .AppendLine("                   log.Title = row.title;")
            .AppendLine("                   log.Program = row.program;")
            .AppendLine("                   log.Procedure = row.procedure;")
            .AppendLine("                   log.DateTimeStamp = row.date_time_stamp;")
            ' GetType holds the string 'Log' as a plain value, not as a method.
            .AppendLine("                   log.GetType = 'Log';")
            .AppendLine("                   return log;")
            .AppendLine("                 }")
            .AppendLine("}")

        End With
        Return ReturnString.ToString
    End Function

    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobilelog"
    End Function
End Class
