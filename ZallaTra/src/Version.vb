''' <summary>
''' Holds the program version number, label, update time and activation state, and provides a shared
''' method that returns JavaScript text rebuilding a version table on the mobile side. That table
''' stores only the number, label and date, so Activated and ActivationEmail exist only on this
''' object.
''' </summary>
Public Class Version

#Region "Class Variables"

    Private m_version_number As Integer
    Private m_label As String
    Private m_date_updated As DateTime
    ''' <summary>
    ''' Defaults to False until set.
    ''' </summary>
    Private m_activated As Boolean
    Private m_activation_email As String

#End Region

#Region "Properties"

    ''' <summary>
    ''' Maps to version_number, the mobile table's primary key, so that table holds at most one row
    ''' per number.
    ''' </summary>
    Public Property VersionNumber() As Integer
        Get
            Return m_version_number
        End Get
        Set(ByVal value As Integer)
            m_version_number = value
        End Set
    End Property

    Public Property Label() As String
        Get
            Return m_label
        End Get
        Set(ByVal value As String)
            m_label = value
        End Set
    End Property

    Public Property DateUpdated() As DateTime
        Get
            Return m_date_updated
        End Get
        Set(ByVal value As DateTime)
            m_date_updated = value
        End Set
    End Property

    Public Property Activated() As Boolean
        Get
            Return m_activated
        End Get
        Set(ByVal value As Boolean)
            m_activated = value
        End Set
    End Property

    Public Property ActivationEmail() As String
        Get
            Return m_activation_email
        End Get
        Set(ByVal value As String)
            m_activation_email = value
        End Set
    End Property

#End Region

#Region "Functions"

    Public Shared Function GetMobileTable() As String

        Dim sb As New Text.StringBuilder("")
        With sb
            .AppendLine("   db.transaction (")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DROP TABLE IF EXISTS version;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            ' The DROP just before it means IF NOT EXISTS never skips the CREATE within this
            ' script.
            .AppendLine("               'CREATE TABLE IF NOT EXISTS version ' +")
            .AppendLine("               '(version_number INTEGER NOT NULL PRIMARY KEY, ' + ")
            ' Label maps to version_label, whose declared type allows 16 characters.
            .AppendLine("               ' version_label VARCHAR(16) NOT NULL, ' +")
            .AppendLine("               ' date_updated DATETIME NOT NULL);'")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")

        End With

        Return sb.ToString

    End Function

#End Region

End Class
