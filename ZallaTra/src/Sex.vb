''' <summary>
''' Plain pair of a code and its display value, with no logic beyond storing each string as set.
''' </summary>
Public Class Sex
    Private m_code As String
    Private m_value As String

    Public Property Code() As String
        Get
            Return m_code
        End Get
        Set(ByVal value As String)
            m_code = value
        End Set
    End Property
    Public Property Value() As String
        Get
            Return m_value
        End Get
        Set(ByVal value As String)
            m_value = value
        End Set
    End Property

End Class
