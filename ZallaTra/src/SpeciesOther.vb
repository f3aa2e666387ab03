' Holds a species name, code and type, and builds the mobile script for the setup_species_other
' table. Species.Equals accepts a SpeciesOther and compares it by name, so objects of either class
' can select the same combo box entry.
Imports System.Text
Public Class SpeciesOther
    Private m_species_name As String
    Private m_species_code As String
    Private m_species_type As String

    Public Property SpeciesName() As String
        Get
            Return m_species_name
        End Get
        Set(ByVal value As String)
            m_species_name = value
        End Set
    End Property
    Public Property SpeciesCode() As String
        Get
            Return m_species_code
        End Get
        Set(ByVal value As String)
            m_species_code = value
        End Set
    End Property
    Public Property SpeciesType() As String
        Get
            Return m_species_type
        End Get
        Set(ByVal value As String)
            m_species_type = value
        End Set
    End Property

    'Mobile
    Public Shared Function GetMobileTable() As String
        ' The script drops setup_species_other and recreates it with species_name as the primary
        ' key, so names must be unique. All three columns are NOT NULL, so a row without a type is
        ' rejected.
        Dim result As New StringBuilder("")
        With result
            .AppendLine("   db.transaction (")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DROP TABLE IF EXISTS setup_species_other;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'CREATE TABLE IF NOT EXISTS setup_species_other ' +")
            .AppendLine("               '(species_name VARCHAR(64) NOT NULL PRIMARY KEY, ' + ")
            .AppendLine("               ' species_code VARCHAR(12) NOT NULL, ' +")
            .AppendLine("               ' species_type VARCHAR(16) NOT NULL);'")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
        End With
        Return result.ToString
    End Function
End Class
