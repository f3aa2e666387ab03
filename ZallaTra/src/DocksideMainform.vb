''' <summary>
''' Shows one user control at a time, filling ControlPanel, starting with the splash control on
''' load. Each Load method disposes the current control, creates the next one with this form as its
''' argument, docks it to fill and adds it. CurrentControl always refers to the control now on
''' screen.
''' </summary>
Public Class DocksideMainform
    'Declare public variables
    Dim CurrentControl As System.Windows.Forms.UserControl = Nothing
    Public m_TabletTrip As TabletTrip = Nothing

    Private Sub DocksideMainform_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        CurrentControl = New DocksideSplashControl(Me)
        CurrentControl.Dock = DockStyle.Fill
        ControlPanel.Controls.Add(CurrentControl)
    End Sub
    ''' <summary>
    ''' The fish and release objects are handed on to the catch control unchanged.
    ''' </summary>
    Public Sub LoadDocksideDailyTripControl(TabletFish As TabletFish, TabletRelease As TabletRelease)
        ' The old control is taken out of the panel before it is disposed, and then replaced.
        ControlPanel.Controls.Remove(CurrentControl)
        If CurrentControl IsNot Nothing Then CurrentControl.Dispose()
        CurrentControl = Nothing
        CurrentControl = Nothing
        CurrentControl = New DocksideCatchControl2012(Me, TabletFish, TabletRelease)
        CurrentControl.Dock = DockStyle.Fill
        ControlPanel.Controls.Add(CurrentControl)

    End Sub
    Public Sub LoadSplashScreen()
        ' This clears every control in the panel, whereas the other loaders remove only
        ' CurrentControl.
        ControlPanel.Controls.Clear()
        If CurrentControl IsNot Nothing Then CurrentControl.Dispose()
        CurrentControl = Nothing
        CurrentControl = New DocksideSplashControl(Me)
        CurrentControl.Dock = DockStyle.Fill
        ControlPanel.Controls.Add(CurrentControl)

    End Sub
    Public Sub LoadReviewScreen()
        ControlPanel.Controls.Remove(CurrentControl)
        If CurrentControl IsNot Nothing Then CurrentControl.Dispose()
        CurrentControl = Nothing
        CurrentControl = New DocksideReviewControl(Me)
        CurrentControl.Dock = DockStyle.Fill
        ControlPanel.Controls.Add(CurrentControl)
    End Sub
    Public Sub LoadTabletReportScreen()
        ControlPanel.Controls.Remove(CurrentControl)
        If CurrentControl IsNot Nothing Then CurrentControl.Dispose()
        CurrentControl = Nothing
        CurrentControl = New DocksideReportControl(Me)
        CurrentControl.Dock = DockStyle.Fill
        ControlPanel.Controls.Add(CurrentControl)

    End Sub
End Class
