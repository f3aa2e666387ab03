Imports System.Text

''' <summary>
''' Per-connection receive state that ReadCallback carries across repeated receives until the
''' request is complete.
''' </summary>
Public Class StateObject

    Public WorkSocket As System.Net.Sockets.Socket = Nothing
    Public Const BUFFER_SIZE As Integer = 1024
    ''' <summary>
    ''' The bound is BUFFER_SIZE, so the array holds 1025 bytes. Receives fill at most 1024 of them.
    ''' </summary>
    Public ByteArr(BUFFER_SIZE) As Byte
    Public StringBuilder As New StringBuilder("")

End Class
