Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.IO
Imports System.Text

''' <summary>
''' Small HTTP server for the handheld browser. StartListening accepts connections one at a time.
''' AcceptCallback and ReadCallback collect the request text, and HandleConnection picks a reply
''' from the requested file name. SendHeader sends the headers, SendHeaderCallback sends the body,
''' and SendCallback closes the socket and sets AllDone so the next connection can be accepted.
''' </summary>
Public Class OnWaterServer

    Private Delegate Sub HideProgressBarDelegate()
    ''' <summary>
    ''' Set True when a manifest is served. While it stays True, every later HandleConnection call
    ''' steps the progress bar and stores StepProgressBar's return value here, so stepping stops
    ''' once that call returns False.
    ''' </summary>
    Private SyncingManifest As Boolean = False
    Private m_Mainform As HomePageForm = Nothing
    Private Pages As List(Of MobileFormInterface)
    Private Brokers As List(Of MobileBrokerInterface)
    ''' <summary>
    ''' Gets ReportProgress(1) for each page, broker or style asset served and ReportProgress(0)
    ''' when a manifest starts. The worker must have WorkerReportsProgress enabled, or
    ''' ReportProgress throws.
    ''' </summary>
    Private m_BGWorker As System.ComponentModel.BackgroundWorker = Nothing

    ''' <summary>
    ''' Keeps references to the caller's lists. GetWebPage matches request names against them and
    ''' passes them to SynchForm.
    ''' </summary>
    Public Sub New(ByVal Pages As List(Of MobileFormInterface), ByVal Brokers As List(Of MobileBrokerInterface), _
    ByVal HomePage As HomePageForm, ByVal BGWorker As System.ComponentModel.BackgroundWorker)

        Me.Pages = Pages
        Me.Brokers = Brokers
        m_Mainform = HomePage
        m_BGWorker = BGWorker

    End Sub

    ''' <summary>
    ''' The accept loop blocks on this event after each BeginAccept. Every path that ends a
    ''' connection must call Set, or no further connection is accepted.
    ''' </summary>
    Private AllDone As ManualResetEvent = New ManualResetEvent(False)

    ''' <summary>
    ''' Never returns normally: the loop below runs until an exception is thrown. Bind and Listen
    ''' failures are swallowed by the empty Catch, so the method then just returns.
    ''' </summary>
    Public Sub StartListening()

        Dim Bytes(1024) As Byte
        Dim ipaddress As IPAddress
        Dim hostname As String
        Dim ipHostInfo As IPHostEntry
        Dim localEndPoint As IPEndPoint
        Dim listener As Socket
        Dim MCB As MobileConfigBroker
        Dim MC As MobileConfig
        Dim port As Integer = NullInt

        ' A saved MobileConfig record decides the address and port. Without one, the host's own
        ' addresses and a fixed port are used.
        MCB = New MobileConfigBroker
        MC = MCB.GetRecord
        ' Establish the local endpoint for the socket.

        ipaddress = Nothing

        hostname = Dns.GetHostName
        ipHostInfo = Dns.GetHostEntry(hostname)

        If MC IsNot Nothing Then
            ' This parse is outside the Try, so a malformed configured address throws
            ' FormatException to the caller.
            ipaddress = System.Net.IPAddress.Parse(MC.IpAddress)
            port = MC.Port
        Else
            ipaddress = ipHostInfo.AddressList(0)

            For x As Integer = 0 To ipHostInfo.AddressList.Count - 1
                If ipHostInfo.AddressList(x).AddressFamily = AddressFamily.InterNetwork Then
                    ipaddress = ipHostInfo.AddressList(x)

                End If
            Next

            ' Port used when no configuration record exists.
            port = 1111

        End If

        localEndPoint = New IPEndPoint(ipaddress, port)

        ' Create a TCP/IP socket.
        listener = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

        ' Bind the socket to the local endpoint and listen for incoming connections.
        Try
            listener.Bind(localEndPoint)
            ' Up to 100 pending connections are queued by the OS while one is being served.
            listener.Listen(100)

            ' Reset, BeginAccept, then WaitOne. AllDone is set only when a connection finishes
            ' (send done, error or rejection), so requests are served strictly one after another.
            While True
                ' Set the event to nonsignaled state.
                AllDone.Reset()

                ' Start an asynchronous socket to listen for connections.
                listener.BeginAccept(New AsyncCallback(AddressOf AcceptCallback), listener)

                ' Wait until a connection is made before continuing.
                AllDone.WaitOne()

            End While

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread. Each connection gets its own StateObject, so the received text
    ''' is not shared. AllDone is left unset here, so the loop stays blocked until the reply is
    ''' done.
    ''' </summary>
    Private Sub AcceptCallback(ByVal AR As IAsyncResult)

        Dim listener As Socket = DirectCast(AR.AsyncState, Socket)
        Dim Handler As Socket = listener.EndAccept(AR)
        Dim State As New StateObject

        State.WorkSocket = Handler

        Handler.BeginReceive(State.ByteArr, 0, StateObject.BUFFER_SIZE, 0, New AsyncCallback(AddressOf ReadCallback), State)

    End Sub

    ''' <summary>
    ''' Called once per received chunk. The chunk is appended as ASCII to the connection's builder,
    ''' and the whole accumulated text is re-examined each time to decide whether to reply, keep
    ''' reading or drop the connection.
    ''' </summary>
    Private Sub ReadCallback(ByVal AR As IAsyncResult)
        Dim Content As String = String.Empty
        Dim Lines() As String
        Dim BytesRead As Integer
        Dim State As StateObject = DirectCast(AR.AsyncState, StateObject)
        Dim Handler As Socket = State.WorkSocket

        ' A receive error ends the connection and releases the accept loop.
        Try
            BytesRead = Handler.EndReceive(AR)
        Catch ex As SocketException
            Handler.Close()
            AllDone.Set()
            Return
        End Try

        If BytesRead > 0 Then

            State.StringBuilder.Append(Encoding.ASCII.GetString(State.ByteArr, 0, BytesRead))
            Content = State.StringBuilder.ToString

            ' Splitting on CR only leaves a leading LF on every line after the first, which is why
            ' the checks below trim each line.
            Lines = Content.Split(Chr(13))

            ' A GET is answered as soon as the accumulated text starts with "GET", without waiting
            ' for more of the headers.
            If Content.Length > 4 AndAlso Content.Substring(0, 3).ToUpper = "GET" Then
                HandleConnection(Handler, Content)

            ElseIf Content.ToUpper.StartsWith("POST") AndAlso Content.ToUpper.Contains("CONTENT-LENGTH:") = False Then
                ' The headers seen so far lack Content-Length, so the next chunk is read into the
                ' same builder.
                Handler.BeginReceive(State.ByteArr, 0, StateObject.BUFFER_SIZE, 0, New AsyncCallback(AddressOf ReadCallback), State)

            ElseIf Content.ToUpper.StartsWith("POST") AndAlso Content.ToUpper.Contains("CONTENT-LENGTH:") = True Then
                Dim I As Integer
                Dim ContentLength As Integer = 0
                For I = 0 To Lines.Length - 1
                    If Lines(I).Trim.ToLower.StartsWith("content-length:") = True Then
                        ' Val yields 0 for non-numeric text, so a bad value makes the request
                        ' count as complete below.
                        ContentLength = Val(Lines(I).Trim.Remove(0, "content-length:".Length).Trim)
                        Exit For

                    End If
                Next

                ' The body is recognised only when the last line starts with "type" and the line
                ' before it is blank. Example: "...Content-Length: 12\r\n\r\ntype=abc&x=1" ends in
                ' lines "\n" and "\ntype=abc&x=1". These trim to "" and a 12-character body, and
                ' 12 >= 12 triggers the reply.
                Dim PostBody As String = ""
                If Lines.Length > 1 Then
                    If Lines(Lines.Length - 1).Trim.StartsWith("type") AndAlso Lines(Lines.Length - 2).Trim = "" Then
                        PostBody = Lines(Lines.Length - 1).Trim

                    End If
                End If

                If PostBody.Length >= ContentLength Then
                    ' The full request text, headers included, is handed on, not just the body.
                    HandleConnection(Handler, Content)

                Else
                    Handler.BeginReceive(State.ByteArr, 0, StateObject.BUFFER_SIZE, 0, New AsyncCallback(AddressOf ReadCallback), State)

                End If
            Else
                ' Neither GET nor POST: the text is logged, the socket is closed and the loop is
                ' released.
                LogException(Content)
                Handler.Shutdown(SocketShutdown.Both)
                Handler.Close()
                AllDone.Set()

            End If
        Else
            ' Zero bytes means the peer stopped sending. Whatever was gathered is still answered,
            ' for example a POST whose body never matched the "type" rule.
            If State.StringBuilder.ToString.Length > 0 Then
                HandleConnection(Handler, State.StringBuilder.ToString)

            Else
                LogException("Shouldn't be here")
                Handler.Shutdown(SocketShutdown.Both)
                Handler.Close()
                AllDone.Set()

            End If
        End If
      
    End Sub

    ''' <summary>
    ''' Parses the request line, maps the last path segment to a MIME type and routes to page text,
    ''' an image file or a POST handler. Each reply goes through SendHeader, whose callbacks finish
    ''' the connection.
    ''' </summary>
    Private Sub HandleConnection(ByVal Handler As Socket, ByVal Content As String)

        Dim I As Integer = 0

        Dim URI As String
        Dim Request As String
        Dim MimeType As String
        Dim MimeBytes() As Byte
        Dim TotBytes As Integer
        Dim RequestText As String
        Dim ReceiveBytes() As Byte
        Dim HttpVersion As String

        Dim Data As String = ""

        ReDim ReceiveBytes(1024)


        RequestText = Content
        ' The version is taken as the 8 characters starting at "HTTP", such as "HTTP/1.1". If it
        ' is absent or cut short, the connection is closed and the loop released.
        I = RequestText.IndexOf("HTTP", 1)
        If I < 0 OrElse I + 8 > RequestText.Length Then
            Handler.Shutdown(SocketShutdown.Both)
            Handler.Close()
            AllDone.Set()
            Return
        End If
        HttpVersion = RequestText.Substring(I, 8)

        If Mid(LCase(RequestText), 1, 3) <> "get" And Mid(LCase(RequestText), 1, 4) <> "post" Then
            MsgBox(Mid(LCase(RequestText), 1, 4))
            Handler.Shutdown(SocketShutdown.Both)
            Handler.Close()
            Return
        End If

        ' Extract the Requested Type and URI from the initial GET/POST Request line:
        URI = RequestText.Substring(0, I - 1) '	Get the URI from the request line
        URI.Replace("\\", "/")  '	Replace \ characters with /.

        ' A path with no dot and no trailing slash gets one, so Request comes out empty and
        ' becomes index.html. For example, "GET /foo" becomes "GET /foo/".
        If URI.IndexOf(".") < 1 AndAlso URI.EndsWith("/") = False Then
            URI += "/"

        End If

        ' Only the text after the last slash is kept, so folders are ignored. For example, "POST
        ' /x/sync.php" gives "sync.php".
        I = URI.LastIndexOf("/") + 1
        Request = URI.Substring(I)

        If Request.Length = 0 Then
            Request = "index.html"
        End If


        ' An unrecognised extension gets a 404 with an empty body.
        MimeType = GetMimeType(Request)
        If MimeType = "" Then
            SendHeader(Handler, HttpVersion, "", 0, " 404 Not Found", New Byte() {})
            Return
        End If

        ' Once a manifest has been served, each following request advances the bar.
        If SyncingManifest = True Then
            SyncingManifest = m_Mainform.StepProgressBar
        End If

        ' Get the MIME content type and send it with the reply header:
        If MimeType <> "text/php" And MimeType <> "image/png" And MimeType <> "image/jpeg" _
        And MimeType <> "image/gif" Then
            'get the page string
            '	MimeBytes is usually text:
            MimeBytes = StringToByteArr(GetWebPage(Request))
            '	Content-length
            TotBytes = MimeBytes.Length
            ' Content-Length is the UTF-8 byte count, not the character count, so non-ASCII text
            ' is measured correctly.
            SendHeader(Handler, HttpVersion, MimeType, TotBytes, " 200 OK", MimeBytes)

        ElseIf MimeType = "image/png" Or MimeType = "image/jpeg" Or MimeType = "image/gif" Then

            ' Image bytes come straight from the images folder. GetImage throws when the name
            ' resolves outside it or the file is missing.
            MimeBytes = GetImage(Request)
            TotBytes = MimeBytes.Length
            SendHeader(Handler, HttpVersion, MimeType, TotBytes, " 200 OK", MimeBytes)

        Else
            'get the post string 
            Dim RetVal As String
            ' ".php" requests are given the whole request text. A non-empty result goes back as
            ' text/xml, and an empty one gets a 404.
            RetVal = ProcessPage(Request, Content)
            If RetVal <> "" Then
                MimeBytes = StringToByteArr(RetVal)
                TotBytes = MimeBytes.Length
                SendHeader(Handler, HttpVersion, "text/xml", TotBytes, " 200 OK", MimeBytes)
            Else
                SendHeader(Handler, HttpVersion, "", 0, " 404 Not Found", New Byte() {})
            End If
        End If

    End Sub

    ''' <summary>
    ''' Path.GetFullPath collapses ".." segments before the prefix check. A name such as "..\x.png"
    ''' therefore resolves outside the folder and raises FileNotFoundException instead of being
    ''' opened.
    ''' </summary>
    Private Function GetImage(ByVal FileName As String) As Byte()
        Dim f As FileStream
        Dim RetVal() As Byte

        Dim ImageFolder As String = Path.GetFullPath(GetApplicationPath() & "\MobileHandheld\images\")
        Dim ImagePath As String = Path.GetFullPath(ImageFolder & FileName)

        If Not ImagePath.StartsWith(ImageFolder, StringComparison.OrdinalIgnoreCase) Then
            Throw New FileNotFoundException("Image not found", FileName)
        End If

        f = New FileStream(ImagePath, FileMode.Open, FileAccess.Read)
        ' VB array bounds are inclusive, so an upper bound of Length-1 gives exactly Length bytes.
        ' For example, a 2048-byte file gives RetVal(0 To 2047).
        ReDim RetVal(CInt(f.Length) - 1)
        f.Read(RetVal, 0, f.Length)
        f.Close()

        Return RetVal

    End Function
    ''' <summary>
    ''' The timer fires on a thread-pool thread. When InvokeRequired is True, the method re-enters
    ''' itself on the UI thread through Invoke, where the control can be changed.
    ''' </summary>
    Private Sub HideProgressBar()
        If m_Mainform.ProgressBar.InvokeRequired Then
            Dim d As New HideProgressBarDelegate(AddressOf HideProgressBar)
            m_Mainform.ProgressBar.Invoke(d)
        Else
            m_Mainform.ProgressBar.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Resolves a requested file name case-insensitively. Page assets come first, then broker
    ''' scripts, then fixed names. Unknown names show a dialog and return "", which HandleConnection
    ''' sends as a 200 with an empty body.
    ''' </summary>
    Public Function GetWebPage(ByVal WebPage As String, Optional ByVal OutputFiles As Boolean = False) As String
        Dim I As Integer
        Dim J As Integer

        ' Each call creates a one-shot timer: a due time of 10000 ms and a period of -1 mean no
        ' repeat. It hides the progress bar 10 seconds later.
        m_Timer = New Timer(tcb, Nothing, 10000, -1)

        ' The first page whose name plus .html, .css or .js matches wins. SelectedDevice "Mammal"
        ' selects that page's alternate variant.
        For I = 0 To Pages.Count - 1
            Dim ATempPage As MobileFormInterface

            ATempPage = Pages(I)
            If WebPage.ToUpper = ATempPage.GetName.ToUpper & ".HTML" Then
                m_BGWorker.ReportProgress(1)
                If SelectedDevice = "Mammal" Then
                    Return ATempPage.GetMammalHTML
                Else
                    Return ATempPage.GetHTML
                End If
            ElseIf WebPage.ToUpper = ATempPage.GetName.ToUpper & ".CSS" Then
                m_BGWorker.ReportProgress(1)
                If SelectedDevice = "Mammal" Then
                    Return ATempPage.GetMammalCSS
                Else
                    Return ATempPage.GetCSS
                End If
            ElseIf WebPage.ToUpper = ATempPage.GetName.ToUpper & ".JS" Then
                m_BGWorker.ReportProgress(1)
                If SelectedDevice = "Mammal" Then
                    Return ATempPage.GetMammalJS
                Else
                    Return ATempPage.GetJS
                End If
            End If

            ATempPage = Nothing

        Next

        'is it possible the Mobile Broker.js page.
        If WebPage.ToUpper.Contains(".JS") = True Then
            ' Broker scripts are checked only for names containing ".JS" and only after all pages,
            ' so a page with the same name takes precedence.
            For J = 0 To Brokers.Count - 1
                Dim ATempBroker As MobileBrokerInterface

                ATempBroker = Brokers(J)
                If WebPage.ToUpper = ATempBroker.GetName.ToUpper & ".JS" Then
                    m_BGWorker.ReportProgress(1)
                    Return ATempBroker.GetJS
                End If

                ATempBroker = Nothing

            Next

        End If

        Select Case WebPage.ToUpper
            Case "CACHE.MANIFEST"
                Dim ASynchForm As SynchForm

                ' Starts per-request progress stepping in HandleConnection and reports 0 to the
                ' worker. SETUPCACHE.MANIFEST below differs only in passing True to GetManifest.
                SyncingManifest = True
                m_BGWorker.ReportProgress(0)

                ASynchForm = New SynchForm
                Return ASynchForm.GetManifest(Pages, Brokers, False)

            Case "SETUPCACHE.MANIFEST"
                Dim ASynchForm As SynchForm

                SyncingManifest = True
                m_BGWorker.ReportProgress(0)

                ASynchForm = New SynchForm
                Return ASynchForm.GetManifest(Pages, Brokers, True)

            Case "GLOBALJS.JS"
                Dim ASynchForm As SynchForm

                ASynchForm = New SynchForm
                ' OutputFiles is passed through, so callers other than the HTTP path can request
                ' file output.
                Return ASynchForm.GetGlobalJS(Pages, OutputFiles)

            Case "GLOBALCSS.CSS"
                Dim ASynchForm As SynchForm

                ASynchForm = New SynchForm
                Return ASynchForm.GetGlobalCSS

            Case "JQUERY.JS"
                Return SynchForm.GetJQuery

            Case "JQTOUCH.MIN.CSS"
                Return SynchForm.GetjQTouchMinCSS

            Case "THEME.MIN.CSS"
                Return SynchForm.GetThemeMinCSS

            Case "JQTOUCH.MIN.JS"
                Return SynchForm.GetjQTouchMinJS

            Case "INDEX.HTML"
                ' The bar gets one step per page and per broker. For example, 5 pages and 3
                ' brokers give 8 steps.
                m_Mainform.SetupProgressBar(Pages.Count + Brokers.Count)
                Return SynchForm.GetIndexPage(Pages, Brokers)

            Case "SYNC.JS"
                Dim AMobileSyncManager As MobileSyncManager

                AMobileSyncManager = New MobileSyncManager
                Return AMobileSyncManager.GetSyncJS(OutputFiles)

            Case "UTILITY.JS"
                Return SynchForm.GetUtilityJS

            Case "JQUERY.MOBILE1.2.0.MIN.JS"
                Return My.Resources.jquery_mobile1_2_0_min1

            Case "JQUERY.MOBILE1.2.0.MIN.CSS"
                Return My.Resources.jquery_mobile1_2_0_min

            Case "JQUERY1.8.2.MIN.JS"
                Return My.Resources.jquery1_8_2_min

            Case "SPECIES.TXT"
                Return My.Resources.Species

            Case "PARTY.TXT"
                Return My.Resources.Party

            Case "PROGRAMS.TXT"
                Return My.Resources.Programs
            Case Else
                ' ShowDialog is modal: the socket thread waits here until the dialog is closed,
                ' and only then is the empty reply sent.
                MessageForm.Message = "Unknown Webpage: " & WebPage
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.ShowDialog()

        End Select

        Return ""

    End Function

    ''' <summary>
    ''' GetBytes never writes a byte-order mark, so the byte count matches exactly what is sent.
    ''' </summary>
    Private Function StringToByteArr(ByVal str As String) As Byte()
        Dim utf8 As New System.Text.UTF8Encoding

        Return utf8.GetBytes(str)
    End Function

    ''' <summary>
    ''' Same as SendHeader but with Content-Type fixed to text/xml. It completes through the same
    ''' callbacks.
    ''' </summary>
    Private Sub SendPHPData(ByVal Handler As Socket, ByVal HttpVersion As String, ByVal TotBytes As Integer, ByVal StatusCode As String, ByVal Info As Byte())

        Dim Str As String = ""
        Dim ByteData As Byte()
        Dim SendWebPage As SendWebPage

        Str += HttpVersion + StatusCode + vbCrLf
        Str += "Server: BRAVETRA Rec ELog" & vbCrLf
        Str += "Content-Type: text/xml" & vbCrLf
        Str += "Accept-Ranges: bytes" & vbCrLf
        Str += "Content-Length: " & TotBytes & vbCrLf & vbCrLf

        ' Convert the string data to byte data using ASCII encoding.
        ByteData = System.Text.Encoding.ASCII.GetBytes(Str)

        SendWebPage = New SendWebPage
        SendWebPage.Handler = Handler
        SendWebPage.Info = Info

        Handler.BeginSend(ByteData, 0, ByteData.Length, 0, AddressOf SendHeaderCallback, SendWebPage)

    End Sub

    ''' <summary>
    ''' The header lines end with a blank line (two CRLFs) before the body. StatusCode carries its
    ''' own leading space, for example "HTTP/1.1" + " 200 OK". The body travels in SendWebPage until
    ''' the header send completes.
    ''' </summary>
    Private Sub SendHeader(ByVal Handler As Socket, ByVal HttpVersion As String, ByVal MIMEHeader As String, ByVal TotBytes As Integer, ByVal StatusCode As String, ByVal Info As Byte())

        Dim Str As String = ""
        Dim ByteData As Byte()
        Dim SendWebPage As SendWebPage

        ' The 404 replies pass an empty type and so are labelled text/html.
        If MIMEHeader.Length = 0 Then
            MIMEHeader = "text/html"  ' Use the default MIME type if none was found above
        End If

        Str += HttpVersion + StatusCode + vbCrLf
        Str += "Server: BRAVETRA Rec ELog" & vbCrLf
        Str += "Content-Type: " & MIMEHeader & vbCrLf
        Str += "Accept-Ranges: bytes" & vbCrLf
        Str += "Content-Length: " & TotBytes & vbCrLf & vbCrLf

        ' Convert the string data to byte data using ASCII encoding.
        ByteData = System.Text.Encoding.ASCII.GetBytes(Str)

        SendWebPage = New SendWebPage
        SendWebPage.Handler = Handler
        SendWebPage.Info = Info

        Handler.BeginSend(ByteData, 0, ByteData.Length, 0, AddressOf SendHeaderCallback, SendWebPage)

    End Sub

    ''' <summary>
    ''' Sends the body only after the header send has completed, so the two never interleave. On
    ''' failure it closes the socket and releases the accept loop.
    ''' </summary>
    Private Sub SendHeaderCallback(ByVal AR As IAsyncResult)

        Try

            Dim Handler As System.Net.Sockets.Socket
            Dim SendWebPage As SendWebPage = DirectCast(AR.AsyncState, SendWebPage)

            Handler = SendWebPage.Handler
            Handler.EndSend(AR)

            ' Everything has been sent for the header, so send the actual web page:
            Handler.BeginSend(SendWebPage.Info, 0, SendWebPage.Info.Length, 0, AddressOf SendCallback, Handler)
        Catch ex As Exception
            DirectCast(AR.AsyncState, SendWebPage).Handler.Close()
            AllDone.Set()
        End Try

    End Sub

    ''' <summary>
    ''' Normal end of every served connection: shut down, close, and let the accept loop take the
    ''' next client.
    ''' </summary>
    Private Sub SendCallback(ByVal AR As IAsyncResult)
        Try

            Dim byteCount As Integer
            Dim handler As Socket = CType(AR.AsyncState, Socket)

            byteCount = handler.EndSend(AR)

            handler.Shutdown(SocketShutdown.Both)
            handler.Close()
            AllDone.Set()

        Catch ex As Exception
            LogException(ex.Message)
            CType(AR.AsyncState, Socket).Close()
            AllDone.Set()

        End Try

    End Sub

    ''' <summary>
    ''' The extension is the text after the last dot, and it is used only when the first dot is not
    ''' at index 0. For example, "a.b.png" gives "png", while ".css" gives "" and is logged. Note
    ''' that "ico" is labelled image/png and "txt" is labelled text/html.
    ''' </summary>
    Private Shared Function GetMimeType(ByVal Filename As String) As String

        Dim Extension As String

        If Filename.IndexOf(".") > 0 And Filename.IndexOf(".") < Filename.Length Then
            Extension = Mid(Filename, InStrRev(Filename, ".") + 1)
        Else
            Extension = ""
        End If

        Select Case Extension.ToLower
            Case "htm", "html"
                Return "text/html"
            Case "js"
                Return "application/javascript"
            Case "txt"
                Return "text/html"
            Case "jpg"
                Return "image/jpeg"
            Case "jpeg"
                Return "image/jpeg"
            Case "gif"
                Return "image/gif"
            Case "manifest"
                Return "text/cache-manifest"
            Case "css"
                Return "text/css"
            Case "php"
                Return "text/php"
            Case "png"
                Return "image/png"
            Case "ico"
                Return "image/png"
            Case Else
                LogException("Unknown Mime Type: " & Filename)

        End Select

        Return ""

    End Function

    ''' <summary>
    ''' Two POST endpoints. SYNC.PHP passes the full request text and AllDone to ImportRecords.
    ''' Unknown names are logged with the request and return "", which becomes a 404.
    ''' </summary>
    Private Function ProcessPage(ByVal Page As String, ByVal Data As String) As String

        Dim MobileSyncManager As MobileSyncManager

        Select Case Page.ToUpper
            Case "SYNC.PHP"
                'mobileget and mobile send
                MobileSyncManager = New MobileSyncManager

                Return MobileSyncManager.ImportRecords(Data, AllDone)

            Case "MOBILEGET.PHP"
                MobileSyncManager = New MobileSyncManager

                Return MobileSyncManager.GetMobileGetRecords

            Case Else
                LogException("Unknown Post: " & Page & " - " & Data)

        End Select

        Return ""

    End Function

    ''' <summary>
    ''' State object that carries the socket and body bytes from SendHeader to SendHeaderCallback.
    ''' </summary>
    Friend Class SendWebPage
        Private m_Handler As System.Net.Sockets.Socket
        Private m_Header As String
        Private m_Info As Byte()

        Public Property Handler()
            Get
                Return m_Handler
            End Get

            Set(ByVal value)

                m_Handler = value

            End Set
        End Property

        Public Property Info() As Byte()
            Get
                Return m_Info
            End Get

            Set(ByVal value() As Byte)

                m_Info = value

            End Set
        End Property

    End Class

    Public Function SavePages(ByVal FolderPath As String) As Boolean

    End Function

    ''' <summary>
    ''' Holds the latest one-shot timer so that it stays referenced until it fires.
    ''' </summary>
    Private m_Timer As Timer
    ''' <summary>
    ''' Initialised at construction and bound to this instance's HideProgressBar. GetWebPage reuses
    ''' it for every timer.
    ''' </summary>
    Private tcb As TimerCallback = AddressOf HideProgressBar
End Class
