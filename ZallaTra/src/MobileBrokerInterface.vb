''' <summary>
''' Supplies a name and a JavaScript string for one mobile broker.
''' </summary>
Public Interface MobileBrokerInterface

    Function GetJS() As String
    Function GetName() As String

End Interface
