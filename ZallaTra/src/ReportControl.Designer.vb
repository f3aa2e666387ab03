<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportControl))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ConvertExcelToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ReportFilterToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ReportOrderByToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ReportWebBrowser = New System.Windows.Forms.WebBrowser
        Me.BackToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackToolStripButton, Me.ConvertExcelToolStripButton, Me.PrintToolStripButton, Me.ReportFilterToolStripButton, Me.ReportOrderByToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(835, 31)
        Me.ToolStrip1.TabIndex = 48
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ConvertExcelToolStripButton
        '
        Me.ConvertExcelToolStripButton.Image = CType(resources.GetObject("ConvertExcelToolStripButton.Image"), System.Drawing.Image)
        Me.ConvertExcelToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ConvertExcelToolStripButton.Name = "ConvertExcelToolStripButton"
        Me.ConvertExcelToolStripButton.Size = New System.Drawing.Size(132, 28)
        Me.ConvertExcelToolStripButton.Text = "Convert To Excel"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(62, 28)
        Me.PrintToolStripButton.Text = "Print"
        '
        'ReportFilterToolStripButton
        '
        Me.ReportFilterToolStripButton.BackColor = System.Drawing.Color.Transparent
        Me.ReportFilterToolStripButton.Image = CType(resources.GetObject("ReportFilterToolStripButton.Image"), System.Drawing.Image)
        Me.ReportFilterToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ReportFilterToolStripButton.Name = "ReportFilterToolStripButton"
        Me.ReportFilterToolStripButton.Size = New System.Drawing.Size(82, 28)
        Me.ReportFilterToolStripButton.Text = "Filter By"
        '
        'ReportOrderByToolStripButton
        '
        Me.ReportOrderByToolStripButton.Image = CType(resources.GetObject("ReportOrderByToolStripButton.Image"), System.Drawing.Image)
        Me.ReportOrderByToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ReportOrderByToolStripButton.Name = "ReportOrderByToolStripButton"
        Me.ReportOrderByToolStripButton.Size = New System.Drawing.Size(86, 28)
        Me.ReportOrderByToolStripButton.Text = "Order By"
        '
        'ReportWebBrowser
        '
        Me.ReportWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportWebBrowser.IsWebBrowserContextMenuEnabled = False
        Me.ReportWebBrowser.Location = New System.Drawing.Point(0, 31)
        Me.ReportWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.ReportWebBrowser.Name = "ReportWebBrowser"
        Me.ReportWebBrowser.Size = New System.Drawing.Size(835, 427)
        Me.ReportWebBrowser.TabIndex = 49
        '
        'BackToolStripButton
        '
        Me.BackToolStripButton.Image = CType(resources.GetObject("BackToolStripButton.Image"), System.Drawing.Image)
        Me.BackToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BackToolStripButton.Name = "BackToolStripButton"
        Me.BackToolStripButton.Size = New System.Drawing.Size(62, 28)
        Me.BackToolStripButton.Text = "Back"
        Me.BackToolStripButton.Visible = False
        '
        'ReportControl
        '
        Me.Controls.Add(Me.ReportWebBrowser)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "ReportControl"
        Me.Size = New System.Drawing.Size(835, 458)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ConvertExcelToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ReportWebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents ReportFilterToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ReportOrderByToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents BackToolStripButton As System.Windows.Forms.ToolStripButton

End Class
