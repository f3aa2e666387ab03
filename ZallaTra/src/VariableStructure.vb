''' <summary>
''' Holds a pair of strings, a text and a value, which are private and read or changed only through
''' the paired get and set methods.
''' </summary>
Public Class VariableStructure
    Dim Text As String
    Dim Value As String
    ''' <summary>
    ''' Both fields stay Nothing until they are set.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(Text As String, Value As String)
        Me.Text = Text
        Me.Value = Value
    End Sub

    Public Function GetText() As String
        Return Me.Text
    End Function

    Public Function GetValue() As String
        Return Me.Value
    End Function

    Public Sub SetText(Text As String)
        Me.Text = Text
    End Sub

    Public Sub SetValue(Value As String)
        Me.Value = Value
    End Sub

    ''' <summary>
    ''' String conversion yields the text only, not the value.
    ''' </summary>
    Public Overrides Function toString() As String
        Return Me.Text
    End Function

End Class
