Imports System.Text
''' <summary>
''' SetupWeigh overrides neither Equals nor ToString, so lists show the type name and compare
''' instances by reference.
''' </summary>
Public Class SetupWeigh
    Private m_species_name As String

    Public Property SpeciesName() As String
        Get
            Return m_species_name
        End Get
        Set(ByVal value As String)
            m_species_name = value
        End Set
    End Property

    'Mobile
    Public Shared Function GetMobileTable() As String
        ' The returned text is a JavaScript fragment that calls transaction on a db object.
        ' Nothing runs here, so db must exist wherever the text is placed.
        Dim result As New StringBuilder("")
        With result
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' The drop runs first in the same transaction, so every run of the script empties this
            ' table on the device.
            .AppendLine("               'DROP TABLE IF EXISTS setup_weigh;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'CREATE TABLE IF NOT EXISTS setup_weigh' +")
            ' Only species_name is stored, and as the primary key it rejects duplicate and NULL
            ' names.
            .AppendLine("               '(species_name VARCHAR(64) NOT NULL PRIMARY KEY);'")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
        End With
        Return result.ToString
    End Function
End Class
