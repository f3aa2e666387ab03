''' <summary>
''' Maps a species name to a short acronym string; it only stores the pair and does not check that
''' either is set or unique.
''' </summary>
Public Class SpeciesAcronym
    Private m_species_name As String
    Private m_acronym As String

    Public Property SpeciesName() As String
        Get
            Return m_species_name
        End Get
        Set(ByVal value As String)
            m_species_name = value
        End Set
    End Property
    Public Property Acronym() As String
        Get
            Return m_acronym
        End Get
        Set(ByVal value As String)
            m_acronym = value
        End Set
    End Property
End Class
