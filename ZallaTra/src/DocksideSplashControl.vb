''' <summary>
''' Opening dockside screen: on load it shows the first lodge record's name, and its buttons pass
''' navigation back to the main form given to the constructor. Each button handler calls through
''' that stored reference.
''' </summary>
Public Class DocksideSplashControl
    Dim m_Mainform As DocksideMainform = Nothing
    Public Sub New(Mainform As DocksideMainform)
        InitializeComponent()
        m_Mainform = Mainform
    End Sub

    Private Sub DocksideSplashControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim LodgeInfoBroker As New LodgeBroker
        Dim LodgeInfo = LodgeInfoBroker.GetRecords

        ' With no lodge records, the label keeps its designer text. With several, only the first
        ' record's name is shown.
        If LodgeInfo.Count > 0 Then
            LodgeLabel.Text = LodgeInfo(0).LodgeName
        End If
    End Sub
    Private Sub EnterCatchButton_Click(sender As Object, e As EventArgs) Handles EnterCatchButton.Click
        m_Mainform.LoadDocksideDailyTripControl(Nothing, Nothing)
    End Sub
    Private Sub ReviewButton_Click(sender As Object, e As EventArgs) Handles ReviewButton.Click
        m_Mainform.LoadReviewScreen()
    End Sub
    Private Sub CatchBoardButton_Click(sender As Object, e As EventArgs) Handles CatchBoardButton.Click
        m_Mainform.LoadTabletReportScreen()
    End Sub
    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        m_Mainform.Close()
    End Sub
    Private Sub DailyTripButton_Click(sender As Object, e As EventArgs)

    End Sub
End Class
