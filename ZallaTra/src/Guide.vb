' Holds a guide's name, phone and comments, identified by name alone. It produces two mobile-side
' forms: JavaScript text that rebuilds the guide table in a Web SQL database, and an XML element
' with one guide's values. In the table schema, guide_name is the primary key, which matches
' Equals comparing names only.
Imports System.Text
Imports System.Xml

Public Class Guide

#Region " Private Fields "

    ''' <summary>
    ''' All three fields start as "", so ToString, Equals and the XML export see empty text rather
    ''' than Nothing on a new Guide.
    ''' </summary>
    Private m_guide_name As String = ""
    Private m_phone As String = ""
    Private m_comments As String = ""

#End Region

#Region " Public Properties "

    Public Property GuideName() As String
        Get
            Return m_guide_name
        End Get
        Set(value As String)
            m_guide_name = value
        End Set
    End Property

    Public Property Phone() As String
        Get
            Return m_phone
        End Get
        Set(value As String)
            m_phone = value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Return m_comments
        End Get
        Set(value As String)
            m_comments = value
        End Set
    End Property

#End Region

    Public Overrides Function ToString() As String
        Return m_guide_name
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        ElseIf obj.GetType Is GetType(Guide) Then
            Return CType(obj, Guide).GuideName = m_guide_name
        ElseIf obj.GetType Is GetType(String) Then
            ' A string matches when it equals GuideName, so a Guide can be found by the same text
            ' its ToString shows.
            Return CStr(obj) = m_guide_name
        Else
            Return MyBase.Equals(obj)
        End If
    End Function

#Region " Mobile Methods "

    ''' <summary>
    ''' Returns script text rather than running anything, and each call returns the same text. The
    ''' text expects a Web SQL database object named db in scope wherever it is placed.
    ''' </summary>
    Public Shared Function GetMobileTable() As String
        Dim Builder As New StringBuilder("")
        With Builder
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' The drop runs first in the same transaction, so the IF NOT EXISTS create below
            ' always builds a fresh table, and any guide rows already in that database are lost.
            .AppendLine("               'DROP TABLE IF EXISTS guide;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'CREATE TABLE IF NOT EXISTS guide ' +")
            .AppendLine("               '(guide_name VARCHAR(64) NOT NULL PRIMARY KEY, ' +")
            .AppendLine("               ' phone VARCHAR(16) NULL, ' + ")
            .AppendLine("               ' comments TEXT NULL);'")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
        End With
        Return Builder.ToString
    End Function

    ''' <summary>
    ''' Writes one guide element with guide_name, phone and comments children, in that order. The
    ''' caller owns the writer and must have it positioned where a guide element may go. WriteString
    ''' escapes characters such as &lt; and &amp;.
    ''' </summary>
    Public Sub ToMobileExportXML(ByVal XMLWriter As XmlWriter)
        XMLWriter.WriteStartElement("guide")
            XMLWriter.WriteStartElement("guide_name")
                XMLWriter.WriteString(m_guide_name)
            XMLWriter.WriteEndElement()
            XMLWriter.WriteStartElement("phone")
                XMLWriter.WriteString(m_phone)
            XMLWriter.WriteEndElement()
            XMLWriter.WriteStartElement("comments")
                XMLWriter.WriteString(m_comments)
            XMLWriter.WriteEndElement()
        XMLWriter.WriteEndElement()
    End Sub

#End Region

End Class
