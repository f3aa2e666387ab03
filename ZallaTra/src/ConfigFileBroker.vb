''' <summary>
''' Declares a class with no members, so it adds no behaviour of its own.
''' </summary>
Public Class ConfigFileBroker


End Class
