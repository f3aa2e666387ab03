''' <summary>
''' Returns JavaScript source that defines a MyServiceProxy constructor and prototype for calling a
''' remote service over JSONP through jQuery's $.ajax. GetSexCodes hands the GetAllSexCodes method
''' name to the shared _doAjax helper. When data or an error handler is missing, _doAjax substitutes
''' an empty object or the alert-based default handler, then sends a GET to the base URL followed by
''' the method name.
''' </summary>
Public Class MobileCrestManager
    Public Shared Function GetServiceProxy() As String
        Dim sb As New Text.StringBuilder("")

        With sb
            .AppendLine("MyServiceProxy = function() {")
            .AppendLine("   this._baseURL = ""https://crest-service.example/CRESTWS/CrestClientService.svc"";")
            .AppendLine("};")

            .AppendLine("MyServiceProxy.prototype = ")
            .AppendLine("{")
            .AppendLine("   GetSexCodes: function(success, error)")
            .AppendLine("   {")
            .AppendLine("       this._doAjax(""GetAllSexCodes"", null, success, error);")
            .AppendLine("   },")

            .AppendLine("   _defaultErrorHandler: function(xhr, status, error)")
            .AppendLine("   {")
            .AppendLine("       alert('There was an error:' + xhr.statusText);")
            .AppendLine("   },")

            .AppendLine("   _doAjax: function(method, data, fnSuccess, fnError)")
            .AppendLine("   {")
            .AppendLine("       if(!data) data = {};")
            .AppendLine("       if(!fnError) fnError = this._defaultErrorHandler;")
            ' The "?callback=?" suffix lets jQuery insert its generated JSONP callback name. The
            ' success and error functions are passed through unchanged.
            .AppendLine("       $.ajax({type: 'GET', url: this._baseURL + '/' + method + '?callback=?', contentType: ""application/jsonp; charset=utf-8"", dataType: ""jsonp"", UserName: ""demo_user"", Password: ""YOUR_PASSWORD"", success: fnSuccess, error: fnError } );")
            .AppendLine("   }")

            .AppendLine("};")
        End With

        Return sb.ToString
    End Function
End Class
