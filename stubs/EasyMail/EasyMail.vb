' Stand-in for Quiksoft EasyMail .NET (SMTP and SSL, plus the licence key holders of POP3 and Parse).
' A replacement, not the product: SMTP.Send hands the message on to MailKit's SmtpClient, so it goes to
' the SMTP server the program's email settings name, over SSL from the first byte (SSL on connect) after
' Connect with the SSL interface, else in plain text. License.Key only stores what it is given.
Imports System.IO
Imports MailKit.Net.Smtp
Imports MailKit.Security
Imports MimeKit

Namespace Quiksoft.EasyMail.SMTP

    Public Class License
        Public Shared Property Key As String
    End Class

    Public Class LicenseException
        Inherits Exception
    End Class

    Public Class FileIOException
        Inherits Exception
        Public Sub New(ByVal Message As String, ByVal Inner As Exception)
            MyBase.New(Message, Inner)
        End Sub
    End Class

    Public Class SMTPAuthenticationException
        Inherits Exception
        Public Sub New(ByVal Message As String, ByVal Inner As Exception)
            MyBase.New(Message, Inner)
        End Sub
    End Class

    Public Class SMTPConnectionException
        Inherits Exception
        Public Sub New(ByVal Message As String, ByVal Inner As Exception)
            MyBase.New(Message, Inner)
        End Sub
    End Class

    Public Class SMTPProtocolException
        Inherits Exception
        Public Sub New(ByVal Message As String, ByVal Inner As Exception)
            MyBase.New(Message, Inner)
        End Sub
    End Class

    Public Class Address
        Public Property Email As String
        Public Property Name As String
    End Class

    Public Class BodyPart
    End Class

    Public Class Attachment
        Public ReadOnly FileName As String
        Public Sub New(ByVal FileName As String)
            Me.FileName = FileName
        End Sub
    End Class

    Public Class EmailMessage
        Public Property Subject As String
        Public ReadOnly From As New Address
        Public ReadOnly Recipients As New List(Of String)
        ''' <summary>Text parts; they are sent joined by line breaks as the plain-text body.</summary>
        Public ReadOnly BodyParts As New List(Of String)
        Public ReadOnly Attachments As New List(Of Attachment)
    End Class

    Public Enum SMTPAuthMode
        None
        LoginTLS
    End Enum

    Public Class SMTPServer
        Public Property Name As String
        Public Property Port As Integer = 25
        Public Property AuthMode As SMTPAuthMode
        Public Property Account As String
        Public Property Password As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal Name As String)
            Me.Name = Name
        End Sub
    End Class

    Public Class SMTPServerCollection
        Inherits List(Of SMTPServer)
        Public Overloads Sub Add(ByVal Name As String)
            Add(New SMTPServer(Name))
        End Sub
    End Class

    Public Class SMTP
        Public ReadOnly SMTPServers As New SMTPServerCollection
        Private m_SSL As Object

        ''' <summary>Given an SSL interface (SMTPOverSSL), later sends go over SSL from the first byte.</summary>
        Public Sub Connect(ByVal SSLInterface As Object)
            m_SSL = SSLInterface
        End Sub

        Public Sub Disconnect()
            m_SSL = Nothing
        End Sub

        ''' <summary>Sends through the first server in SMTPServers; mail errors come back as the EasyMail exceptions.</summary>
        Public Sub Send(ByVal Msg As EmailMessage)
            Dim Server As SMTPServer = SMTPServers(0)
            Dim Mail As New MimeMessage
            Mail.From.Add(New MailboxAddress(Msg.From.Name, Msg.From.Email))
            For Each Recipient As String In Msg.Recipients
                Mail.To.AddRange(InternetAddressList.Parse(Recipient))
            Next
            Mail.Subject = Msg.Subject
            Dim Body As New BodyBuilder With {.TextBody = String.Join(vbCrLf, Msg.BodyParts)}
            Try
                For Each Item As Attachment In Msg.Attachments
                    Body.Attachments.Add(Path.GetFileName(Item.FileName), File.ReadAllBytes(Item.FileName))
                Next
            Catch ex As IOException
                Throw New FileIOException(ex.Message, ex)
            End Try
            Mail.Body = Body.ToMessageBody()
            Using Client As New SmtpClient
                Try
                    Client.Connect(Server.Name, Server.Port, If(m_SSL IsNot Nothing, SecureSocketOptions.SslOnConnect, SecureSocketOptions.None))
                    If Server.AuthMode <> SMTPAuthMode.None AndAlso Server.Account <> "" Then Client.Authenticate(Server.Account, Server.Password)
                    Client.Send(Mail)
                    Client.Disconnect(True)
                Catch ex As Exception When TypeOf ex Is AuthenticationException OrElse (TypeOf ex Is SmtpCommandException AndAlso DirectCast(ex, SmtpCommandException).StatusCode = SmtpStatusCode.AuthenticationRequired)
                    Throw New SMTPAuthenticationException(ex.Message, ex)
                Catch ex As Exception When TypeOf ex Is Net.Sockets.SocketException OrElse TypeOf ex Is IOException OrElse TypeOf ex Is SslHandshakeException
                    Throw New SMTPConnectionException(ex.Message, ex)
                Catch ex As Exception When TypeOf ex Is SmtpCommandException OrElse TypeOf ex Is SmtpProtocolException
                    Throw New SMTPProtocolException(ex.Message, ex)
                End Try
            End Using
        End Sub
    End Class

End Namespace

Namespace Quiksoft.EasyMail.SSL

    Public Class License
        Public Shared Property Key As String
    End Class

    Public Enum SecureProtocol
        SMTPOverSSL
    End Enum

    Public Class SSL
        Public Property SecureProtocol As SecureProtocol

        Public Function GetInterface() As Object
            Return Me
        End Function
    End Class

End Namespace

Namespace Quiksoft.EasyMail.POP3
    Public Class License
        Public Shared Property Key As String
    End Class
End Namespace

Namespace Quiksoft.EasyMail.Parse
    Public Class License
        Public Shared Property Key As String
    End Class
End Namespace
