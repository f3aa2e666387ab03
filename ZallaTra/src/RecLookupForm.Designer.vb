<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecLookupForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RecLookupForm))
        Me.LookupListView = New System.Windows.Forms.ListView()
        Me.LookupToolStrip = New System.Windows.Forms.ToolStrip()
        Me.SelectToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.LookupToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'LookupListView
        '
        Me.LookupListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LookupListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LookupListView.Location = New System.Drawing.Point(0, 31)
        Me.LookupListView.MultiSelect = False
        Me.LookupListView.Name = "LookupListView"
        Me.LookupListView.Size = New System.Drawing.Size(292, 285)
        Me.LookupListView.TabIndex = 2
        Me.LookupListView.UseCompatibleStateImageBehavior = False
        Me.LookupListView.View = System.Windows.Forms.View.Details
        '
        'LookupToolStrip
        '
        Me.LookupToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LookupToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.LookupToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectToolStripButton})
        Me.LookupToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.LookupToolStrip.Name = "LookupToolStrip"
        Me.LookupToolStrip.Size = New System.Drawing.Size(292, 31)
        Me.LookupToolStrip.TabIndex = 3
        Me.LookupToolStrip.Text = "ToolStrip1"
        '
        'SelectToolStripButton
        '
        Me.SelectToolStripButton.Image = CType(resources.GetObject("SelectToolStripButton.Image"), System.Drawing.Image)
        Me.SelectToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SelectToolStripButton.Name = "SelectToolStripButton"
        Me.SelectToolStripButton.Size = New System.Drawing.Size(101, 28)
        Me.SelectToolStripButton.Text = "Select Item"
        '
        'RecLookupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 316)
        Me.Controls.Add(Me.LookupListView)
        Me.Controls.Add(Me.LookupToolStrip)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(300, 350)
        Me.Name = "LookupForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.LookupToolStrip.ResumeLayout(False)
        Me.LookupToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LookupListView As System.Windows.Forms.ListView
    Friend WithEvents LookupToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents SelectToolStripButton As System.Windows.Forms.ToolStripButton
End Class
