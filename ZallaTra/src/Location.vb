''' <summary>
''' Holds a named location with its StatArea number and sub area, and compares equal by name alone.
''' It supplies JavaScript text that rebuilds a Web SQL location table and fills a crest_code column
''' from the sub area or, where the sub area is 'All', from stat_area.
''' </summary>
Public Class Location

#Region " Private Fields "

    ''' <summary>
    ''' Starts as NullInt rather than 0. The other two fields start as "", so ToString and Equals
    ''' never see Nothing on a new Location.
    ''' </summary>
    Private m_stat_area As Integer = NullInt
    Private m_sub_area As String = ""
    Private m_location_name As String = ""

#End Region

#Region " Public Properties "

    Public Property StatArea() As Integer
        Get
            Return m_stat_area
        End Get
        Set(value As Integer)
            m_stat_area = value
        End Set
    End Property

    Public Property SubArea() As String
        Get
            Return m_sub_area
        End Get
        Set(value As String)
            m_sub_area = value
        End Set
    End Property

    Public Property LocationName() As String
        Get
            Return m_location_name
        End Get
        Set(value As String)
            m_location_name = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return m_location_name
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        ElseIf obj.GetType Is GetType(Location) Then
            Return CType(obj, Location).LocationName = m_location_name
        ElseIf obj.GetType Is GetType(String) Then
            Return CStr(obj) = m_location_name
        Else
            Return MyBase.Equals(obj)
        End If
    End Function

#End Region

#Region " Mobile Methods "

    Public Shared Function GetMobileTable() As String
        Dim Builder As New System.Text.StringBuilder("")
        With Builder
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DROP TABLE IF EXISTS location;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            ' Has no IF NOT EXISTS; it relies on the drop above, run first in the same
            ' transaction, so the table never already exists here.
            .AppendLine("               'CREATE TABLE location (' + ")
            .AppendLine("                   'location_name VARCHAR(64) NOT NULL, ' + ")
            .AppendLine("                   'stat_area INTEGER NOT NULL, ' + ")
            .AppendLine("                   'sub_area VARCHAR(16) NOT NULL, ' + ")
            .AppendLine("                   'CONSTRAINT pk_location PRIMARY KEY(location_name) ' + ")
            .AppendLine("               ');'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            ' The \' pairs are JavaScript escapes inside a single-quoted literal, so the SQL
            ' receives DEFAULT '' here and = 'All' below. Visual Basic itself gives the backslash
            ' no special meaning.
            .AppendLine("               'ALTER TABLE location ADD COLUMN crest_code VARCHAR(64) NOT NULL DEFAULT \'\';'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            ' The order of the two updates matters: every row first copies sub_area, then 'All' is
            ' replaced by stat_area. Stat_area 12 with sub_area '3' keeps '3', while stat_area 12
            ' with sub_area 'All' ends with 12.
            .AppendLine("               'UPDATE location SET crest_code = sub_area;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'UPDATE location SET crest_code = stat_area WHERE crest_code = \'All\';'")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
        End With
        Return Builder.ToString
    End Function

#End Region

End Class
