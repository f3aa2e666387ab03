' Stand-in for the tablet device that exchanges trips with the desktop over TCP (the tablet's own
' program is not part of this project). It connects to the desktop's listener and answers one
' exchange as TabletSynchManager expects: to "Import <lodge>" it answers "Start" and keeps the XML
' the desktop then sends; to "Export <lodge>" it sends the trip XML file it was given and keeps the
' desktop's reply ("SUCCESSFUL" or "FAIL").
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Public Class TabletPeer
    Public ReadOnly Host As String
    Public ReadOnly Port As Integer
    ''' <summary>The trip XML (root RED2) sent when the desktop asks the tablet to export.</summary>
    Public Property TripFile As String
    ''' <summary>What the last exchange carried: the desktop's command, the XML received, its reply.</summary>
    Public Property Command As String
    Public Property Received As String
    Public Property Reply As String

    Public Sub New(ByVal Host As String, ByVal Port As Integer, ByVal TripFile As String)
        Me.Host = Host
        Me.Port = Port
        Me.TripFile = TripFile
    End Sub

    ''' <summary>Connects (retrying while the desktop is not yet listening, up to Seconds) and answers one exchange.</summary>
    Public Function Exchange(Optional ByVal Seconds As Integer = 30) As String
        Dim client As TcpClient = Nothing
        Dim until As Date = Now.AddSeconds(Seconds)
        Do
            Try
                client = New TcpClient(Host, Port)
            Catch ex As SocketException
                If Now > until Then Throw
                Threading.Thread.Sleep(200)
            End Try
        Loop While client Is Nothing
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim buffer(255) As Byte
            Command = Encoding.ASCII.GetString(buffer, 0, stream.Read(buffer, 0, buffer.Length))
            If Command.StartsWith("Import ") Then
                Send(stream, "Start")
                Received = New StreamReader(stream, Encoding.ASCII).ReadToEnd()
            ElseIf Command.StartsWith("Export ") Then
                ' The desktop reads 256 bytes at a time and stops at a read that ends with "</RED2>",
                ' so the closing tag must not be split over two reads.
                Dim xml As String = File.ReadAllText(TripFile).TrimEnd()
                While xml.Length Mod 256 > 0 AndAlso xml.Length Mod 256 < 7
                    xml = xml.Insert(xml.Length - 7, " ")
                End While
                Send(stream, xml)
                Reply = New StreamReader(stream, Encoding.ASCII).ReadToEnd()
            End If
        End Using
        Return Command
    End Function

    Private Shared Sub Send(ByVal stream As NetworkStream, ByVal text As String)
        Dim bytes As Byte() = Encoding.ASCII.GetBytes(text)
        stream.Write(bytes, 0, bytes.Length)
    End Sub
End Class

''' <summary>
''' Console start: TabletPeer.exe [host:port [trip.xml [folder]]], by default 127.0.0.1:8000, the
''' desktop's listener as the Mobile Config address names it, trip.xml and the current folder. It
''' answers exchanges one after another and keeps each XML received as received-N.xml in folder.
''' </summary>
Public Module TabletPeerProgram
    Public Sub Main(ByVal args As String())
        Dim address As String() = If(args.Length > 0, args(0), "127.0.0.1:8000").Split(":"c)
        Dim peer As New TabletPeer(address(0), CInt(address(1)), If(args.Length > 1, args(1), "trip.xml"))
        Dim folder As String = If(args.Length > 2, args(2), ".")
        For n As Integer = 1 To Integer.MaxValue
            Try
                Console.WriteLine("waiting for the desktop at " & peer.Host & ":" & peer.Port)
                peer.Exchange(Integer.MaxValue \ 2)
                If peer.Command.StartsWith("Import ") Then
                    File.WriteAllText(Path.Combine(folder, "received-" & n & ".xml"), peer.Received)
                    Console.WriteLine(peer.Command & ": kept " & peer.Received.Length & " characters in received-" & n & ".xml")
                Else
                    Console.WriteLine(peer.Command & ": sent " & peer.TripFile & ", the desktop replied " & peer.Reply)
                End If
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
            Threading.Thread.Sleep(1000)
        Next
    End Sub
End Module
