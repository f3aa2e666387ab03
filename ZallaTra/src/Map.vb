''' <summary>
''' Map bounds kept as strings. If they are compared without parsing, the order is by text, so "10"
''' sorts before "9".
''' </summary>
Public Class Map

#Region " Private Fields "
    ''' <summary>
    ''' MapID has no initializer, so an unset map reads as 0 rather than NullInt, which Client and
    ''' Location use for unset integers.
    ''' </summary>
    Private m_map_id As Integer
    ''' <summary>
    ''' The four bounds have no initializer, so unset ones are Nothing, not empty strings as in
    ''' Client or Guide.
    ''' </summary>
    Private m_MinX As String
    Private m_MaxY As String
    Private m_MaxX As String
    Private m_MinY As String
#End Region

#Region " Public Properties "

    Public Property MapID As Integer
        Get
            Return m_map_id
        End Get
        Set(value As Integer)
            m_map_id = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the text as given, without checking that it is numeric or below MaxX.
    ''' </summary>
    Public Property MinX As String
        Get
            Return m_MinX
        End Get
        Set(value As String)
            m_MinX = value
        End Set
    End Property

    Public Property MaxY As String
        Get
            Return m_MaxY
        End Get
        Set(value As String)
            m_MaxY = value
        End Set
    End Property

    Public Property MaxX As String
        Get
            Return m_MaxX
        End Get
        Set(value As String)
            m_MaxX = value
        End Set
    End Property

    Public Property MinY As String
        Get
            Return m_MinY
        End Get
        Set(value As String)
            m_MinY = value
        End Set
    End Property

#End Region

End Class
