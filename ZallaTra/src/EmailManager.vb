Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports System.Web

Public Class EmailManager

    Public Function OutlookInstalled() As Boolean
        Try
            ' A running Outlook process counts as installed without creating a COM object.
            Dim outlookProcesses As Process() = Process.GetProcessesByName("OUTLOOK")
            If outlookProcesses.Length > 0 Then
                Return True
            Else
                ' Throws when Outlook is not registered, which leads to the False return; Quit
                ' ensures no instance is left running.
                Dim objApp As New Outlook.Application
                objApp.Quit()
                releaseObject(objApp)
                Return True
            End If
        Catch ex As Exception
            'No outlook is installed on that machine
            LogManager.LogException(ex.Message)
        End Try

        Return False
    End Function

    Public Function ThunderbirdInstalled() As Boolean
        Try
            Dim sLocation As String = Globals.GetThunderBirdPath()
            If sLocation = "" Then
                'thunderbird path not availble
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Return False
        End Try
    End Function

    Private Sub releaseObject(ByVal obj As Object)
        Try
            Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            obj = Nothing
        Finally
            ' Runs even if ReleaseComObject throws.
            GC.Collect()
        End Try
    End Sub

    Public Function CreateEmail(ByVal Message As Message, ByVal UseThunderbird As Boolean) As Boolean
        Dim objApp As Outlook.Application = Nothing

        Try
            If UseThunderbird = True Then
                Return CreateThunderbirdEmail(Message)
            End If

            objApp = New Outlook.Application

            Dim mailItem As Outlook.MailItem = objApp.CreateItem(Outlook.OlItemType.olMailItem)

            ' Outlook separates recipients with semicolons.
            mailItem.To = Message.MessageToEMailAddress.Replace(",", ";")
            mailItem.Subject = Message.Subject
            mailItem.Body = Message.Message

            For Each attachment As String In Message.Attachments
                mailItem.Attachments.Add(attachment)
            Next

            ' The mail is shown as a draft and not sent; Quit is not called here so the draft
            ' window stays open.
            mailItem.Display()

            releaseObject(objApp)

            Return True
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            ' Quit happens only on failure, so no hidden instance remains.
            If Not objApp Is Nothing Then
                objApp.Quit()
                releaseObject(objApp)
            End If
        End Try

        Return False
    End Function

    Private Function CreateThunderbirdEmail(ByVal Message As Message) As Boolean
        Dim sURL As String
        Dim sLocation As String = Globals.GetThunderBirdPath()
        ' Commas separate compose fields in this argument, so commas in recipients become
        ' semicolons. Subject and body are given without quotes and percent-encoded, as Thunderbird
        ' decodes such values, so no comma or quote in them ends the field or the argument.
        sURL = "-compose ""to=" & Message.MessageToEMailAddress.Replace(",", ";") & ",subject=" & Uri.EscapeDataString(Message.Subject) & ",body=" & Uri.EscapeDataString(Message.Message)
        For Each attachment As String In Message.Attachments
            ' Commas in attachment paths are encoded as %2C so they are not read as field
            ' separators, and double quotes as %22 so they do not end the argument.
            sURL &= ",attachment='file:///" & attachment.Replace("\", "/").Replace(",", "%2C").Replace("""", "%22") & "'"
        Next
        sURL &= """"

        Dim p As Process = New Process
        System.Diagnostics.Process.Start(sLocation, sURL)

        Return True
    End Function

End Class
