<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditDataControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditDataControl))
        Me.TabletDataPanel = New System.Windows.Forms.Panel()
        Me.Tablet_Main_Panel = New System.Windows.Forms.Panel()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.TabletListView = New System.Windows.Forms.ListView()
        Me.ColumnHeaderTabletLodgeName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderTabletTripDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderTabletPeriod = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderTabletGuideName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderLocation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Tablet_Main_TabControl = New System.Windows.Forms.TabControl()
        Me.BioDataTabPage = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.UpdateBioDataToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteBioDataToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.BioDataListview = New System.Windows.Forms.ListView()
        Me.BioSpeciesNameHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ForkLengthHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.WeightHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SexHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HeadTagNumberHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AdiposeFinHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DNANumberHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ScaleBookNumberHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ScaleNumberHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabletRelease_TabPage = New System.Windows.Forms.TabPage()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.TabletReleaseToolStrip = New System.Windows.Forms.ToolStrip()
        Me.UpdateTabletRelease_ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteTableReleaseButton = New System.Windows.Forms.ToolStripButton()
        Me.TabletReleaseListView = New System.Windows.Forms.ListView()
        Me.ColumnHeaderReleaseSpeciesName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderReleaseQuantity = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderReleaseLocation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabletCatch_TabPage = New System.Windows.Forms.TabPage()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.TabletCatchToolStrip = New System.Windows.Forms.ToolStrip()
        Me.UpdateTabletCatch_ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteTableCatchToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.TabletCatchListView = New System.Windows.Forms.ListView()
        Me.ColumnHeaderCatchSpeciesName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderCatchKept = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderCatchMarked = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderCatchWeight = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderCatchLocation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabletToolStrip = New System.Windows.Forms.ToolStrip()
        Me.UpdateTabletTripToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteTripToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.TabletLinePanel = New System.Windows.Forms.Panel()
        Me.TabletTitlePanel = New System.Windows.Forms.Panel()
        Me.TabletTitleLabel = New System.Windows.Forms.Label()
        Me.TabletDataPanel.SuspendLayout()
        Me.Tablet_Main_Panel.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.Tablet_Main_TabControl.SuspendLayout()
        Me.BioDataTabPage.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabletRelease_TabPage.SuspendLayout()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.TabletReleaseToolStrip.SuspendLayout()
        Me.TabletCatch_TabPage.SuspendLayout()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        Me.TabletCatchToolStrip.SuspendLayout()
        Me.TabletToolStrip.SuspendLayout()
        Me.TabletTitlePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabletDataPanel
        '
        Me.TabletDataPanel.BackColor = System.Drawing.Color.Lavender
        Me.TabletDataPanel.Controls.Add(Me.Tablet_Main_Panel)
        Me.TabletDataPanel.Controls.Add(Me.TabletToolStrip)
        Me.TabletDataPanel.Controls.Add(Me.TabletLinePanel)
        Me.TabletDataPanel.Controls.Add(Me.TabletTitlePanel)
        Me.TabletDataPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabletDataPanel.Location = New System.Drawing.Point(0, 0)
        Me.TabletDataPanel.Name = "TabletDataPanel"
        Me.TabletDataPanel.Size = New System.Drawing.Size(1020, 698)
        Me.TabletDataPanel.TabIndex = 104
        '
        'Tablet_Main_Panel
        '
        Me.Tablet_Main_Panel.AutoScroll = True
        Me.Tablet_Main_Panel.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Tablet_Main_Panel.Controls.Add(Me.SplitContainer4)
        Me.Tablet_Main_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tablet_Main_Panel.Location = New System.Drawing.Point(0, 76)
        Me.Tablet_Main_Panel.Name = "Tablet_Main_Panel"
        Me.Tablet_Main_Panel.Padding = New System.Windows.Forms.Padding(4)
        Me.Tablet_Main_Panel.Size = New System.Drawing.Size(1020, 622)
        Me.Tablet_Main_Panel.TabIndex = 18
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(4, 4)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer4.Panel1.Controls.Add(Me.TabletListView)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.Tablet_Main_TabControl)
        Me.SplitContainer4.Size = New System.Drawing.Size(1012, 614)
        Me.SplitContainer4.SplitterDistance = 198
        Me.SplitContainer4.TabIndex = 5
        '
        'TabletListView
        '
        Me.TabletListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderTabletLodgeName, Me.ColumnHeaderTabletTripDate, Me.ColumnHeaderTabletPeriod, Me.ColumnHeaderTabletGuideName, Me.ColumnHeaderLocation})
        Me.TabletListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabletListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabletListView.FullRowSelect = True
        Me.TabletListView.HideSelection = False
        Me.TabletListView.Location = New System.Drawing.Point(0, 0)
        Me.TabletListView.MultiSelect = False
        Me.TabletListView.Name = "TabletListView"
        Me.TabletListView.Size = New System.Drawing.Size(1012, 198)
        Me.TabletListView.TabIndex = 0
        Me.TabletListView.UseCompatibleStateImageBehavior = False
        Me.TabletListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderTabletLodgeName
        '
        Me.ColumnHeaderTabletLodgeName.Text = "Lodge Name"
        Me.ColumnHeaderTabletLodgeName.Width = 125
        '
        'ColumnHeaderTabletTripDate
        '
        Me.ColumnHeaderTabletTripDate.Text = "Trip Date"
        Me.ColumnHeaderTabletTripDate.Width = 125
        '
        'ColumnHeaderTabletPeriod
        '
        Me.ColumnHeaderTabletPeriod.Text = "Period"
        Me.ColumnHeaderTabletPeriod.Width = 125
        '
        'ColumnHeaderTabletGuideName
        '
        Me.ColumnHeaderTabletGuideName.Text = "Guide Name"
        Me.ColumnHeaderTabletGuideName.Width = 125
        '
        'ColumnHeaderLocation
        '
        Me.ColumnHeaderLocation.Text = "Location"
        Me.ColumnHeaderLocation.Width = 150
        '
        'Tablet_Main_TabControl
        '
        Me.Tablet_Main_TabControl.Controls.Add(Me.BioDataTabPage)
        Me.Tablet_Main_TabControl.Controls.Add(Me.TabletRelease_TabPage)
        Me.Tablet_Main_TabControl.Controls.Add(Me.TabletCatch_TabPage)
        Me.Tablet_Main_TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tablet_Main_TabControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tablet_Main_TabControl.Location = New System.Drawing.Point(0, 0)
        Me.Tablet_Main_TabControl.Margin = New System.Windows.Forms.Padding(0)
        Me.Tablet_Main_TabControl.Multiline = True
        Me.Tablet_Main_TabControl.Name = "Tablet_Main_TabControl"
        Me.Tablet_Main_TabControl.Padding = New System.Drawing.Point(9, 6)
        Me.Tablet_Main_TabControl.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Tablet_Main_TabControl.RightToLeftLayout = True
        Me.Tablet_Main_TabControl.SelectedIndex = 0
        Me.Tablet_Main_TabControl.Size = New System.Drawing.Size(1012, 412)
        Me.Tablet_Main_TabControl.TabIndex = 3
        '
        'BioDataTabPage
        '
        Me.BioDataTabPage.Controls.Add(Me.SplitContainer1)
        Me.BioDataTabPage.Location = New System.Drawing.Point(4, 31)
        Me.BioDataTabPage.Name = "BioDataTabPage"
        Me.BioDataTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.BioDataTabPage.Size = New System.Drawing.Size(1004, 377)
        Me.BioDataTabPage.TabIndex = 5
        Me.BioDataTabPage.Text = "Bio Data"
        Me.BioDataTabPage.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer1.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.BioDataListview)
        Me.SplitContainer1.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.SplitContainer1.Size = New System.Drawing.Size(998, 371)
        Me.SplitContainer1.SplitterDistance = 38
        Me.SplitContainer1.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateBioDataToolStripButton, Me.DeleteBioDataToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(998, 31)
        Me.ToolStrip1.TabIndex = 5
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'UpdateBioDataToolStripButton
        '
        Me.UpdateBioDataToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.UpdateBioDataToolStripButton.Enabled = False
        Me.UpdateBioDataToolStripButton.Image = CType(resources.GetObject("UpdateBioDataToolStripButton.Image"), System.Drawing.Image)
        Me.UpdateBioDataToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpdateBioDataToolStripButton.Name = "UpdateBioDataToolStripButton"
        Me.UpdateBioDataToolStripButton.Size = New System.Drawing.Size(127, 28)
        Me.UpdateBioDataToolStripButton.Text = "Update Bio Data"
        Me.UpdateBioDataToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'DeleteBioDataToolStripButton
        '
        Me.DeleteBioDataToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.DeleteBioDataToolStripButton.Enabled = False
        Me.DeleteBioDataToolStripButton.Image = CType(resources.GetObject("DeleteBioDataToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteBioDataToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteBioDataToolStripButton.Name = "DeleteBioDataToolStripButton"
        Me.DeleteBioDataToolStripButton.Size = New System.Drawing.Size(123, 28)
        Me.DeleteBioDataToolStripButton.Text = "Delete Bio Data"
        Me.DeleteBioDataToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.DeleteBioDataToolStripButton.Visible = False
        '
        'BioDataListview
        '
        Me.BioDataListview.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.BioDataListview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.BioSpeciesNameHeader, Me.ForkLengthHeader, Me.WeightHeader, Me.SexHeader, Me.HeadTagNumberHeader, Me.AdiposeFinHeader, Me.DNANumberHeader, Me.ScaleBookNumberHeader, Me.ScaleNumberHeader})
        Me.BioDataListview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BioDataListview.FullRowSelect = True
        Me.BioDataListview.HideSelection = False
        Me.BioDataListview.Location = New System.Drawing.Point(0, 0)
        Me.BioDataListview.Margin = New System.Windows.Forms.Padding(0)
        Me.BioDataListview.MultiSelect = False
        Me.BioDataListview.Name = "BioDataListview"
        Me.BioDataListview.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BioDataListview.Size = New System.Drawing.Size(998, 329)
        Me.BioDataListview.TabIndex = 3
        Me.BioDataListview.UseCompatibleStateImageBehavior = False
        Me.BioDataListview.View = System.Windows.Forms.View.Details
        '
        'BioSpeciesNameHeader
        '
        Me.BioSpeciesNameHeader.Text = "Species Name"
        Me.BioSpeciesNameHeader.Width = 125
        '
        'ForkLengthHeader
        '
        Me.ForkLengthHeader.Text = "Fork Length"
        Me.ForkLengthHeader.Width = 125
        '
        'WeightHeader
        '
        Me.WeightHeader.Text = "Weight"
        Me.WeightHeader.Width = 125
        '
        'SexHeader
        '
        Me.SexHeader.Text = "Sex"
        Me.SexHeader.Width = 100
        '
        'HeadTagNumberHeader
        '
        Me.HeadTagNumberHeader.Text = "Head Tag #"
        Me.HeadTagNumberHeader.Width = 125
        '
        'AdiposeFinHeader
        '
        Me.AdiposeFinHeader.Text = "Adipose Fin"
        Me.AdiposeFinHeader.Width = 125
        '
        'DNANumberHeader
        '
        Me.DNANumberHeader.Text = "DNA #"
        Me.DNANumberHeader.Width = 125
        '
        'ScaleBookNumberHeader
        '
        Me.ScaleBookNumberHeader.Text = "Scale Book #"
        Me.ScaleBookNumberHeader.Width = 120
        '
        'ScaleNumberHeader
        '
        Me.ScaleNumberHeader.Text = "Scale #"
        '
        'TabletRelease_TabPage
        '
        Me.TabletRelease_TabPage.Controls.Add(Me.SplitContainer5)
        Me.TabletRelease_TabPage.Location = New System.Drawing.Point(4, 31)
        Me.TabletRelease_TabPage.Name = "TabletRelease_TabPage"
        Me.TabletRelease_TabPage.Size = New System.Drawing.Size(1004, 377)
        Me.TabletRelease_TabPage.TabIndex = 3
        Me.TabletRelease_TabPage.Text = "Release Data"
        Me.TabletRelease_TabPage.UseVisualStyleBackColor = True
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.TabletReleaseToolStrip)
        Me.SplitContainer5.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.TabletReleaseListView)
        Me.SplitContainer5.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.SplitContainer5.Size = New System.Drawing.Size(1004, 377)
        Me.SplitContainer5.SplitterDistance = 39
        Me.SplitContainer5.TabIndex = 1
        '
        'TabletReleaseToolStrip
        '
        Me.TabletReleaseToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabletReleaseToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.TabletReleaseToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateTabletRelease_ToolStripButton, Me.DeleteTableReleaseButton})
        Me.TabletReleaseToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.TabletReleaseToolStrip.Name = "TabletReleaseToolStrip"
        Me.TabletReleaseToolStrip.Size = New System.Drawing.Size(1004, 31)
        Me.TabletReleaseToolStrip.TabIndex = 5
        Me.TabletReleaseToolStrip.Text = "ToolStrip2"
        '
        'UpdateTabletRelease_ToolStripButton
        '
        Me.UpdateTabletRelease_ToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.UpdateTabletRelease_ToolStripButton.Enabled = False
        Me.UpdateTabletRelease_ToolStripButton.Image = CType(resources.GetObject("UpdateTabletRelease_ToolStripButton.Image"), System.Drawing.Image)
        Me.UpdateTabletRelease_ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpdateTabletRelease_ToolStripButton.Name = "UpdateTabletRelease_ToolStripButton"
        Me.UpdateTabletRelease_ToolStripButton.Size = New System.Drawing.Size(125, 28)
        Me.UpdateTabletRelease_ToolStripButton.Text = "Update Release"
        Me.UpdateTabletRelease_ToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'DeleteTableReleaseButton
        '
        Me.DeleteTableReleaseButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.DeleteTableReleaseButton.Enabled = False
        Me.DeleteTableReleaseButton.Image = CType(resources.GetObject("DeleteTableReleaseButton.Image"), System.Drawing.Image)
        Me.DeleteTableReleaseButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteTableReleaseButton.Name = "DeleteTableReleaseButton"
        Me.DeleteTableReleaseButton.Size = New System.Drawing.Size(121, 28)
        Me.DeleteTableReleaseButton.Text = "Delete Release"
        Me.DeleteTableReleaseButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.DeleteTableReleaseButton.Visible = False
        '
        'TabletReleaseListView
        '
        Me.TabletReleaseListView.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.TabletReleaseListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderReleaseSpeciesName, Me.ColumnHeaderReleaseQuantity, Me.ColumnHeaderReleaseLocation})
        Me.TabletReleaseListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabletReleaseListView.FullRowSelect = True
        Me.TabletReleaseListView.HideSelection = False
        Me.TabletReleaseListView.Location = New System.Drawing.Point(0, 0)
        Me.TabletReleaseListView.Margin = New System.Windows.Forms.Padding(0)
        Me.TabletReleaseListView.MultiSelect = False
        Me.TabletReleaseListView.Name = "TabletReleaseListView"
        Me.TabletReleaseListView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TabletReleaseListView.Size = New System.Drawing.Size(1004, 334)
        Me.TabletReleaseListView.TabIndex = 3
        Me.TabletReleaseListView.UseCompatibleStateImageBehavior = False
        Me.TabletReleaseListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderReleaseSpeciesName
        '
        Me.ColumnHeaderReleaseSpeciesName.Text = "SpeciesName"
        Me.ColumnHeaderReleaseSpeciesName.Width = 125
        '
        'ColumnHeaderReleaseQuantity
        '
        Me.ColumnHeaderReleaseQuantity.Text = "Quantity"
        Me.ColumnHeaderReleaseQuantity.Width = 125
        '
        'ColumnHeaderReleaseLocation
        '
        Me.ColumnHeaderReleaseLocation.Text = "Location Name"
        Me.ColumnHeaderReleaseLocation.Width = 125
        '
        'TabletCatch_TabPage
        '
        Me.TabletCatch_TabPage.BackColor = System.Drawing.Color.White
        Me.TabletCatch_TabPage.Controls.Add(Me.SplitContainer6)
        Me.TabletCatch_TabPage.Location = New System.Drawing.Point(4, 31)
        Me.TabletCatch_TabPage.Margin = New System.Windows.Forms.Padding(0)
        Me.TabletCatch_TabPage.Name = "TabletCatch_TabPage"
        Me.TabletCatch_TabPage.Size = New System.Drawing.Size(1004, 377)
        Me.TabletCatch_TabPage.TabIndex = 4
        Me.TabletCatch_TabPage.Text = "Catch Data"
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.TabletCatchToolStrip)
        Me.SplitContainer6.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.TabletCatchListView)
        Me.SplitContainer6.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.SplitContainer6.Size = New System.Drawing.Size(1004, 377)
        Me.SplitContainer6.SplitterDistance = 39
        Me.SplitContainer6.TabIndex = 0
        '
        'TabletCatchToolStrip
        '
        Me.TabletCatchToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabletCatchToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.TabletCatchToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateTabletCatch_ToolStripButton, Me.DeleteTableCatchToolStripButton})
        Me.TabletCatchToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.TabletCatchToolStrip.Name = "TabletCatchToolStrip"
        Me.TabletCatchToolStrip.Size = New System.Drawing.Size(1004, 31)
        Me.TabletCatchToolStrip.TabIndex = 5
        Me.TabletCatchToolStrip.Text = "ToolStrip1"
        '
        'UpdateTabletCatch_ToolStripButton
        '
        Me.UpdateTabletCatch_ToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.UpdateTabletCatch_ToolStripButton.Enabled = False
        Me.UpdateTabletCatch_ToolStripButton.Image = CType(resources.GetObject("UpdateTabletCatch_ToolStripButton.Image"), System.Drawing.Image)
        Me.UpdateTabletCatch_ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpdateTabletCatch_ToolStripButton.Name = "UpdateTabletCatch_ToolStripButton"
        Me.UpdateTabletCatch_ToolStripButton.Size = New System.Drawing.Size(112, 28)
        Me.UpdateTabletCatch_ToolStripButton.Text = "Update Catch"
        Me.UpdateTabletCatch_ToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'DeleteTableCatchToolStripButton
        '
        Me.DeleteTableCatchToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.DeleteTableCatchToolStripButton.Enabled = False
        Me.DeleteTableCatchToolStripButton.Image = CType(resources.GetObject("DeleteTableCatchToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteTableCatchToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteTableCatchToolStripButton.Name = "DeleteTableCatchToolStripButton"
        Me.DeleteTableCatchToolStripButton.Size = New System.Drawing.Size(108, 28)
        Me.DeleteTableCatchToolStripButton.Text = "Delete Catch"
        Me.DeleteTableCatchToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.DeleteTableCatchToolStripButton.Visible = False
        '
        'TabletCatchListView
        '
        Me.TabletCatchListView.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.TabletCatchListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderCatchSpeciesName, Me.ColumnHeaderCatchKept, Me.ColumnHeaderCatchMarked, Me.ColumnHeaderCatchWeight, Me.ColumnHeaderCatchLocation})
        Me.TabletCatchListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabletCatchListView.FullRowSelect = True
        Me.TabletCatchListView.HideSelection = False
        Me.TabletCatchListView.Location = New System.Drawing.Point(0, 0)
        Me.TabletCatchListView.Margin = New System.Windows.Forms.Padding(0)
        Me.TabletCatchListView.MultiSelect = False
        Me.TabletCatchListView.Name = "TabletCatchListView"
        Me.TabletCatchListView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TabletCatchListView.Size = New System.Drawing.Size(1004, 334)
        Me.TabletCatchListView.TabIndex = 3
        Me.TabletCatchListView.UseCompatibleStateImageBehavior = False
        Me.TabletCatchListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderCatchSpeciesName
        '
        Me.ColumnHeaderCatchSpeciesName.Text = "Species Name"
        Me.ColumnHeaderCatchSpeciesName.Width = 125
        '
        'ColumnHeaderCatchKept
        '
        Me.ColumnHeaderCatchKept.Text = "Kept"
        Me.ColumnHeaderCatchKept.Width = 125
        '
        'ColumnHeaderCatchMarked
        '
        Me.ColumnHeaderCatchMarked.Text = "Marked"
        Me.ColumnHeaderCatchMarked.Width = 125
        '
        'ColumnHeaderCatchWeight
        '
        Me.ColumnHeaderCatchWeight.Text = "Weight"
        Me.ColumnHeaderCatchWeight.Width = 125
        '
        'ColumnHeaderCatchLocation
        '
        Me.ColumnHeaderCatchLocation.Text = "Location Name"
        Me.ColumnHeaderCatchLocation.Width = 125
        '
        'TabletToolStrip
        '
        Me.TabletToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabletToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.TabletToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateTabletTripToolStripButton, Me.DeleteTripToolStripButton})
        Me.TabletToolStrip.Location = New System.Drawing.Point(0, 45)
        Me.TabletToolStrip.Name = "TabletToolStrip"
        Me.TabletToolStrip.Size = New System.Drawing.Size(1020, 31)
        Me.TabletToolStrip.TabIndex = 14
        Me.TabletToolStrip.Text = "ToolStrip1"
        '
        'UpdateTabletTripToolStripButton
        '
        Me.UpdateTabletTripToolStripButton.Enabled = False
        Me.UpdateTabletTripToolStripButton.Image = CType(resources.GetObject("UpdateTabletTripToolStripButton.Image"), System.Drawing.Image)
        Me.UpdateTabletTripToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpdateTabletTripToolStripButton.Name = "UpdateTabletTripToolStripButton"
        Me.UpdateTabletTripToolStripButton.Size = New System.Drawing.Size(103, 28)
        Me.UpdateTabletTripToolStripButton.Text = "Update Trip"
        '
        'DeleteTripToolStripButton
        '
        Me.DeleteTripToolStripButton.Enabled = False
        Me.DeleteTripToolStripButton.Image = CType(resources.GetObject("DeleteTripToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteTripToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteTripToolStripButton.Name = "DeleteTripToolStripButton"
        Me.DeleteTripToolStripButton.Size = New System.Drawing.Size(99, 28)
        Me.DeleteTripToolStripButton.Text = "Delete Trip"
        Me.DeleteTripToolStripButton.Visible = False
        '
        'TabletLinePanel
        '
        Me.TabletLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.TabletLinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabletLinePanel.Location = New System.Drawing.Point(0, 44)
        Me.TabletLinePanel.Name = "TabletLinePanel"
        Me.TabletLinePanel.Size = New System.Drawing.Size(1020, 1)
        Me.TabletLinePanel.TabIndex = 12
        '
        'TabletTitlePanel
        '
        Me.TabletTitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.TabletTitlePanel.Controls.Add(Me.TabletTitleLabel)
        Me.TabletTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabletTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.TabletTitlePanel.Name = "TabletTitlePanel"
        Me.TabletTitlePanel.Size = New System.Drawing.Size(1020, 44)
        Me.TabletTitlePanel.TabIndex = 13
        '
        'TabletTitleLabel
        '
        Me.TabletTitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabletTitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabletTitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.TabletTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.TabletTitleLabel.Name = "TabletTitleLabel"
        Me.TabletTitleLabel.Size = New System.Drawing.Size(1020, 44)
        Me.TabletTitleLabel.TabIndex = 11
        Me.TabletTitleLabel.Text = "Modify Catch Data"
        Me.TabletTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EditDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabletDataPanel)
        Me.Name = "EditDataControl"
        Me.Size = New System.Drawing.Size(1020, 698)
        Me.TabletDataPanel.ResumeLayout(False)
        Me.TabletDataPanel.PerformLayout()
        Me.Tablet_Main_Panel.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.ResumeLayout(False)
        Me.Tablet_Main_TabControl.ResumeLayout(False)
        Me.BioDataTabPage.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabletRelease_TabPage.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.ResumeLayout(False)
        Me.TabletReleaseToolStrip.ResumeLayout(False)
        Me.TabletReleaseToolStrip.PerformLayout()
        Me.TabletCatch_TabPage.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel1.PerformLayout()
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        Me.SplitContainer6.ResumeLayout(False)
        Me.TabletCatchToolStrip.ResumeLayout(False)
        Me.TabletCatchToolStrip.PerformLayout()
        Me.TabletToolStrip.ResumeLayout(False)
        Me.TabletToolStrip.PerformLayout()
        Me.TabletTitlePanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabletDataPanel As System.Windows.Forms.Panel
    Friend WithEvents Tablet_Main_Panel As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabletListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderTabletLodgeName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderTabletTripDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderTabletPeriod As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderTabletGuideName As System.Windows.Forms.ColumnHeader
    Friend WithEvents Tablet_Main_TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabletRelease_TabPage As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabletReleaseToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents UpdateTabletRelease_ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabletReleaseListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderReleaseSpeciesName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderReleaseQuantity As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderReleaseLocation As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabletCatch_TabPage As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabletCatchToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents UpdateTabletCatch_ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabletCatchListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderCatchSpeciesName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderCatchKept As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderCatchMarked As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderCatchWeight As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderCatchLocation As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabletToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents UpdateTabletTripToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabletLinePanel As System.Windows.Forms.Panel
    Friend WithEvents TabletTitlePanel As System.Windows.Forms.Panel
    Friend WithEvents TabletTitleLabel As System.Windows.Forms.Label
    Friend WithEvents ColumnHeaderLocation As System.Windows.Forms.ColumnHeader
    Friend WithEvents DeleteTableReleaseButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteTableCatchToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteTripToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents BioDataTabPage As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents UpdateBioDataToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteBioDataToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents BioDataListview As System.Windows.Forms.ListView
    Friend WithEvents BioSpeciesNameHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ForkLengthHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents WeightHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents SexHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents HeadTagNumberHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents AdiposeFinHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DNANumberHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ScaleBookNumberHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ScaleNumberHeader As System.Windows.Forms.ColumnHeader

End Class
