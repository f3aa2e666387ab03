' Builds an HTML report page and shows it in an embedded web browser, either for one
' ReportSettings or for a list of them. The constructor chosen sets the mode: the single-report
' constructor fills m_ReportSettings, and the list constructor leaves it Nothing, which is what
' LoadReport tests. LoadReport joins a page head, the CSS and ReportManager.GenerateReport output
' into DocumentText. The browser stays hidden until DocumentCompleted advances the main form's
' progress bar, hands off to ReportManager and then reveals it. Toolbar buttons store a filter or
' sort order and call LoadReport again, print the page, or run a back callback supplied by the
' caller.
Imports Microsoft.Office.Interop.Outlook.Application
Imports System.Threading

Public Class ReportControl
    Private m_ReportSettings As ReportSettings = Nothing
    Private m_ReportManager As ReportManager = Nothing
    Private m_OrderBy As String = ""
    Private m_Filter As String = ""
    Private m_TableReport As Boolean = True
    ''' <summary>
    ''' Default TD style rules written into every page head through ReportGlobals.GetTableCSS.
    ''' Assign TableCSS before LoadReport to restyle the report.
    ''' </summary>
    Private m_TableCSS As String = _
        "TD.title_font { color: #ffffff; font-size: 18; font-family: verdana, arial, helvetica, times; font-weight: bold;  text-align: center} " & _
        "TD.title_background{ background-color: #4682b4; }" & _
        "TD.label_background{ background-color: #8181e8; }" & _
        "TD.header{ vertical-align: top; padding-left: 7px; padding-right: 7px;}" & _
        "TD.celldata{vertical-align: top; padding-left: 5px;}" & _
        "TD.data_background{ background-color: #e6e6fa; }" & _
        "TD.bordertop {border-top: 1px solid #391c6c} " & _
        "TD.borderbottom {border-bottom: 1px solid #391c6c} " & _
        "TD.borderright {border-right: 1px solid #391c6c} " & _
        "TD.borderleft {border-left: 1px solid #391c6c} " & _
        "TD.square_bordertop {border-top: 1px solid #000000} " & _
        "TD.square_borderbottom {border-bottom: 1px solid #000000} " & _
        "TD.square_borderright {border-right: 1px solid #000000} " & _
        "TD.square_borderleft {border-left: 1px solid #000000} " & _
        "TD.centertext {text-align: center} " & _
        "TD.righttext {text-align: right} " & _
        "TD.aligntop {vertical-align: top} " & _
        "TD.total {padding-left: 7px; padding-right: 7px; background-color: #d6d6ea; font-color: #ffffff; font-size: 12pt; font-family: ""MS Sans Serif"", Geneva, sans-serif; text-align: left; vertical-align: top} " & _
        "TD.subtotal {padding-left: 7px; padding-right: 7px; background-color: #d6d6ea; font-color: #ffffff; font-size: 12pt; font-family: ""MS Sans Serif"", Geneva, sans-serif; text-align: left; vertical-align: top} " & _
         "TD.data {padding-left: 7px; padding-right: 7px;  background-color: #f0f0f0; font-color: #ffffff; font-size: 12pt; font-family: ""MS Sans Serif"", Geneva, sans-serif; text-align: left; vertical-align: top} "

    'Used during report generation
    Private m_ReportSettingsList As List(Of ReportSettings)
    ''' <summary>
    ''' Supplies the progress bar and is passed to ReportManager and to every GenerateReport call.
    ''' </summary>
    Private m_Mainform As HomePageForm = Nothing

    Private m_Loadform As LoadForm = Nothing

    ''' <summary>
    ''' Leaves the settings, the list, the manager and the main form unset, so ReportSettings and
    ''' ReportManager must be assigned through their properties before LoadReport runs.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Public Sub New(ByVal MainForm As HomePageForm, ByVal ReportSettings As ReportSettings)
        MyBase.New()

        m_ReportSettings = ReportSettings

        ' This call is required by the designer.
        InitializeComponent()
        ' Hidden so the page is not seen while it loads; the Finally block in DocumentCompleted
        ' makes it visible.
        ReportWebBrowser.Visible = False
        'Add any initialization after the InitializeComponent() call.
        m_Mainform = MainForm

        m_ReportManager = New ReportManager(m_Mainform)

    End Sub

    ''' <summary>
    ''' Multi-report mode: m_ReportSettings stays Nothing, so LoadReport takes the list branch,
    ''' PrintReport uses the plain print dialog and the order-by button returns at once.
    ''' </summary>
    Public Sub New(ByVal Mainform As HomePageForm, ByVal ReportSettingsList As List(Of ReportSettings))
        MyBase.New()


        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        m_ReportSettingsList = ReportSettingsList

        ReportWebBrowser.Visible = False

        m_Mainform = Mainform

        m_ReportManager = New ReportManager(m_Mainform)
    End Sub

    Public Sub LoadReport()
        Dim html As String = ""

        ' A non-Nothing single setting always wins, even if a list was also supplied.
        If Not m_ReportSettings Is Nothing Then
            html = "<HTML><HEAD><TITLE>" & m_ReportSettings.ReportTitle & _
                "</TITLE>" & ReportGlobals.GetTableCSS(Me.TableCSS) & "</HEAD><BODY bgcolor=#ffffff>"

            ' With totals on, the column list from GetTotalColumns is passed; otherwise an empty
            ' string asks for no totals.
            If m_ReportSettings.DisplayTotals Then
                html += m_ReportManager.GenerateReport(m_ReportSettings, m_OrderBy, m_Filter, m_ReportSettings.GetTotalColumns, m_Mainform)
            Else
                html += m_ReportManager.GenerateReport(m_ReportSettings, m_OrderBy, m_Filter, "", m_Mainform)
            End If
            html += "</BODY></HTML>"

            ' Assigning DocumentText loads the page asynchronously, so the reveal happens later in
            ' ReportWebBrowser_DocumentCompleted and not here.
            ReportWebBrowser.DocumentText = html
        Else

            ' Every report in the list gets an empty order-by and filter, so values stored by the
            ' toolbar buttons have no effect in this mode.
            html = "<HTML><HEAD><TITLE>Multi</TITLE>" & ReportGlobals.GetTableCSS(Me.TableCSS) & "</HEAD><BODY bgcolor=#e6e6e6>"

            For Each setting As ReportSettings In m_ReportSettingsList
                'Generate each rptSetting into HTML
                If setting.DisplayTotals Then
                    html += m_ReportManager.GenerateReport(setting, "", "", setting.GetTotalColumns, m_Mainform)
                Else
                    html += m_ReportManager.GenerateReport(setting, "", "", "", m_Mainform)
                End If

            Next

            html += "</BODY></HTML>"
            ReportWebBrowser.DocumentText = html
        End If

    End Sub

    Public Property ReportManager() As ReportManager
        Get
            Return Me.m_ReportManager
        End Get
        Set(ByVal value As ReportManager)
            m_ReportManager = value
        End Set
    End Property

    Public Property ReportSettings() As ReportSettings
        Get
            Return m_ReportSettings
        End Get
        Set(ByVal value As ReportSettings)
            m_ReportSettings = value
        End Set
    End Property

    Public Property TableCSS() As String
        Get
            Return m_TableCSS
        End Get
        Set(ByVal value As String)
            m_TableCSS = value
        End Set
    End Property

    ''' <summary>
    ''' Only shows or hides the toolbar button; nothing else reads this value.
    ''' </summary>
    Public Property EnableConvertExcel() As Boolean
        Get
            Return ConvertExcelToolStripButton.Visible
        End Get
        Set(ByVal value As Boolean)
            ConvertExcelToolStripButton.Visible = value
        End Set
    End Property

    Private Sub ConvertExcelToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertExcelToolStripButton.Click

    End Sub

    'Once web browser is completely loaded, clean them up
    Public Overridable Sub ReportWebBrowser_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles ReportWebBrowser.DocumentCompleted
        ' Moves the bar forward by four steps with short pauses. If a step would pass
        ' ProgressBar.Maximum, the exception skips ReportManager.DocumentCompleted and is only
        ' logged. If m_Mainform is Nothing, as after the parameterless constructor, the same path
        ' is taken.
        Try
            Me.Refresh()
            m_Mainform.ProgressBar.Value += 1
            Thread.Sleep(30)
            m_Mainform.ProgressBar.Value += 1
            Thread.Sleep(30)
            m_Mainform.ProgressBar.Value += 1
            Thread.Sleep(30)
            m_Mainform.ProgressBar.Value += 1
            Thread.Sleep(30)
            Me.Refresh()
            m_ReportManager.DocumentCompleted(sender, m_Mainform.ProgressBar)
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        Finally
            ' Runs on success or failure, so the browser is always shown after the pause.
            Thread.Sleep(750)
            ReportWebBrowser.Visible = True
        End Try

    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        PrintReport()
    End Sub

    Public Overridable Sub PrintReport()
        ' A preview appears only in single-report mode with ShowPrintPreview set; every other case
        ' opens the print dialog.
        If Not m_ReportSettings Is Nothing AndAlso m_ReportSettings.ShowPrintPreview Then
            ReportWebBrowser.ShowPrintPreviewDialog()
        Else
            ReportWebBrowser.ShowPrintDialog()
        End If
    End Sub

    Public Property ToolStripVisible() As Boolean
        Get
            Return ToolStrip1.Visible
        End Get
        Set(ByVal value As Boolean)
            ToolStrip1.Visible = value
        End Set
    End Property

    Public Property ShowVerticalScrollBar() As Boolean
        Get
            Return ReportWebBrowser.ScrollBarsEnabled
        End Get
        Set(ByVal value As Boolean)
            ReportWebBrowser.ScrollBarsEnabled = value

        End Set
    End Property

    Public Property Filter() As String
        Get
            Return m_Filter
        End Get
        Set(ByVal value As String)
            m_Filter = value
        End Set
    End Property

    ''' <summary>
    ''' The field is set to True where it is declared and is never reassigned in this class, so this
    ''' always returns True.
    ''' </summary>
    Public ReadOnly Property TableReport() As Boolean
        Get
            Return m_TableReport
        End Get
    End Property

    ''' <summary>
    ''' The delegate type is also the type of m_Loadform; any parameterless Sub can be passed to
    ''' SetLoadForm.
    ''' </summary>
    Public Delegate Sub LoadForm()

    ''' <summary>
    ''' Stores the callback run by the Back button; a second call replaces the first, and if it is
    ''' never set, Back does nothing.
    ''' </summary>
    Public Sub SetLoadForm(ByVal func As LoadForm)
        m_Loadform = func
    End Sub

    Private Sub ReportFilterToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportFilterToolStripButton.Click
        ' In multi-report mode m_ReportSettings is Nothing, and it is passed to the form as is.
        Dim filterForm As New FilterForm(Me.ParentForm, m_ReportSettings)
        ' Only DialogResult.Yes applies the filter. Any other result keeps the previous filter and
        ' does not reload.
        If filterForm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            m_Filter = filterForm.GetFilter()
            LoadReport()
        End If
    End Sub

    Private Sub ReportOrderByToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportOrderByToolStripButton.Click
        ' This reads ReportTitle from m_ReportSettings, so it does nothing in multi-report mode.
        If m_ReportSettings Is Nothing Then
            Exit Sub
        End If
        Dim orderByForm As New OrderByForm(Me.m_ReportSettings.ReportTitle, Me.ParentForm, m_ReportSettings)
        If orderByForm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            ' The stored sort order persists, so a later filter change reloads the report with
            ' both the filter and this order applied.
            m_OrderBy = orderByForm.GetOrderBy()
            LoadReport()
        End If
    End Sub

    Private Sub BackToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripButton.Click
        ' Guards the delegate call, which would throw on Nothing.
        If Not m_Loadform Is Nothing Then
            m_Loadform()
        End If
    End Sub

End Class
