' Holds one set of handheld settings: an ID and two tracking options kept as strings. It also
' supplies JavaScript text that recreates the handheld_settings table in a Web SQL database, where
' the two options are BOOLEAN columns defaulting to 0.
Imports System.Text

Public Class HandheldSettings

#Region " Private Properties "

    Private m_setting_id As Integer
    ''' <summary>
    ''' These are strings here but BOOLEAN in the mobile table, and nothing in this class converts
    ''' or checks the values.
    ''' </summary>
    Private m_track_dna As String
    Private m_track_condition As String

#End Region

#Region " Public Properties "

    Public Property SettingID() As Integer
        Get
            Return m_setting_id
        End Get
        Set(value As Integer)
            m_setting_id = value
        End Set
    End Property

    Public Property TrackDNA() As String
        Get
            Return m_track_dna
        End Get
        Set(value As String)
            m_track_dna = value
        End Set
    End Property

    Public Property TrackCondition() As String
        Get
            Return m_track_condition
        End Get
        Set(value As String)
            m_track_condition = value
        End Set
    End Property

#End Region

#Region "Mobile Methods"

    ''' <summary>
    ''' The drop comes before the create, so the IF NOT EXISTS clause never finds an existing table,
    ''' and earlier settings rows are discarded.
    ''' </summary>
    Public Shared Function GetMobileTable() As String
        Dim Builder As New StringBuilder("")
        With Builder
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DROP TABLE IF EXISTS handheld_settings;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'CREATE TABLE IF NOT EXISTS handheld_settings' +")
            .AppendLine("               '(setting_id INTEGER NOT NULL PRIMARY KEY, ' +")
            .AppendLine("               ' track_dna BOOLEAN NOT NULL DEFAULT 0, ' +")
            .AppendLine("               ' track_condition BOOLEAN NOT NULL DEFAULT 0);'")
            .AppendLine("           )")
            .AppendLine("       }")
            .AppendLine("   )")
        End With
        Return Builder.ToString
    End Function

#End Region

End Class
