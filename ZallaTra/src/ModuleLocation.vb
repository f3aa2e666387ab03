''' <summary>
''' Links a location name to a module name with an integer display position. It only holds values:
''' it does not sort by DisplayOrder, check that the names match a Location or any module, or
''' enforce uniqueness.
''' </summary>
Public Class ModuleLocation

#Region " Private Fields "

    Private m_location_name As String
    Private m_module_name As String
    Private m_display_order As Integer

#End Region

#Region " Public Properties "

    Public Property LocationName() As String
        Get
            Return m_location_name
        End Get
        Set(value As String)
            m_location_name = value
        End Set
    End Property

    Public Property ModuleName() As String
        Get
            Return m_module_name
        End Get
        Set(value As String)
            m_module_name = value
        End Set
    End Property

    Public Property DisplayOrder() As Integer
        Get
            Return m_display_order
        End Get
        Set(value As Integer)
            m_display_order = value
        End Set
    End Property

#End Region

End Class
