''' <summary>
''' Holds one sampled fish from a trip: species, fork length and weight each with their own unit,
''' sex, tag and sample numbers, and quota-catch and released flags. It only carries data and does
''' no checks on units or ranges.
''' </summary>
Public Class HalibutBioData
    Public Property BioDataID As Integer

    Public Property TripID As Integer

    Public Property SpeciesName As String

    Public Property ForkLength As Decimal

    Public Property ForkLengthUnit As String

    Public Property Weight As Decimal

    Public Property WeightUnit As String

    Public Property Sex As String

    Public Property HeadTagNumber As String

    Public Property QuotaCatch As Boolean

    Public Property AdiposeFIN As String

    Public Property DNANumber As Integer

    Public Property SampleBookNumber As Integer

    Public Property ScaleNumber As Integer

    Public Property Released As Boolean

    Public Property FleshColor As Int32

    Public Property Otolith As String

    Public Property FishingLocationIndex As Integer
End Class
