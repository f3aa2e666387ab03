''' <summary>
''' Emits JavaScript that reads guide rows from the client's local SQL database. GetGuide maps one
''' result row to a plain object with GuideName, Phone and Comments, and GuideBroker exposes
''' GetRecords, which queries every guide and passes the mapped list to a callback. The query runs
''' asynchronously through db.transaction, so results exist only inside that callback.
''' </summary>
Public Class MobileGuide : Implements MobileBrokerInterface

    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            .AppendLine("var NewGuide;")
            .AppendLine("function GetGuide(row) {")
            .AppendLine("   var NewGuide = new Object();")
            .AppendLine("   NewGuide.GuideName = row.guide_name;")
            .AppendLine("   NewGuide.Phone = row.phone;")
            .AppendLine("   NewGuide.Comments = row.comments;")
            .AppendLine("   return NewGuide;")
            .AppendLine("}")
            .AppendLine("function GuideBroker() {")
            .AppendLine("   this.GetRecords = " & GetRecords() & ";")
            .AppendLine("}")
        End With
        Return ReturnString.ToString
    End Function

    ''' <summary>
    ''' Get the javascript function for getting guide records.
    ''' </summary>
    ''' <returns>A string containing the javascript method.</returns>
    ''' <remarks></remarks>
    Private Shared Function GetRecords() As String
        ' Rows arrive in guide_name order and keep that order in the list; an empty table yields
        ' an empty array rather than null. The names db, GetGuide and errorHandler are resolved
        ' when the function runs, so the output of GetJS and the page's db and errorHandler must
        ' both be loaded before GetRecords is called.
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            .AppendLine("function(ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM guide ORDER BY guide_name;', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var GuideList = new Array();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++){")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       GuideList[i] = GetGuide(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(GuideList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler ")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")

        End With
        Return ReturnString.ToString
    End Function

#Region "Sync Methods"
    ' Not needed.
#End Region

    ''' <summary>
    ''' Fixed key this broker reports through MobileBrokerInterface.
    ''' </summary>
    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobileguide"
    End Function
End Class
