' Describes a species with its names, code, type, group, program list, sync flag and ordering
' data. ToString and Equals let a combo box show the alternative display name when one is set.
' They also let it select an item by a Species, a SpeciesOther or a plain string. GetMobileTable
' returns JavaScript that recreates a smaller species table on the device, keeping only name, code
' and group.
Imports System.Text
Public Class Species
    Private m_species_name As String
    Private m_species_code As String
    Private m_species_type As String
    Private m_synced_with_CREST As Boolean
    Private m_last_updated As DateTime
    Private m_programs As String
    Private m_original_species As Boolean
    Private m_species_group As String
    Private m_alternative_display_name As String
    Private m_mobile_order_by As Integer

    ''' <summary>
    ''' Sets every string to empty rather than Nothing, both flags to False and LastUpdated to
    ''' DateTime's default value. MobileOrderBy starts at 100 rather than 0.
    ''' </summary>
    Public Sub New()
        m_species_name = ""
        m_species_code = ""
        m_species_type = ""
        m_synced_with_CREST = False
        m_last_updated = New DateTime()
        m_programs = ""
        m_original_species = False
        m_species_group = ""
        m_alternative_display_name = ""
        m_mobile_order_by = 100
    End Sub

    ''' <summary>
    ''' Sets only the name and code; the other fields keep the language defaults (Nothing for
    ''' strings, False, 0 for MobileOrderBy), not the values the parameterless constructor assigns.
    ''' ToString still works because in Visual Basic Nothing compares equal to an empty string.
    ''' </summary>
    Public Sub New(ByVal SpeciesName As String, ByVal SpeciesCode As String)
        m_species_name = SpeciesName
        m_species_code = SpeciesCode
    End Sub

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
    Public Property SyncedWithCREST() As Boolean
        Get
            Return m_synced_with_CREST
        End Get
        Set(ByVal value As Boolean)
            m_synced_with_CREST = value
        End Set
    End Property
    Public Property LastUpdated() As DateTime
        Get
            Return m_last_updated
        End Get
        Set(ByVal value As DateTime)
            m_last_updated = value
        End Set
    End Property
    Public Property Programs() As String
        Get
            Return m_programs
        End Get
        Set(ByVal value As String)
            m_programs = value
        End Set
    End Property
    Public Property OriginalSpecies() As Boolean
        Get
            Return m_original_species
        End Get
        Set(ByVal Value As Boolean)
            m_original_species = Value
        End Set
    End Property
    Public Property SpeciesGroup() As String
        Get
            Return m_species_group
        End Get
        Set(ByVal Value As String)
            m_species_group = Value
        End Set
    End Property
    Public Property MobileOrderBy() As Integer
        Get
            Return m_mobile_order_by
        End Get
        Set(ByVal Value As Integer)
            m_mobile_order_by = Value
        End Set
    End Property

    Public Property AlternativeDisplayName() As String
        Get
            Return m_alternative_display_name
        End Get
        Set(ByVal Value As String)
            m_alternative_display_name = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the object itself as a property, so code that reads values by property name can
    ''' obtain the whole Species.
    ''' </summary>
    Public ReadOnly Property Self() As Species
        Get
            Return Me
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' An alternative display name wins over SpeciesName: name 'X' with alternative 'Y' shows
        ' 'Y', and name 'X' with an empty or Nothing alternative shows 'X'.
        If m_alternative_display_name <> "" Then
            Return m_alternative_display_name
        End If

        Return m_species_name
    End Function

    ''' <summary>
    ''' A Species or SpeciesOther of exactly that runtime type is compared by SpeciesName. A string
    ''' first matches on the alternative display name, then on SpeciesName, so a species with an
    ''' alternative name equals two different strings. Any other type falls back to reference
    ''' equality.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        'This is used by the combo boxes on the UIs.
        If obj Is Nothing Then Return False
        If obj.GetType Is GetType(Species) Then
            Return CType(obj, Species).SpeciesName = m_species_name
        ElseIf obj.GetType Is GetType(SpeciesOther) Then
            Return CType(obj, SpeciesOther).SpeciesName = m_species_name
        ElseIf obj.GetType Is GetType(String) Then
            ' The non-empty check keeps an empty string from matching just because no alternative
            ' name is set.
            If m_alternative_display_name <> "" And CType(obj, String) = m_alternative_display_name Then
                Return True
            End If

            Return CType(obj, String) = m_species_name
        End If
        Return MyBase.Equals(obj)

    End Function

    ''' <summary>
    ''' Drops species and recreates it with three columns keyed on species_name, so two species with
    ''' the same name cannot both be stored. The create call passes an empty argument list and no
    ''' success handler. Its error handler shows an alert with the database message.
    ''' </summary>
    Public Shared Function GetMobileTable() As String
        Dim result As New StringBuilder("")
        With result
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql('DROP TABLE IF EXISTS species;');")
            .AppendLine("           transaction.executeSql('CREATE TABLE species (' +")
            .AppendLine("                                  'species_name VARCHAR(64) NOT NULL, ' + ")
            .AppendLine("                                  'species_code VARCHAR(12) NOT NULL, ' + ")
            .AppendLine("                                  'species_group VARCHAR(128) NOT NULL, ' + ")
            .AppendLine("                                  'CONSTRAINT pk_species PRIMARY KEY(species_name)' +")
            .AppendLine("                                  ');', ")
            .AppendLine("                                  [], ")
            .AppendLine("                                  null, ")
            .AppendLine("                                  function(transaction, error) {alert('Error creating species table: ' + error.message); }")
            .AppendLine("                                  );")
            .AppendLine("                               }")
            .AppendLine("                   );")
        End With
        Return result.ToString
    End Function
End Class
