''' <summary>
''' Describes one flesh colour entry with an ID, display text and a stored value. ToString returns
''' DisplayText, and Equals matches by ID when both sides have a nonzero ID and by DisplayText
''' otherwise.
''' </summary>
Public Class FleshColor

#Region " Private Fields "

    Private m_flesh_color_id As Integer
    Private m_display_text As String
    Private m_value As String

#End Region

#Region " Public Properties "

    Public Property FleshColorID() As Integer
        Get
            Return m_flesh_color_id
        End Get
        Set(value As Integer)
            m_flesh_color_id = value
        End Set
    End Property

    Public Property DisplayText() As String
        Get
            Return m_display_text
        End Get
        Set(value As String)
            m_display_text = value
        End Set
    End Property

    Public Property Value() As String
        Get
            Return m_value
        End Get
        Set(value As String)
            m_value = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return m_display_text
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj IsNot Nothing AndAlso obj.GetType Is GetType(FleshColor) Then
            ' An ID of 0 on either side switches the comparison to DisplayText. ID 0 "Red" equals
            ' ID 3 "Red", while IDs 2 and 3 differ even when both show the same text.
            If m_flesh_color_id = 0 OrElse CType(obj, FleshColor).FleshColorID = 0 Then
                Return m_display_text = CType(obj, FleshColor).DisplayText
            Else
                Return m_flesh_color_id = CType(obj, FleshColor).FleshColorID
            End If
        Else
            ' Any other argument, including Nothing, uses Object reference equality and returns
            ' False.
            Return MyBase.Equals(obj)
        End If
    End Function

#End Region

End Class
