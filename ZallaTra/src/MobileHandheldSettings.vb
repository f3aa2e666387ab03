''' <summary>
''' Emits a HandheldSettingsBroker constructor for the local handheld_settings table.
''' GetHandheldSettings turns a result row into an object with SettingID and two booleans, GetRecord
''' reads the table and passes one settings object to a callback, and InsertHandheldSettings adds a
''' row. GetRecord creates a new broker inside its query callback to reuse the row mapper, so the
''' constructor must still be reachable globally when the query completes. Both database operations
''' are asynchronous and report only through their callbacks.
''' </summary>
Public Class MobileHandheldSettings : Implements MobileBrokerInterface
#Region "JAVASCRIPT"
    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim JSInit As New System.Text.StringBuilder("")
        With JSInit
            .AppendLine("function HandheldSettingsBroker() {")
            .AppendLine("   this.GetHandheldSettings = function(row) {")
            .AppendLine("                                   var HandheldSettings = new Object();")
            .AppendLine("                                   HandheldSettings.SettingID = row.setting_id;")
            ' track_dna and track_condition are compared as text without regard to case, so 'True'
            ' or 'TRUE' becomes true and any other string becomes false; the columns are therefore
            ' expected to hold strings rather than numbers.
            .AppendLine("                                   HandheldSettings.TrackDNA = (row.track_dna.toLowerCase() == 'true');")
            .AppendLine("                                   HandheldSettings.TrackCondition = (row.track_condition.toLowerCase() == 'true');")
            .AppendLine("                                   return HandheldSettings;")
            .AppendLine("                               };")
            .AppendLine("   this.GetRecord = " & GetRecord() & ";")
            .AppendLine("   this.InsertHandheldSettings = " & _
                        InsertHandheldSettings() & ";")
            .AppendLine("}")


        End With
        Return JSInit.ToString
    End Function

#End Region

    ''' <summary>
    ''' Fixed key this broker reports through MobileBrokerInterface.
    ''' </summary>
    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobilehandheldsettings"
    End Function

    ''' <summary>
    ''' Get the js method for getting the handheld settings record.
    ''' </summary>
    ''' <returns>Javascript function as string.</returns>
    ''' <remarks></remarks>
    Private Shared Function GetRecord() As String
        ' Every row is mapped in turn but only the last one is kept, so with several rows the
        ' callback gets whichever row the query returns last, and with no rows it gets null.
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            ' The emitted text is a named function expression; the name GetRecord is visible only
            ' inside it and creates no global.
            .AppendLine("function GetRecord(ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM handheld_settings;', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var HandheldSettings = null;")
            .AppendLine("                   var handheldSettingsBroker = new HandheldSettingsBroker();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       HandheldSettings = handheldSettingsBroker.GetHandheldSettings(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(HandheldSettings);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ReturnString.ToString
    End Function

    ''' <summary>
    ''' Gets the js method InsertHandheldSettings.
    ''' </summary>
    ''' <returns>The js method as string.</returns>
    ''' <remarks></remarks>
    Private Shared Function InsertHandheldSettings() As String
        ' Inserts one row per call without looking for an existing one, so repeated calls add rows
        ' and GetRecord then returns the last. The values are bound as parameters in the order
        ' TrackDNA, TrackCondition. GoodInsert and BadInsert are handed straight to executeSql, so
        ' they receive its (transaction, result) and (transaction, error) arguments.
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            .AppendLine("function InsertHandheldSettings(TrackDNA, " & _
                            "TrackCondition, GoodInsert, BadInsert){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'INSERT INTO handheld_settings(" & _
                                                "track_dna, " & _
                                                "track_condition) " & _
                                            "VALUES (?,?);',")
            .AppendLine("               [TrackDNA, TrackCondition],")
            .AppendLine("               GoodInsert,")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With

        Return ReturnString.ToString
    End Function

#Region "Sync Methods"
    ' Not needed.  HandheldSettings is only on handhelds.
#End Region
End Class
