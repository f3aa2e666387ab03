''' <summary>
''' Generates the JavaScript source of a SettingBroker constructor that reads and writes the setting
''' table of a browser SQL database. The table is treated as holding a single row: the update
''' methods carry no WHERE clause and so change every row, while GetCurrentSetting passes on only
''' the last row it reads. GetJS joins a row-to-object mapper with the function text from each
''' public Shared builder, and GetName supplies this broker's key. Outcomes reach the caller only
''' through the callbacks it passes in.
''' </summary>
Public Class MobileSettings
    Implements MobileBrokerInterface

    ''' <summary>
    ''' Each builder's text follows "this.X = " directly, so it must be a single function
    ''' expression.
    ''' </summary>
    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function SettingBroker(){")

            'This subfunction converts a sql row into a Setting object and is shared by all Get functions
            .AppendLine("   this.GetSetting = function(row) {")
            .AppendLine("                       var setting = new Object();")
            ' UseGPSClock and the hour offset pass through as stored, with no conversion to
            ' boolean or number.
            .AppendLine("                       setting.UseGPSClock = row.use_gps_clock;")
            .AppendLine("                       setting.HoursFromGreenwichMeanTime  =row.hours_from_greenwich_mean_time;")
            .AppendLine("                       setting.DateTimeStamp = DBDateTimeToDate(row.date_time_stamp);")
            .AppendLine("                       setting.LocationName = row.location_name;")
            ' GPSRequired becomes true only when the stored value is the string 'true'.
            .AppendLine("                       setting.GPSRequired = (row.gps_required == 'true');")
            .AppendLine("                       setting.GetType = 'Setting';")
            .AppendLine("                       return setting;")
            .AppendLine("                     };")

            ' The insert and update methods return false right away, before their SQL has run; the
            ' real outcome arrives later through their callbacks.
            .AppendLine("   this.InsertSetting = " & InsertSetting() & ";")
            .AppendLine("   this.UpdateSetting = " & UpdateSetting() & ";")
            .AppendLine("   this.GetCurrentSetting = " & GetCurrentSetting() & ";")
            .AppendLine("   this.UpdateGPSRequired = " & UpdateGPSRequired() & ";")
            .AppendLine("   this.UpdateLocation = " & UpdateLocation() & ";")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    Public Shared Function InsertSetting() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function InsertSetting(UseGPSClock,HoursFromGreenwichMeanTime, DateTimeStamp,LocationName, GPSRequired, GoodInsert, BadInsert){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'INSERT INTO setting(use_gps_clock,hours_from_greenwich_mean_time,date_time_stamp, location_name,gps_required) ' + ")
            ' The timestamp is normalised through SQLite DATETIME here, whereas UpdateSetting
            ' stores the converted value directly.
            .AppendLine("               'VALUES(?,?,DATETIME(?),?,?);', ")
            .AppendLine("               [UseGPSClock,HoursFromGreenwichMeanTime,ToDBDateTime(DateTimeStamp), LocationName, GPSRequired],")
            .AppendLine("               GoodInsert,")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    Public Shared Function UpdateSetting() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function UpdateSetting(UseGPSClock,HoursFromGreenwichMeanTime, DateTimeStamp,LocationName,GPSRequired, GoodUpdate, BadUpdate){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            ' With no WHERE clause, every row of setting is overwritten with the same values.
            .AppendLine("               'UPDATE setting SET use_gps_clock = ?,hours_from_greenwich_mean_time = ?, date_time_stamp = ?, location_name = ?, gps_required = ?;',")
            .AppendLine("               [UseGPSClock,HoursFromGreenwichMeanTime,ToDBDateTime(DateTimeStamp),LocationName, GPSRequired],")
            .AppendLine("               GoodUpdate,")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Changes only the GPS requirement, in every setting row, leaving the other fields intact.
    ''' </summary>
    Public Shared Function UpdateGPSRequired() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function UpdateGPSRequired(GPSRequired, GoodUpdate, BadUpdate){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'UPDATE setting SET gps_required = ?;',")
            .AppendLine("               [GPSRequired],")
            .AppendLine("               GoodUpdate,")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Changes only the location name, in every setting row.
    ''' </summary>
    Public Shared Function UpdateLocation() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function UpdateLocation(LocationName, GoodUpdate, BadUpdate){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'UPDATE setting SET location_name = ?;',")
            .AppendLine("               [LocationName],")
            .AppendLine("               GoodUpdate,")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("   return false;")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    Public Shared Function GetCurrentSetting() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function (ResultFunction){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM setting;', ")
            .AppendLine("               [],")
            .AppendLine("               function(transaction,result){")
            ' Left undefined, so ResultFunction receives undefined before any setting is inserted;
            ' with several rows it gets the last one read.
            .AppendLine("                   var setting;")
            .AppendLine("                   var settingBroker = new SettingBroker();")
            .AppendLine("                   for(var i=0;i<result.rows.length;i++){")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       setting = settingBroker.GetSetting(row);")
            .AppendLine("                   }")
            .AppendLine("               ResultFunction(setting);")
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
    ''' Returns the fixed key for this broker, which must not clash with the keys of the other
    ''' brokers.
    ''' </summary>
    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobilesettings"
    End Function

End Class
