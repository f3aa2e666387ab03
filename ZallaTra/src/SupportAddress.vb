''' <summary>
''' Stores an email address and a phone number as plain strings for support contact; neither value
''' is validated or formatted here.
''' </summary>
Public Class SupportAddress
    Private m_email_address As String
    Private m_phone_number As String

    Public Property EmailAddress() As String
        Get
            Return m_email_address
        End Get
        Set(ByVal value As String)
            m_email_address = value
        End Set
    End Property
    Public Property PhoneNumber() As String
        Get
            Return m_phone_number
        End Get
        Set(ByVal value As String)
            m_phone_number = value
        End Set
    End Property
End Class
