''' <summary>
''' Pairs an integer update identifier with the URL text for that update; the class only stores the
''' two values and neither checks nor fetches the URL.
''' </summary>
Public Class SoftwareUpdate
    Private m_software_update_id As Integer
    Private m_update_url As String

    Public Property SoftwareUpdateID() As Integer
        Get
            Return m_software_update_id
        End Get
        Set(ByVal value As Integer)
            m_software_update_id = value
        End Set
    End Property
    Public Property UpdateURL() As String
        Get
            Return m_update_url
        End Get
        Set(ByVal value As String)
            m_update_url = value
        End Set
    End Property


End Class
