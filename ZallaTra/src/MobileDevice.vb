''' <summary>
''' Builds the client script for a DeviceBroker over the device table, which holds the one row
''' naming this handheld. Splash, Setup, SetupDevice and SfSurveyEnd read it; SetupDevice writes it.
''' </summary>
Public Class MobileDevice
    Implements MobileBrokerInterface

    ''' <summary>
    ''' GetJS builds the DeviceBroker constructor. Each helper below returns one anonymous function
    ''' expression, which is spliced in as a property value followed by ";". A helper's text must
    ''' therefore not end in its own semicolon.
    ''' </summary>
    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function DeviceBroker(){")
            .AppendLine("   this.GetDevice = function(row) {")
            ' GetDevice copies only device_id and device_name, so date_time_stamp never reaches
            ' the returned object.
            .AppendLine("                       var device = new Object();")
            .AppendLine("                       device.DeviceID = row.device_id;")
            .AppendLine("                       device.DeviceName = row.device_name;")
            .AppendLine("                       return device;")
            .AppendLine("                     };")
            ' The spliced functions use db, errorHandler and ToDBDateTime as free names, so they
            ' resolve in the page script that runs this constructor.
            .AppendLine("   this.GetCurrentDevice = " & GetCurrentDevice() & ";")
            .AppendLine("   this.InsertDevice = " & InsertDevice() & ";")
            .AppendLine("   this.UpdateDevice = " & UpdateDevice() & ";")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' Passes the stored device, or null when none has been saved, to ResultFunction.
    ''' </summary>
    Private Shared Function GetCurrentDevice() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function(ResultFunction){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM device;', ")
            .AppendLine("               [],")
            .AppendLine("               function(transaction,result){")
            .AppendLine("                   var device = null;")
            ' A fresh broker is built inside the callback only to reach GetDevice, because "this"
            ' there is not the outer DeviceBroker.
            .AppendLine("                   var deviceBroker = new DeviceBroker();")
            ' The loop keeps overwriting device, so if several rows exist the last row read is the
            ' one passed on.
            .AppendLine("                   for(var i=0;i<result.rows.length;i++){")
            .AppendLine("                       device = deviceBroker.GetDevice(result.rows.item(i));")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(device);")
            .AppendLine("               },")
            ' On a query error, errorHandler runs instead and ResultFunction is never called.
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' The key device_id is made from the insert time in milliseconds (13 digits, within its 16).
    ''' </summary>
    Private Shared Function InsertDevice() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function(DeviceName, DateTimeStamp, GoodInsert, BadInsert){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'INSERT INTO device(device_id, device_name, date_time_stamp) VALUES(?, ?, DATETIME(?));', ")
            ' The millisecond count is joined to '' so it binds as text. DateTimeStamp goes
            ' through ToDBDateTime first, and then DATETIME(?) converts it in SQL.
            .AppendLine("               ['' + new Date().getTime(), DeviceName, ToDBDateTime(DateTimeStamp)],")
            ' The Good and Bad callbacks go straight to executeSql, so they receive executeSql's
            ' own arguments, the transaction plus a result or an error.
            .AppendLine("               GoodInsert,")
            .AppendLine("               BadInsert")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' UpdateDevice rewrites the name and timestamp but leaves device_id as InsertDevice set it.
    ''' </summary>
    Private Shared Function UpdateDevice() As String
        Dim JS As New System.Text.StringBuilder("")
        With JS
            .AppendLine("function(DeviceName, DateTimeStamp, GoodUpdate, BadUpdate){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' No WHERE clause: the table holds the one device row.
            .AppendLine("               'UPDATE device SET device_name = ?, date_time_stamp = DATETIME(?);', ")
            ' The array order must match the placeholders: name first, then timestamp.
            .AppendLine("               [DeviceName, ToDBDateTime(DateTimeStamp)],")
            .AppendLine("               GoodUpdate,")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function

    ''' <summary>
    ''' GetName returns the fixed key that identifies this broker through MobileBrokerInterface.
    ''' </summary>
    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobiledevice"
    End Function
End Class
