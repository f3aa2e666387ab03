''' <summary>
''' Pairs an address and a port, both held as strings. No parsing, format or range check happens
''' here, so a Port value such as "abc" is kept as is.
''' </summary>
Public Class MobileConfig

#Region " Private Fields "

    Private m_ip_address As String
    Private m_port As String
#End Region

#Region " Public Properties "

    Public Property IpAddress() As String
        Get
            Return m_ip_address
        End Get

        Set(value As String)
            m_ip_address = value
        End Set
    End Property

    Public Property Port() As String
        Get
            Return m_port
        End Get

        Set(value As String)
            m_port = value
        End Set
    End Property

#End Region

End Class
