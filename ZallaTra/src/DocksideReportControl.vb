Imports System.IO
Imports OpenNETCF.Win32
Imports OpenNETCF.Desktop.Communication

Public Class DocksideReportControl

    Private m_Mainform As DocksideMainform = Nothing

    Public Sub New(ByVal DocksideMainform As DocksideMainform)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_Mainform = DocksideMainform

    End Sub

    Private Sub DocksideReportControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Now is read once, so the label, the Tag and the report share one date even if midnight
        ' passes.
        Dim CurrentDateTime As Date = Now

        ' MonthAbbr is indexed from zero, so March (3) reads entry 2.
        TripDateButton.Text = Globals.MonthAbbr(CurrentDateTime.Month - 1) & " " & CurrentDateTime.Day & ", " & CurrentDateTime.Year
        ' Only the date part is kept, and the other handlers cast this back to Date.
        TripDateButton.Tag = CurrentDateTime.Date

        'Can't enter data for a day after this currently
        NextDayButton.Enabled = False

        Dim LodgeBrokerVar As New LodgeBroker
        Dim LodgeList As List(Of Lodge) = LodgeBrokerVar.GetRecords()

        ' With no lodge records the label keeps its designer text.
        If (LodgeList.Count > 0) Then
            LodgeNameLabel.Text = LodgeList(0).LodgeName
        End If

        LoadReport(CurrentDateTime.Date)

    End Sub

    Private Sub TripDateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TripDateButton.Click
        Dim DateForm As New DateForm(CType(TripDateButton.Tag, Date))

        If (DateForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            TripDateButton.Text = Globals.MonthAbbr(DateForm.SelectedDate.Month - 1) _
                                  & " " _
                                  & DateForm.SelectedDate.Day _
                                  & ", " _
                                  & DateForm.SelectedDate.Year

            TripDateButton.Tag = DateForm.SelectedDate.Date
            LoadReport(DateForm.SelectedDate.Date)
            NextDayButton.Enabled = (DateForm.SelectedDate.Date <> Now.Date)
        End If

    End Sub

    Private Sub NextDayButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextDayButton.Click

        'We will assume that the date is not wrong for the day they are moving forward too.  
        'Attempted entries for wrong dates will be handled elsewhere in the program.

        Dim NextDate As Date = DateAdd(DateInterval.Day, 1.0, CType(TripDateButton.Tag, Date).Date)

        TripDateButton.Text = Globals.MonthAbbr(NextDate.Month - 1) _
                              & " " _
                              & NextDate.Day _
                              & ", " _
                              & NextDate.Year

        TripDateButton.Tag = NextDate
        ' Next stays enabled only while the day after NextDate is not past today. With today as
        ' day 10, stepping to day 9 leaves it on (day 10 <= day 10), and stepping to day 10 turns
        ' it off.
        NextDayButton.Enabled = DateAdd(DateInterval.Day, 1.0, NextDate.Date) <= Now.Date

        'Load Report for the day
        LoadReport(NextDate)

    End Sub

    ''' <summary>
    ''' The report is built from TripDateButton.Tag, not from TripDate, so every caller must set the
    ''' Tag before calling this.
    ''' </summary>
    Private Sub LoadReport(ByVal TripDate As Date)
        Dim ReportManagerVar As New ReportManager(Nothing)

        ' Any other CatchBy value gives the whole catch board.
        If (Globals.CatchBy = "By Guide") Then
            If (ReportManagerVar.WriteTabletCatchBoardGuide(TripDateButton.Tag)) Then
                ' The browser is pointed at the file only when writing succeeds; otherwise the
                ' earlier page stays shown.
                ReportWebBrowser.Url = New System.Uri("File:///" & ReportManager.HTMLFileName)
                ReportWebBrowser.Update()
            End If
        Else
            If (ReportManagerVar.WriteTabletCatchBoard(TripDateButton.Tag)) Then
                ReportWebBrowser.Url = New System.Uri("File:///" & ReportManager.HTMLFileName)
                ReportWebBrowser.Update()
            End If
        End If
    End Sub

    Private Sub PreviousDayButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviousDayButton.Click

        'We will assume that the date is not wrong for the day they are moving backwards too.  
        'Attempted entries for wrong dates will be handled elsewhere in the program.

        Dim PrevDate As Date = DateAdd(DateInterval.Day, -1.0, CType(TripDateButton.Tag, Date).Date)

        TripDateButton.Text = Globals.MonthAbbr(PrevDate.Month - 1) _
                              & " " _
                              & PrevDate.Day _
                              & ", " _
                              & PrevDate.Year

        TripDateButton.Tag = PrevDate

        'Next days entry is allowed
        NextDayButton.Enabled = True

        'Load Report for the day
        LoadReport(TripDateButton.Tag)

    End Sub

    Private Sub MainMenuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuButton.Click
        m_Mainform.LoadSplashScreen()
    End Sub
End Class
