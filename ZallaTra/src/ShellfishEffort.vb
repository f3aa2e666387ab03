' Carries one shellfish effort record keyed by lodge, device and start time, and supplies the
' script that builds the matching table in the mobile client's database. The shared function
' returns JavaScript text rather than running SQL here. That script queues a drop and then a
' create inside one db.transaction call, so running it discards any existing shellfish_effort
' rows. The snippet expects a variable named db in the script it is placed into.
Imports System.Text

Public Class ShellfishEffort
    Private m_lodge_name As String
    Private m_device As String
    Private m_start_time As DateTime
    Private m_end_time As DateTime
    ''' <summary>
    ''' This is an Integer here, while the mobile table stores percent_complete as VARCHAR(8), so
    ''' the value is held as text on the device side.
    ''' </summary>
    Private m_percent_complete As Integer

    Public Property LodgeName() As String
        Get
            Return m_lodge_name
        End Get
        Set(ByVal value As String)
            m_lodge_name = value
        End Set
    End Property
    Public Property Device() As String
        Get
            Return m_device
        End Get
        Set(ByVal value As String)
            m_device = value
        End Set
    End Property
    Public Property StartTime() As DateTime
        Get
            Return m_start_time
        End Get
        Set(ByVal value As DateTime)
            m_start_time = value
        End Set
    End Property
    Public Property EndTime() As DateTime
        Get
            Return m_end_time
        End Get
        Set(ByVal Value As DateTime)
            m_end_time = Value
        End Set
    End Property
    Public Property PercentComplete() As Integer
        Get
            Return m_percent_complete
        End Get
        Set(ByVal Value As Integer)
            m_percent_complete = Value
        End Set
    End Property

    'Mobile
    Public Shared Function GetMobileShellfishEffortTable() As String
        ' Each AppendLine adds a line break, so the result is a multi-line script. The SQL is
        ' built by JavaScript string concatenation with +, which is why each fragment ends with a
        ' quote and a plus.
        Dim result As New StringBuilder("")
        With result
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DROP TABLE IF EXISTS shellfish_effort;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'CREATE TABLE shellfish_effort(' +")
            .AppendLine("               ' lodge_name VARCHAR(128) NOT NULL, ' + ")
            .AppendLine("               ' device VARCHAR(64) NOT NULL, ' + ")
            .AppendLine("               ' start_time DATETIME NOT NULL, ' + ")
            .AppendLine("               ' end_time DATETIME NOT NULL, ' + ")
            .AppendLine("               ' percent_complete VARCHAR(8) NOT NULL, ' + ")
            ' The composite key allows one row per lodge, device and start time; inserting a row
            ' that repeats all three fails.
            .AppendLine("               ' CONSTRAINT pk_shellfish_effort PRIMARY KEY(lodge_name, device, start_time) ' + ")
            .AppendLine("               ');' ")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
        End With
        Return result.ToString
    End Function
End Class
