''' <summary>
''' Holds one row that ties a species name to a module name with an integer display order; every
''' property simply reads or writes its own backing field.
''' </summary>
Public Class ModuleSpecies
    Private m_species_name As String
    Private m_module_name As String
    ''' <summary>
    ''' Reads 0 until set; nothing here enforces a range or makes the order unique within a module.
    ''' </summary>
    Private m_display_order As Integer

    Public Property SpeciesName() As String
        Get
            Return m_species_name
        End Get
        Set(ByVal value As String)
            m_species_name = value
        End Set
    End Property
    Public Property ModuleName() As String
        Get
            Return m_module_name
        End Get
        Set(ByVal value As String)
            m_module_name = value
        End Set
    End Property
    Public Property DisplayOrder() As Integer
        Get
            Return m_display_order
        End Get
        Set(ByVal value As Integer)
            m_display_order = value
        End Set
    End Property

End Class
