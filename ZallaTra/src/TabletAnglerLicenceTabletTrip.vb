''' <summary>
''' Links a licence number to a trip by TripID and gives the link a display order; the class only
''' stores the three values.
''' </summary>
Public Class TabletAnglerLicenceTabletTrip
    Private m_licence_number As String
    Private m_trip_id As Integer
    ''' <summary>
    ''' Zero until set, since nothing here assigns a starting order.
    ''' </summary>
    Private m_display_order As Integer

    Public Property LicenceNumber() As String
        Get
            Return m_licence_number
        End Get
        Set(ByVal value As String)
            m_licence_number = value
        End Set
    End Property
    Public Property TripID() As Integer
        Get
            Return m_trip_id
        End Get
        Set(ByVal value As Integer)
            m_trip_id = value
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
