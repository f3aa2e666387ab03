' Holds one lodge's name, contact details, comments, a unique key, and party and program codes,
' and identifies the lodge by name. It supplies JavaScript text that rebuilds the lodge table in a
' Web SQL database and then adds party_code and program_code columns. It also writes a lodge's
' values as an XML element through the caller's XmlWriter. Equals by name matches the table's
' primary key on lodge_name.
Imports System.Text
Imports System.Xml

''' <summary>
''' ToString is not overridden, so unlike Guide and Location, a Lodge displays as its type name
''' rather than its LodgeName.
''' </summary>
Public Class Lodge

#Region " Private Fields "

    ''' <summary>
    ''' These fields have no initializers, so each is Nothing until set. Visual Basic's = treats
    ''' Nothing as "", so two new Lodges are equal, and a new Lodge also equals the string "".
    ''' </summary>
    Private m_lodge_name As String
    Private m_contact_name As String
    Private m_contact_phone As String
    Private m_unique_key As String
    Private m_comments As String
    Private m_party_code As String
    Private m_program_code As String

#End Region

#Region " Public Properties "

    Public Property LodgeName() As String
        Get
            Return m_lodge_name
        End Get
        Set(value As String)
            m_lodge_name = value
        End Set
    End Property

    Public Property ContactName() As String
        Get
            Return m_contact_name
        End Get
        Set(value As String)
            m_contact_name = value
        End Set
    End Property

    Public Property ContactPhone() As String
        Get
            Return m_contact_phone
        End Get
        Set(value As String)
            m_contact_phone = value
        End Set
    End Property

    Public Property UniqueKey() As String
        Get
            Return m_unique_key
        End Get
        Set(value As String)
            m_unique_key = value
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

    Public Property PartyCode() As String
        Get
            Return m_party_code
        End Get
        Set(value As String)
            m_party_code = value
        End Set
    End Property

    Public Property ProgramCode() As String
        Get
            Return m_program_code
        End Get
        Set(value As String)
            m_program_code = value
        End Set
    End Property

#End Region

#Region " Overrides "

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        ElseIf obj.GetType Is GetType(Lodge) Then
            Return CType(obj, Lodge).LodgeName = m_lodge_name
        ElseIf obj.GetType Is GetType(String) Then
            Return CStr(obj) = m_lodge_name
        Else
            ' Other types, and subclasses of Lodge because the check is on the exact type, fall
            ' back to reference equality.
            Return MyBase.Equals(obj)
        End If
    End Function

#End Region

#Region " Mobile Methods "

    ''' <summary>
    ''' Each call returns fresh script text. The caller must place it where a Web SQL database named
    ''' db is in scope.
    ''' </summary>
    Public Shared Function GetMobileTable() As String
        Dim Builder As New StringBuilder("")
        With Builder
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' Because the table is dropped first, the CREATE with IF NOT EXISTS always runs, and
            ' existing lodge rows in that database are discarded.
            .AppendLine("               'DROP TABLE IF EXISTS lodge;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'CREATE TABLE IF NOT EXISTS lodge ' + ")
            .AppendLine("               '   (lodge_name VARCHAR(128) NOT NULL PRIMARY KEY, ' + ")
            .AppendLine("               '    contact_name VARCHAR(128) NULL, ' + ")
            .AppendLine("               '    contact_phone VARCHAR(16) NULL, ' + ")
            .AppendLine("               '    comments TEXT NULL, ' + ")
            ' Besides lodge_name, unique_key is the only NOT NULL column, and it has no default,
            ' so an insert must supply it.
            .AppendLine("               '    unique_key VARCHAR(40) NOT NULL);'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            ' Two separate ALTER statements run after the create, so the finished table has
            ' party_code and program_code as well as the five columns created above.
            .AppendLine("               'ALTER TABLE lodge ADD COLUMN party_code INTEGER NULL;' ")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'ALTER TABLE lodge ADD COLUMN program_code VARCHAR(32) NULL;' ")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
        End With
        Return Builder.ToString
    End Function

    ''' <summary>
    ''' Writes lodge_name, contact_name, contact_phone, comments and unique_key, in that order, as
    ''' children of one lodge element. The caller supplies a writer positioned where a lodge element
    ''' may go.
    ''' </summary>
    Public Sub ToMobileExportXML(ByVal XMLWriter As XmlWriter)
        XMLWriter.WriteStartElement("lodge")
            XMLWriter.WriteStartElement("lodge_name")
                XMLWriter.WriteString(m_lodge_name)
            XMLWriter.WriteEndElement()
            XMLWriter.WriteStartElement("contact_name")
                XMLWriter.WriteString(m_contact_name)
            XMLWriter.WriteEndElement()
            XMLWriter.WriteStartElement("contact_phone")
                XMLWriter.WriteString(m_contact_phone)
            XMLWriter.WriteEndElement()
            XMLWriter.WriteStartElement("comments")
                XMLWriter.WriteString(m_comments)
            XMLWriter.WriteEndElement()
            XMLWriter.WriteStartElement("unique_key")
                XMLWriter.WriteString(m_unique_key)
            XMLWriter.WriteEndElement()
        XMLWriter.WriteEndElement()
    End Sub

#End Region

End Class
