''' <summary>
''' Defines sentinel values that mean "no value" for integer, double, decimal, year, date and ID
''' fields, plus shared "-- Not Used --" text for unused choices. The converters map a sentinel to
''' an empty string and an empty or Nothing string back to the sentinel, so a blank integer field
''' round-trips through -9999. Any other text goes through CInt or CDbl, which throw on non-numeric
''' input.
''' </summary>
Public Module NullValues
    Public Const NullInt As Integer = -9999
    Public Const NullDbl As Double = -9999.9999
    Public Const NullDec As Decimal = -9999.9999D
    Public Const NullYear As Integer = 9999
    Public Const BlankDate As String = "#12:00:00 AM#"
    Public Const NullID As Integer = 0

    Public Const NullPerson As String = "-- Not Used --"
    Public Const NullCamera As String = "-- Not Used --"
    Public Const NullGPS As String = "-- Not Used --"
    Public Const NullContact As String = "-- Not Used --"
    Public Const NullLocation As String = "-- Not Used --"
    Public Const NullPhotoStation As String = "-- Not Used --"

    Public Function DblToStr(ByVal dbl As Double) As String
        If dbl = NullDbl Then
            Return ""
        Else
            Return dbl.ToString()
        End If
    End Function
    Public Function IntToStr(ByVal int As Integer) As String
        If int = NullInt Then
            Return ""
        Else
            Return int.ToString()
        End If
    End Function

    Public Function CIntNull(ByVal str As String) As Integer
        If str = "" Then
            Return NullInt
        Else
            Return CInt(str)
        End If
    End Function

    Public Function CDBlNull(ByVal str As String) As Double
        If str = "" Then
            Return NullDbl
        Else
            Return CDbl(str)
        End If
    End Function


End Module
