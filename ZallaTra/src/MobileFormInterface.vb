''' <summary>
''' Supplies a form's name with its HTML, CSS and JavaScript, a mammal variant of each, and a jQuery
''' Mobile page string.
''' </summary>
Public Interface MobileFormInterface

    Function GetHTML() As String
    Function GetCSS() As String
    Function GetJS() As String
    Function GetName() As String
    Function GetMammalHTML() As String
    Function GetMammalCSS() As String
    Function GetMammalJS() As String
    Function GetJQueryMobilePage() As String

End Interface
