''' <summary>
''' Builds, as one string of client-side JavaScript, a GPSBroker constructor and two free functions,
''' ReadGPS and WatchGPS, all wrapping the browser's navigator.geolocation API. GetJS splices in the
''' function expressions produced by the shared helpers, so each GPSBroker instance gets its own
''' copies of HaveGPSPosition, ReadGPS and the two degree-minute-second formatters. The readers
''' follow one pattern: a success callback receives the Position object, a failure callback is told
''' of a geolocation error, and an exception thrown synchronously goes to an optional handler or to
''' an alert. Nothing here runs on the server; the text only takes effect once a page loads it.
''' </summary>
Public Class MobileGPS : Implements MobileBrokerInterface
#Region "Javascript"

    ''' <summary>
    ''' Gets the javascript for the mobile gps broker.
    ''' </summary>
    ''' <returns>String of javascript.</returns>
    ''' <remarks></remarks>
    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        ' The helper results are inserted as anonymous function expressions, so they become
        ' properties of each GPSBroker object rather than globals. The free ReadGPS declared
        ' further down is a separate function from GPSBroker.ReadGPS, with different options and
        ' its own fallback messages.
        Dim JSInit As New System.Text.StringBuilder("")
        With JSInit
            .AppendLine("function GPSBroker() {")
            .AppendLine("   this.HaveGPSPosition = " & HaveGPSPosition() & ";")
            .AppendLine("   this.ReadGPS = " & ReadGPS() & ";")
            .AppendLine("   this.GetLatDegMinSec = " & GetLatDegMinSec() & ";")
            .AppendLine("   this.GetLongDegMinSec = " & GetLongDegMinSec() & ";")
            .AppendLine("}")
            ' The free ReadGPS accepts a cached fix of any age (maximumAge Infinity) and waits up
            ' to 60000 ms for one. On failure BadRead is called with no arguments, whereas the
            ' other readers pass the geolocation error along.
            .AppendLine("function ReadGPS(GoodRead, BadRead, ExHandle) {")
            .AppendLine("   try {")
            .AppendLine("       var opt = new Object();")
            .AppendLine("       opt.timeout = 100000;")
            .AppendLine("       navigator.geolocation.getCurrentPosition(")
            .AppendLine("           function(position){")
            .AppendLine("               GoodRead(position);")
            .AppendLine("           }, ")
            .AppendLine("           function(err) {")
            ' The != null test in JavaScript also treats undefined as absent, so callers may omit
            ' BadRead and ExHandle and pass only GoodRead.
            .AppendLine("               if(BadRead != null){")
            .AppendLine("                   BadRead();")
            .AppendLine("               } else {")
            .AppendLine("                   alert('There was an error reading the gps.');")
            .AppendLine("               }")
            .AppendLine("           },")
            .AppendLine("           {maximumAge:Infinity, timeout:60000}")
            .AppendLine("       );")
            .AppendLine("   } catch(e) {")
            .AppendLine("       if(ExHandle != null){")
            .AppendLine("           ExHandle(e);")
            .AppendLine("       } else {")
            .AppendLine("           alert('Exception: ' + e.message);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")
            ' WatchGPS registers a continuous watch with default options, so GoodRead runs again
            ' for every new position reported until the watch is cleared, and BadRead receives
            ' each error object.
            .AppendLine("function WatchGPS(GoodRead, BadRead, ExHandle) {")
            .AppendLine("   try {")
            .AppendLine("       navigator.geolocation.watchPosition(")
            .AppendLine("           function(position){")
            .AppendLine("               GoodRead(position);")
            .AppendLine("           }, ")
            .AppendLine("           function(error) {")
            .AppendLine("               if(BadRead != null){")
            .AppendLine("                   BadRead(error);")
            .AppendLine("               } else {")
            .AppendLine("                   alert('There was an error reading the gps.');")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       );")
            .AppendLine("   } catch(e) {")
            .AppendLine("       if(ExHandle != null){")
            .AppendLine("           ExHandle(e);")
            .AppendLine("       } else {")
            .AppendLine("           alert('Exception: ' + e.message);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

        End With

        Return JSInit.ToString
    End Function

    ''' <summary>
    ''' The function that gets the gps position.
    ''' </summary>
    ''' <returns>A string of the js function for get gps position.</returns>
    ''' <remarks></remarks>
    Private Shared Function HaveGPSPosition() As String
        ' Requests a fresh, high-accuracy fix (maximumAge 0 refuses any cached position) and
        ' allows 5000 ms, half of what GPSBroker.ReadGPS allows. BadGPS is called directly with
        ' the error, so this reader has no alert fallback on the error path; only the exception
        ' path checks Exc for null.
        Dim JSInit As New System.Text.StringBuilder("")
        With JSInit
            .AppendLine("function(GoodGPS, BadGPS, Exc) {")
            .AppendLine("   try {")
            .AppendLine("       var po = new Object();")
            .AppendLine("       po.enableHighAccuracy = true;")
            .AppendLine("       po.timeout = 5000;")
            .AppendLine("       po.maximumAge = 0;")
            .AppendLine("       navigator.geolocation.getCurrentPosition(")
            .AppendLine("           function(position) {")
            .AppendLine("               GoodGPS(position);")
            .AppendLine("           }, ")
            .AppendLine("           function(error) {")
            .AppendLine("               BadGPS(error);")
            .AppendLine("           }, ")
            .AppendLine("           po")
            .AppendLine("       );")
            .AppendLine("   } catch(e) {")
            .AppendLine("       if(Exc != null) {")
            .AppendLine("           Exc(e);")
            .AppendLine("       } else {")
            .AppendLine("           alert('Exception reading the gps: ' + e.message);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")
        End With

        Return JSInit.ToString
    End Function
    ''' <summary>
    ''' Same request as HaveGPSPosition but with a 10000 ms timeout; when BadRead or Exc is missing,
    ''' the error or exception message is shown in an alert instead.
    ''' </summary>
    Private Shared Function ReadGPS() As String
        Dim JSInit As New System.Text.StringBuilder("")
        With JSInit
            .AppendLine("function(GoodRead, BadRead, Exc) {")
            .AppendLine("   try {")
            .AppendLine("       var po = new Object();")
            .AppendLine("       po.enableHighAccuracy = true;")
            .AppendLine("       po.timeout = 10000;")
            .AppendLine("       po.maximumAge = 0;")
            .AppendLine("       navigator.geolocation.getCurrentPosition(")
            .AppendLine("           function(position) {")
            .AppendLine("               GoodRead(position);")
            .AppendLine("           }, ")
            .AppendLine("           function(error) {")
            .AppendLine("               if(BadRead == null) {")
            .AppendLine("                   alert('Error reading the gps: ' + error.message);")
            .AppendLine("               } else {")
            .AppendLine("                   BadRead(error);")
            .AppendLine("               }")
            .AppendLine("           }, ")
            .AppendLine("           po")
            .AppendLine("       );")
            .AppendLine("   } catch(e) {")
            .AppendLine("       if(Exc == null) {")
            .AppendLine("           alert('Error reading the gps: ' + e.message);")
            .AppendLine("       } else {")
            .AppendLine("           Exc(e);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")
        End With

        Return JSInit.ToString
    End Function

    ''' <summary>
    ''' Converts signed decimal degrees to an HTML string of degrees, minutes and seconds followed
    ''' by a hemisphere letter. Whole parts are taken by cutting the number's string form at the
    ''' decimal point rather than with Math.floor, and the fractional remainder is scaled by 60 at
    ''' each step.
    ''' </summary>
    Private Shared Function GetLatDegMinSec() As String
        Dim JSInit As New System.Text.StringBuilder("")
        With JSInit
            .AppendLine("function(Latitude) {")
            .AppendLine("   var Dir = 'N';")
            .AppendLine("   if(Latitude < 0) {")
            .AppendLine("       Dir = 'S';")
            .AppendLine("   }")
            .AppendLine("   var LatStr = '' + Math.abs(Latitude);")
            ' Example: -33.8675 gives Dir 'S' and Deg '33'; the remainder 0.8675 times 60 is
            ' 52.05, so Min is '52'; the remaining 0.05 times 60 rounds Sec to 3, giving 33
            ' degrees 52 minutes 3 seconds S.
            .AppendLine("   var Deg = LatStr.indexOf('.') < 0 ? LatStr : LatStr.substr(0, LatStr.indexOf('.'));")
            .AppendLine("   var Dec = Math.abs(Latitude) - parseInt(Deg);")
            .AppendLine("   var MinStr = '' + (Dec * 60);")
            .AppendLine("   var Min = MinStr.indexOf('.') < 0 ? MinStr : MinStr.substr(0, MinStr.indexOf('.'));")
            .AppendLine("   Dec = parseFloat(MinStr) - parseInt(Min);")
            .AppendLine("   var Sec = Math.round(Dec * 60);")
            ' Rounding can produce 60 seconds, which is carried into minutes (Min becomes a number
            ' here), and a resulting 60 minutes is carried into degrees. Example: 10.99999 gives
            ' Min '59' and Sec round(59.964) = 60, so Sec becomes 0 and Min 60, then Min 0 and Deg
            ' 11.
            .AppendLine("   if(Sec == 60) { Sec = 0; Min = parseInt(Min) + 1; }")
            .AppendLine("   if(Min == 60) { Min = 0; Deg = parseInt(Deg) + 1; }")
            ' Returns HTML markup: &deg; and &nbsp; entities, a JavaScript-escaped apostrophe
            ' after the minutes and a doubled VB quote that emits one double-quote after the
            ' seconds, so the result must be inserted as HTML, not as plain text.
            .AppendLine("   return Deg + '&deg;&nbsp;' + Min + '\'&nbsp;' + Sec + '""&nbsp;' + Dir;")
            .AppendLine("}")
        End With
        Return JSInit.ToString
    End Function

    ''' <summary>
    ''' Same algorithm as GetLatDegMinSec with E/W in place of N/S; any change to the rounding or
    ''' the carrying must be made in both.
    ''' </summary>
    Private Shared Function GetLongDegMinSec() As String
        Dim JSInit As New System.Text.StringBuilder("")
        With JSInit
            .AppendLine("function(Longitude) {")
            .AppendLine("   var Dir = 'E';")
            .AppendLine("   if(Longitude < 0) {")
            .AppendLine("       Dir = 'W';")
            .AppendLine("   }")
            .AppendLine("   var LongStr = '' + Math.abs(Longitude);")
            .AppendLine("   var Deg = LongStr.indexOf('.') < 0 ? LongStr : LongStr.substr(0, LongStr.indexOf('.'));")
            .AppendLine("   var Dec = Math.abs(Longitude) - parseInt(Deg);")
            .AppendLine("   var MinStr = '' + (Dec * 60);")
            .AppendLine("   var Min = MinStr.indexOf('.') < 0 ? MinStr : MinStr.substr(0, MinStr.indexOf('.'));")
            .AppendLine("   Dec = parseFloat(MinStr) - parseInt(Min);")
            .AppendLine("   var Sec = Math.round(Dec * 60);")
            .AppendLine("   if(Sec == 60) { Sec = 0; Min = parseInt(Min) + 1; }")
            .AppendLine("   if(Min == 60) { Min = 0; Deg = parseInt(Deg) + 1; }")
            .AppendLine("   return Deg + '&deg;&nbsp;' + Min + '\'&nbsp;' + Sec + '""&nbsp;' + Dir;")
            .AppendLine("}")
        End With
        Return JSInit.ToString
    End Function
#End Region

    ''' <summary>
    ''' Fixed key this broker reports through MobileBrokerInterface.
    ''' </summary>
    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobilegps"
    End Function
End Class
