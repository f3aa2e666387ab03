''' <summary>
''' On-screen number pad that types digits, the decimal point and backspace into the control held in
''' LastControl, by focusing it (or opening a cell edit on a DataGridView) and sending keystrokes;
''' every button does nothing while LastControl is Nothing.
''' </summary>
Public Class NumberPadControl
    Private m_LastControl As Control = Nothing

    Private Sub NumberButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Num1Button.Click, Num0Button.Click, Num2Button.Click, Num3Button.Click, Num4Button.Click, Num5Button.Click, Num6Button.Click, Num7Button.Click, Num8Button.Click, Num9Button.Click, DecimalButton.Click
        If Not m_LastControl Is Nothing Then
            ' Do a kludge to get the datagridview to work here
            If (LastControl.GetType Is GetType(DataGridView)) Then
                CType(m_LastControl, DataGridView).BeginEdit(False)
            Else
                LastControl.Focus()
            End If

            ' The button's caption is sent as the keystroke.
            SendKeys.Send(CType(sender, Button).Text)
        End If
    End Sub

    Private Sub BackspaceButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackspaceButton.Click
        If Not m_LastControl Is Nothing Then
            m_LastControl.Focus()
            ' Backspace always focuses the control, even a DataGridView.
            SendKeys.Send(Chr(Keys.Back))
        End If
    End Sub

    Public Property LastControl() As Control
        Get
            Return m_LastControl
        End Get
        Set(ByVal value As Control)
            m_LastControl = value
        End Set
    End Property
End Class
