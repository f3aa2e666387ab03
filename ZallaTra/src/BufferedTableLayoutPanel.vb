''' <summary>
''' Turns on double buffering in the constructor, so the table panel redraws with less flicker.
''' </summary>
Public Class BufferedTableLayoutPanel
    Inherits TableLayoutPanel

    Public Sub New()
        DoubleBuffered = True
    End Sub

End Class
