''' <summary>
''' Holds one species' kept and released counts for a trip, together with the weigh type that goes
''' with them.
''' </summary>
Public Class HalibutCatch
    Public Property CatchID As Integer

    Public Property TripID As Integer

    Public Property SpeciesName As String

    Public Property Kept As Integer

    Public Property Released As Integer

    Public Property WeighType As String

End Class
