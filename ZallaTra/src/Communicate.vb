' Sends email through the EasyMail SMTP component and uploads files over FTP, reporting each
' outcome as a Boolean. SendMessage builds a message with up to two recipients and any
' attachments, and can connect over SSL with a login. SendStandardMessage sends a plain message to
' a single recipient. UploadData pushes one local file into an FTP directory. Known mail failures
' are shown to the user in a message box, other failures are passed to LogException, and the class
' keeps no fields, so calls share no state.
Imports Quiksoft.EasyMail.SMTP
Imports Quiksoft.EasyMail.SSL
Imports System.Net
Imports System.IO

Public Class Communicate

#Region "SendMessage"
    Public Function SendMessage(ByVal [SMTP] As String, ByVal Message As Message, ByVal OutboundSSL As Boolean, ByVal Username As String, ByVal Password As String, ByVal OutboundPort As Integer) As Boolean

        Dim Msg As New Quiksoft.EasyMail.SMTP.EmailMessage
        Dim Server As New SMTPServer([SMTP])
        Dim SMTPComponent As New SMTP
        Dim SSLComponent As New SSL

        Dim MessageBody As New Quiksoft.EasyMail.SMTP.BodyPart

        Msg.Subject = Message.Subject


        ' The recipient field is read as a comma-separated list, but only its first two entries
        ' are used; "a@x,b@y,c@z" sends to a@x and b@y only.
        Dim recs As String() = Message.MessageToEMailAddress.Split(",")

        Msg.Recipients.Add(recs(0))

        ' With a single address, recs(1) is out of range; that exception is logged and the message
        ' still goes to the one recipient.
        Try
            Msg.Recipients.Add(recs(1))
        Catch ex As Exception
            LogException(ex.Message)
        End Try

        Msg.From.Email = Message.MessageFromEMailAddress
        Msg.From.Name = Message.MessageFrom


        Msg.BodyParts.Add(Message.Message)

        For i As Integer = 0 To Message.Attachments.Count - 1
            Msg.Attachments.Add(New Attachment(Message.Attachments(i)))
        Next

        SMTPComponent.SMTPServers.Clear()
        SMTPComponent.SMTPServers.Add(Server)

        ' Set only after Connect returns and cleared after the normal Disconnect, so the Finally
        ' block disconnects only when a failure happened while the SSL connection was open.
        Dim Connected As Boolean = False

        Try

            If OutboundSSL Then
                Server.AuthMode = SMTPAuthMode.LoginTLS
                Server.Account = Username
                Server.Password = Password
                ' A port that is not set (-9999) or 0 selects the default SSL port 465; any other
                ' value is used as the port as given.
                If OutboundPort = NullInt Or OutboundPort = 0 Then
                    Server.Port = 465
                Else
                    Server.Port = OutboundPort
                End If
                SSLComponent.SecureProtocol = SecureProtocol.SMTPOverSSL

                SMTPComponent.Connect(SSLComponent.GetInterface)
                Connected = True

            End If


            ' Without SSL there is no explicit Connect here; Send is given only the server list
            ' set above.
            SMTPComponent.Send(Msg)

            If OutboundSSL Then
                SMTPComponent.Disconnect()
                Connected = False

            End If

            Return True


        Catch ex As LicenseException

            MessageBox.Show("License key error: " & ex.Message)
            Return False


        Catch ex As FileIOException

            MessageBox.Show("File IO error: " & ex.Message)
            Return False

        Catch ex As SMTPAuthenticationException

            MessageBox.Show("SMTP Authentication error: " & ex.Message)
            Return False


        Catch ex As SMTPConnectionException

            MessageBox.Show("Connection error: " & ex.Message)
            Return False

        Catch ex As SMTPProtocolException

            MessageBox.Show("SMTP protocol error: " & ex.Message)
            Return False

        Catch ex As Exception
            LogException(ex.Message)
            Return False
        Finally
            ' Errors from this Disconnect are swallowed so they cannot replace the result already
            ' being returned.
            If Connected Then
                Try
                    SMTPComponent.Disconnect()
                Catch
                End Try
            End If
        End Try

    End Function

    ''' <summary>
    ''' Sends to the whole MessageToEMailAddress as one recipient, with no attachments, SSL or
    ''' login. It has no general Catch, so exceptions outside the five listed types reach the
    ''' caller.
    ''' </summary>
    Public Function SendStandardMessage(ByVal [SMTP] As String, ByVal Message As Message) As Boolean

        Dim Msg As New Quiksoft.EasyMail.SMTP.EmailMessage
        Dim Server As New SMTPServer
        Dim SMTPComponent As New SMTP

        Dim MessageBody As New Quiksoft.EasyMail.SMTP.BodyPart

        Msg.Subject = Message.Subject

        Msg.Recipients.Add(Message.MessageToEMailAddress)

        Msg.From.Email = Message.MessageFromEMailAddress
        Msg.From.Name = Message.MessageFrom


        Msg.BodyParts.Add(Message.Message)


        SMTPComponent.SMTPServers.Clear()
        ' Within this method SMTP names the host-name parameter, not the component type.
        SMTPComponent.SMTPServers.Add(SMTP)

        Try
            SMTPComponent.Send(Msg)
            Return True
        Catch ex As LicenseException

            MessageBox.Show("License key error: " & ex.Message)
            Return False


        Catch ex As FileIOException

            MessageBox.Show("File IO error: " & ex.Message)
            Return False

        Catch ex As SMTPAuthenticationException

            MessageBox.Show("SMTP Authentication error: " & ex.Message)
            Return False


        Catch ex As SMTPConnectionException

            MessageBox.Show("Connection error: " & ex.Message)
            Return False

        Catch ex As SMTPProtocolException

            MessageBox.Show("SMTP protocol error: " & ex.Message)
            Return False

        End Try
    End Function

#End Region

#Region "Upload"


    Public Function UploadData(ByVal FTPPath As String,
                               ByVal Username As String,
                               ByVal Password As String,
                               ByVal FilePath As String) As Boolean

        Dim ftp As FtpWebRequest = Nothing
        Dim Reader As StreamReader = Nothing

        Try
            ' Get the object used to communicate with the server.
            Dim myFileInfo As New System.IO.FileInfo(FilePath)

            ftp = FtpWebRequest.Create(FTPPath & "/" & myFileInfo.Name)
            ftp.Credentials = New NetworkCredential(Username, Password)
            ftp.Method = WebRequestMethods.Ftp.UploadFile

            ' Read the file and upload the file.
            Dim FileBytes As Byte() = System.IO.File.ReadAllBytes(FilePath)


            ' Get the request stream, and write the bytes into it.
            Dim rs As Stream = ftp.GetRequestStream()
            ' The whole file is already in memory at this point. Finally closes the request stream
            ' even if Write throws, and that exception then reaches the outer Catch.
            Try
                rs.Write(FileBytes, 0, FileBytes.Length)
            Finally
                rs.Close()
                rs.Dispose()
            End Try

        Catch ex As Exception
            LogException(ex.Message)
            Return False
        End Try

        Return True
    End Function


#End Region


End Class
