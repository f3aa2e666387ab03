' Stand-in for Microsoft Office Outlook interop (Microsoft.Office.Interop.Outlook); Outlook is a host
' program that is not on this system. This replacement builds the mail item the program fills in, and
' showing it (Display, the program's hand-over of the draft for sending) writes the message - To,
' Subject, one "Attachment:" line per attached file, a blank line, then the body - to a new text file
' in the outbox folder: the OutlookOutbox environment variable, else the appSettings key OutlookOutbox
' in the program's .config file, else "Outbox" under the working directory.
' Only the members the program calls are here.
Imports System.IO

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
        olAppointmentItem = 1
    End Enum

    Public Class Application
        Public Function CreateItem(ItemType As OlItemType) As Object
            If ItemType = OlItemType.olMailItem Then Return New MailItem
            Return New AppointmentItem
        End Function

        ''' <summary>Nothing runs in the background, so there is nothing to shut down.</summary>
        Public Sub Quit()
        End Sub
    End Class

    ''' <summary>No caller fills in appointments; the type is named by the program's Imports alias.</summary>
    Public Class AppointmentItem
    End Class

    Public Class MailItem
        Public Property [To] As String
        Public Property Subject As String
        Public Property Body As String
        Public ReadOnly Property Attachments As New Attachments

        ''' <summary>Writes the message to its own file in the outbox folder, creating the folder if needed.</summary>
        Public Sub Display()
            Dim folder As String = OutboxFolder()
            Directory.CreateDirectory(folder)
            Dim lines As New List(Of String) From {"To: " & [To], "Subject: " & Subject}
            lines.AddRange(Attachments.Sources.Select(Function(a) "Attachment: " & a))
            lines.Add("")
            lines.Add(Body)
            File.WriteAllLines(Path.Combine(folder, Now.ToString("yyyyMMdd-HHmmss-fff") & "-" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".txt"), lines)
        End Sub

        Private Shared Function OutboxFolder() As String
            Dim folder As String = Environment.GetEnvironmentVariable("OutlookOutbox")
            Dim config As String = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
            If String.IsNullOrEmpty(folder) AndAlso File.Exists(config) Then
                folder = XDocument.Load(config).Descendants("appSettings").Elements("add").
                    Where(Function(e) CStr(e.Attribute("key")) = "OutlookOutbox").Select(Function(e) CStr(e.Attribute("value"))).FirstOrDefault()
            End If
            Return If(String.IsNullOrEmpty(folder), Path.Combine(Directory.GetCurrentDirectory(), "Outbox"), folder)
        End Function
    End Class

    Public Class Attachments
        Friend ReadOnly Sources As New List(Of String)

        ''' <summary>Source is the path of the file to attach.</summary>
        Public Sub Add(Source As Object)
            Sources.Add(CStr(Source))
        End Sub
    End Class

End Namespace
