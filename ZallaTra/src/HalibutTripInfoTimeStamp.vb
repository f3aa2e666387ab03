''' <summary>
''' Pairs a trip id with a Date value and a free-text StampType label. Several instances can share
''' one TripID with different stamp types. Nothing here checks or restricts which StampType strings
''' are used.
''' </summary>
Public Class HalibutTripInfoTimeStamp
    Private m_trip_id As Integer
    Private m_date_time_stamp As Date
    Private m_stamp_type As String

    Public Property TripID() As Integer
        Get
            Return Me.m_trip_id
        End Get
        Set(ByVal Value As Integer)
            Me.m_trip_id = Value
        End Set
    End Property

    Public Property DateTimeStamp() As Date
        Get
            Return Me.m_date_time_stamp
        End Get
        Set(ByVal Value As Date)
            Me.m_date_time_stamp = Value
        End Set
    End Property

    Public Property StampType() As String
        Get
            Return Me.m_stamp_type
        End Get
        Set(ByVal Value As String)
            Me.m_stamp_type = Value
        End Set
    End Property
End Class
