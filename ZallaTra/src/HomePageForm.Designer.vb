Partial Class HomePageForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HomePageForm))
        Me.HomeToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ReportsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SynchMobileHandheldToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.MapsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ExportToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RecHalibutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SynchHandheldToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.TabletToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.LogbookToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.HomeMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportDataFromCRESTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForSoftwareUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportClientsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StandardClientListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PelnelioLodgeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelvoNorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportStaffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LodgeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GuidesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StaffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClientsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LocationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelFishPiecesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModifyDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportShellfishEffortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintCoolerLabelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ApplyDatabaseScriptUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeciesWeightPieceSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeciesToWeighSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeneralToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeciesOtherSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SoftwareUpdateSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManageUploadsLocationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrackCatchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ByClientToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ByGuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ByLodgeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ByRoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MobileConfigToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SupportSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeviceTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HandheldToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabletToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecHalibutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PaperLogbookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MammalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutObdeToToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportPanel = New System.Windows.Forms.Panel()
        Me.ReportWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.MurphysFilterPanel = New System.Windows.Forms.Panel()
        Me.ZaldarenTagNumberCombobox = New System.Windows.Forms.ComboBox()
        Me.ZaldarenTagNumberLabel = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ZaldarenClientNameLabel = New System.Windows.Forms.Label()
        Me.ZaldarenClientNameComboBox = New System.Windows.Forms.ComboBox()
        Me.ZaldarenTripNameCombobox = New System.Windows.Forms.ComboBox()
        Me.ZaldarenTripNameLabel = New System.Windows.Forms.Label()
        Me.MurphysGuideNameCombobox = New System.Windows.Forms.ComboBox()
        Me.GuideNameLabel = New System.Windows.Forms.Label()
        Me.YearFilterPanel = New System.Windows.Forms.Panel()
        Me.TripNameLabel = New System.Windows.Forms.Label()
        Me.TripNameComboBox = New System.Windows.Forms.ComboBox()
        Me.NextPageButton = New System.Windows.Forms.Button()
        Me.PageNumberLabel = New System.Windows.Forms.Label()
        Me.PreviousPageButton = New System.Windows.Forms.Button()
        Me.YearComboBox = New System.Windows.Forms.ComboBox()
        Me.YearFilterLinePanel = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FishBoardFilterPanel = New System.Windows.Forms.Panel()
        Me.SpeciesNameCombobox = New System.Windows.Forms.ComboBox()
        Me.SpeciesNameLabel = New System.Windows.Forms.Label()
        Me.TagNumberCombobox = New System.Windows.Forms.ComboBox()
        Me.TagNumberLabel = New System.Windows.Forms.Label()
        Me.ClientNameCombobox = New System.Windows.Forms.ComboBox()
        Me.ClientNameLabel = New System.Windows.Forms.Label()
        Me.BoardTripNameLabel = New System.Windows.Forms.Label()
        Me.BoardTripNameComboBox = New System.Windows.Forms.ComboBox()
        Me.FishBoardFilterLinePanel = New System.Windows.Forms.Panel()
        Me.FromDateLabel = New System.Windows.Forms.Label()
        Me.FromDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.SubReportToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ViewStatusToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ViewWeightStatusToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.BioSampleToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SportCatchToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.StaffSportFishCatchToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ApplyFilterSubToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SendToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintSubToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ReportToolStrip = New System.Windows.Forms.ToolStrip()
        Me.HandheldTripReportToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DockSideKeptToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.FishBoardToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.GuestReportToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.TripWeightToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.TripCatchReportToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.GuestCatchReportToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.MammalReportToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ReportFilterToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.FilterByToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RefreshAllToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ReportSaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ReportLinePanel = New System.Windows.Forms.Panel()
        Me.ReportTitlePanel = New System.Windows.Forms.Panel()
        Me.ReportTitleLabel = New System.Windows.Forms.Label()
        Me.Size_StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Size_ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.MapPanel = New System.Windows.Forms.Panel()
        Me.MapTooltipLabel = New System.Windows.Forms.Label()
        Me.WinformsMap1 = New ThinkGeo.MapSuite.DesktopEdition.WinformsMap()
        Me.MapSuccessPanel = New System.Windows.Forms.Panel()
        Me.MapFailureLabel = New System.Windows.Forms.Label()
        Me.MapSuccessLabel = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ZoomExtentsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.MapFilterToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RefreshAllMapToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ZoomOutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ZoomInToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.MapLinePanel = New System.Windows.Forms.Panel()
        Me.MapTitlePanel = New System.Windows.Forms.Panel()
        Me.MapTitleLabel = New System.Windows.Forms.Label()
        Me.ClientPanel = New System.Windows.Forms.Panel()
        Me.GuidePanel = New System.Windows.Forms.Panel()
        Me.LodgePanel = New System.Windows.Forms.Panel()
        Me.ExportPanel = New System.Windows.Forms.Panel()
        Me.ExportSuccessPanel = New System.Windows.Forms.Panel()
        Me.ExportFailureLabel = New System.Windows.Forms.Label()
        Me.ExportSuccessLabel = New System.Windows.Forms.Label()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.UploadBRAVETRAToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.EmailBRAVETRAToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ExportToCRESTToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ExportBRAVETRAToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.EmailHOToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ExportHOToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ExportLinePanel = New System.Windows.Forms.Panel()
        Me.ExportTitlePanel = New System.Windows.Forms.Panel()
        Me.ExportTitleLabel = New System.Windows.Forms.Label()
        Me.SynchPanel = New System.Windows.Forms.Panel()
        Me.SynchPictureBoxTrue = New System.Windows.Forms.PictureBox()
        Me.SynchPictureBoxFalse = New System.Windows.Forms.PictureBox()
        Me.SynchSuccessPanel = New System.Windows.Forms.Panel()
        Me.SynchFailureLabel = New System.Windows.Forms.Label()
        Me.SynchSuccessLabel = New System.Windows.Forms.Label()
        Me.SynchToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ImportFromHandheldToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ExportToHandheldToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SynchLinePanel = New System.Windows.Forms.Panel()
        Me.SynchTitlePanel = New System.Windows.Forms.Panel()
        Me.SynchTitleLabel = New System.Windows.Forms.Label()
        Me.SplashPanel = New System.Windows.Forms.Panel()
        Me.SplashPictureBox = New System.Windows.Forms.PictureBox()
        Me.SplashLinePanel = New System.Windows.Forms.Panel()
        Me.SplashTitlePanel = New System.Windows.Forms.Panel()
        Me.SplashTitleLabel = New System.Windows.Forms.Label()
        Me.SynchTabletPanel = New System.Windows.Forms.Panel()
        Me.SynchTabletPictureBoxTrue = New System.Windows.Forms.PictureBox()
        Me.IPAddressPanel = New System.Windows.Forms.Panel()
        Me.IPAddressLabel = New System.Windows.Forms.Label()
        Me.SynchTabletPictureBoxFalse = New System.Windows.Forms.PictureBox()
        Me.SynchTabletSuccessPanel = New System.Windows.Forms.Panel()
        Me.SynchTabletFailureLabel = New System.Windows.Forms.Label()
        Me.SynchTabletSuccessLabel = New System.Windows.Forms.Label()
        Me.SynchTabletToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ImportFromTabletToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ExportToTabletToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SynchTabletLinePanel = New System.Windows.Forms.Panel()
        Me.SynchTabletTitlePanel = New System.Windows.Forms.Panel()
        Me.SynchTabletTitleLabel = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.LocationPanel = New System.Windows.Forms.Panel()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ImportFileBrowser = New System.Windows.Forms.OpenFileDialog()
        Me.StaffPanel = New System.Windows.Forms.Panel()
        Me.HandheldDataPanel = New System.Windows.Forms.Panel()
        Me.Main_Panel = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TripListView = New System.Windows.Forms.ListView()
        Me.LodgeHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DeviceHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.StartTimeHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GuideNameHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TotalAnglersHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Main_TabControl = New System.Windows.Forms.TabControl()
        Me.Fishery_TabPage = New System.Windows.Forms.TabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.FisheryToolStrip = New System.Windows.Forms.ToolStrip()
        Me.UpdateFishery_ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteHandheldTripFisheryButton = New System.Windows.Forms.ToolStripButton()
        Me.FisheryListView = New System.Windows.Forms.ListView()
        Me.ColumnHeaderFishery = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderStartTime = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderStartLatitude = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderStartLongitude = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderEndTime = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderEndLatitude = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderEndLongitude = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Catch_TabPage = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.CatchToolStrip = New System.Windows.Forms.ToolStrip()
        Me.UpdateCatch_ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteHandheldCatchButton = New System.Windows.Forms.ToolStripButton()
        Me.CatchListView = New System.Windows.Forms.ListView()
        Me.ColumnHeaderSpeciesName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderReleased = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderMarked = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderWeight = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderTime = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderLatitude = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderLongitude = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HandheldToolStrip = New System.Windows.Forms.ToolStrip()
        Me.UpdateTripToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteHandheldTripButton = New System.Windows.Forms.ToolStripButton()
        Me.HandheldLinePanel = New System.Windows.Forms.Panel()
        Me.HandheldTitlePanel = New System.Windows.Forms.Panel()
        Me.HandheldTitleLabel = New System.Windows.Forms.Label()
        Me.TabletDataPanel = New System.Windows.Forms.Panel()
        Me.FishPiecesPanel = New System.Windows.Forms.Panel()
        Me.HalibutLogbookPanel = New System.Windows.Forms.Panel()
        Me.LicencePanel = New System.Windows.Forms.Panel()
        Me.SyncMobilePanel = New System.Windows.Forms.Panel()
        Me.LogbookPanel = New System.Windows.Forms.Panel()
        Me.ProgressBar = New ZallaTra.CustomProgressBar()
        Me.TripBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.HomeToolStrip.SuspendLayout()
        Me.HomeMenuStrip.SuspendLayout()
        Me.ReportPanel.SuspendLayout()
        Me.MurphysFilterPanel.SuspendLayout()
        Me.YearFilterPanel.SuspendLayout()
        Me.FishBoardFilterPanel.SuspendLayout()
        Me.SubReportToolStrip.SuspendLayout()
        Me.ReportToolStrip.SuspendLayout()
        Me.ReportTitlePanel.SuspendLayout()
        Me.Size_StatusStrip.SuspendLayout()
        Me.MapPanel.SuspendLayout()
        Me.MapSuccessPanel.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MapTitlePanel.SuspendLayout()
        Me.ExportPanel.SuspendLayout()
        Me.ExportSuccessPanel.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.ExportTitlePanel.SuspendLayout()
        Me.SynchPanel.SuspendLayout()
        CType(Me.SynchPictureBoxTrue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SynchPictureBoxFalse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SynchSuccessPanel.SuspendLayout()
        Me.SynchToolStrip.SuspendLayout()
        Me.SynchTitlePanel.SuspendLayout()
        Me.SplashPanel.SuspendLayout()
        CType(Me.SplashPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplashTitlePanel.SuspendLayout()
        Me.SynchTabletPanel.SuspendLayout()
        CType(Me.SynchTabletPictureBoxTrue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.IPAddressPanel.SuspendLayout()
        CType(Me.SynchTabletPictureBoxFalse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SynchTabletSuccessPanel.SuspendLayout()
        Me.SynchTabletToolStrip.SuspendLayout()
        Me.SynchTabletTitlePanel.SuspendLayout()
        Me.HandheldDataPanel.SuspendLayout()
        Me.Main_Panel.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Main_TabControl.SuspendLayout()
        Me.Fishery_TabPage.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.FisheryToolStrip.SuspendLayout()
        Me.Catch_TabPage.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.CatchToolStrip.SuspendLayout()
        Me.HandheldToolStrip.SuspendLayout()
        Me.HandheldTitlePanel.SuspendLayout()
        CType(Me.TripBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HomeToolStrip
        '
        Me.HomeToolStrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.HomeToolStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.HomeToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReportsToolStripButton, Me.SynchMobileHandheldToolStripButton, Me.MapsToolStripButton, Me.ExportToolStripButton, Me.RecHalibutToolStripButton, Me.SynchHandheldToolStripButton, Me.HelpToolStripButton, Me.TabletToolStripButton, Me.LogbookToolStripButton})
        Me.HomeToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.HomeToolStrip.Name = "HomeToolStrip"
        Me.HomeToolStrip.Size = New System.Drawing.Size(1016, 39)
        Me.HomeToolStrip.TabIndex = 2
        Me.HomeToolStrip.Text = "ToolStrip1"
        '
        'ReportsToolStripButton
        '
        Me.ReportsToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportsToolStripButton.ForeColor = System.Drawing.Color.Black
        Me.ReportsToolStripButton.Image = CType(resources.GetObject("ReportsToolStripButton.Image"), System.Drawing.Image)
        Me.ReportsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ReportsToolStripButton.Name = "ReportsToolStripButton"
        Me.ReportsToolStripButton.Size = New System.Drawing.Size(88, 36)
        Me.ReportsToolStripButton.Text = "Reports"
        '
        'SynchMobileHandheldToolStripButton
        '
        Me.SynchMobileHandheldToolStripButton.Image = CType(resources.GetObject("SynchMobileHandheldToolStripButton.Image"), System.Drawing.Image)
        Me.SynchMobileHandheldToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SynchMobileHandheldToolStripButton.Name = "SynchMobileHandheldToolStripButton"
        Me.SynchMobileHandheldToolStripButton.Size = New System.Drawing.Size(171, 36)
        Me.SynchMobileHandheldToolStripButton.Text = "Synch Mobile Device"
        '
        'MapsToolStripButton
        '
        Me.MapsToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MapsToolStripButton.ForeColor = System.Drawing.Color.Black
        Me.MapsToolStripButton.Image = CType(resources.GetObject("MapsToolStripButton.Image"), System.Drawing.Image)
        Me.MapsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MapsToolStripButton.Name = "MapsToolStripButton"
        Me.MapsToolStripButton.Size = New System.Drawing.Size(74, 36)
        Me.MapsToolStripButton.Text = "Maps"
        Me.MapsToolStripButton.Visible = False
        '
        'ExportToolStripButton
        '
        Me.ExportToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportToolStripButton.ForeColor = System.Drawing.Color.Black
        Me.ExportToolStripButton.Image = CType(resources.GetObject("ExportToolStripButton.Image"), System.Drawing.Image)
        Me.ExportToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportToolStripButton.Name = "ExportToolStripButton"
        Me.ExportToolStripButton.Size = New System.Drawing.Size(110, 36)
        Me.ExportToolStripButton.Text = "Export Data"
        '
        'RecHalibutToolStripButton
        '
        Me.RecHalibutToolStripButton.Image = CType(resources.GetObject("RecHalibutToolStripButton.Image"), System.Drawing.Image)
        Me.RecHalibutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RecHalibutToolStripButton.Name = "RecHalibutToolStripButton"
        Me.RecHalibutToolStripButton.Size = New System.Drawing.Size(125, 36)
        Me.RecHalibutToolStripButton.Text = "Quota Halibut"
        Me.RecHalibutToolStripButton.Visible = False
        '
        'SynchHandheldToolStripButton
        '
        Me.SynchHandheldToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SynchHandheldToolStripButton.ForeColor = System.Drawing.Color.Black
        Me.SynchHandheldToolStripButton.Image = CType(resources.GetObject("SynchHandheldToolStripButton.Image"), System.Drawing.Image)
        Me.SynchHandheldToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SynchHandheldToolStripButton.Name = "SynchHandheldToolStripButton"
        Me.SynchHandheldToolStripButton.Size = New System.Drawing.Size(135, 36)
        Me.SynchHandheldToolStripButton.Text = "Synch Handheld"
        Me.SynchHandheldToolStripButton.Visible = False
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.HelpToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(69, 36)
        Me.HelpToolStripButton.Text = "Help"
        '
        'TabletToolStripButton
        '
        Me.TabletToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TabletToolStripButton.Image = CType(resources.GetObject("TabletToolStripButton.Image"), System.Drawing.Image)
        Me.TabletToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TabletToolStripButton.Name = "TabletToolStripButton"
        Me.TabletToolStripButton.Size = New System.Drawing.Size(80, 36)
        Me.TabletToolStripButton.Text = "Tablet"
        Me.TabletToolStripButton.Visible = False
        '
        'LogbookToolStripButton
        '
        Me.LogbookToolStripButton.Image = CType(resources.GetObject("LogbookToolStripButton.Image"), System.Drawing.Image)
        Me.LogbookToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LogbookToolStripButton.Name = "LogbookToolStripButton"
        Me.LogbookToolStripButton.Size = New System.Drawing.Size(138, 36)
        Me.LogbookToolStripButton.Text = "Paper Logbook"
        Me.LogbookToolStripButton.Visible = False
        '
        'HomeMenuStrip
        '
        Me.HomeMenuStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HomeMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.PreferencesToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HomeMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.HomeMenuStrip.Name = "HomeMenuStrip"
        Me.HomeMenuStrip.Size = New System.Drawing.Size(1016, 24)
        Me.HomeMenuStrip.TabIndex = 3
        Me.HomeMenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportDatabaseToolStripMenuItem, Me.ImportDatabaseToolStripMenuItem, Me.ImportDataFromCRESTToolStripMenuItem, Me.ExitToolStripMenuItem1})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ExportDatabaseToolStripMenuItem
        '
        Me.ExportDatabaseToolStripMenuItem.Name = "ExportDatabaseToolStripMenuItem"
        Me.ExportDatabaseToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.ExportDatabaseToolStripMenuItem.Text = "Export Database"
        '
        'ImportDatabaseToolStripMenuItem
        '
        Me.ImportDatabaseToolStripMenuItem.Name = "ImportDatabaseToolStripMenuItem"
        Me.ImportDatabaseToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.ImportDatabaseToolStripMenuItem.Text = "Import Database"
        '
        'ImportDataFromCRESTToolStripMenuItem
        '
        Me.ImportDataFromCRESTToolStripMenuItem.Name = "ImportDataFromCRESTToolStripMenuItem"
        Me.ImportDataFromCRESTToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.ImportDataFromCRESTToolStripMenuItem.Text = "Import Data from KREST"
        Me.ImportDataFromCRESTToolStripMenuItem.Visible = False
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(217, 22)
        Me.ExitToolStripMenuItem1.Text = "Exit"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckForSoftwareUpdateToolStripMenuItem, Me.ImportClientsToolStripMenuItem, Me.ImportStaffToolStripMenuItem, Me.ManageToolStripMenuItem, Me.LabelFishPiecesToolStripMenuItem, Me.ModifyDataToolStripMenuItem, Me.ExportShellfishEffortToolStripMenuItem, Me.PrintCoolerLabelsToolStripMenuItem, Me.ApplyDatabaseScriptUpdateToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(51, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'CheckForSoftwareUpdateToolStripMenuItem
        '
        Me.CheckForSoftwareUpdateToolStripMenuItem.Name = "CheckForSoftwareUpdateToolStripMenuItem"
        Me.CheckForSoftwareUpdateToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.CheckForSoftwareUpdateToolStripMenuItem.Text = "Check For Software Update"
        '
        'ImportClientsToolStripMenuItem
        '
        Me.ImportClientsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StandardClientListToolStripMenuItem, Me.PelnelioLodgeToolStripMenuItem, Me.SelvoNorToolStripMenuItem})
        Me.ImportClientsToolStripMenuItem.Name = "ImportClientsToolStripMenuItem"
        Me.ImportClientsToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.ImportClientsToolStripMenuItem.Text = "Import Clients"
        Me.ImportClientsToolStripMenuItem.Visible = False
        '
        'StandardClientListToolStripMenuItem
        '
        Me.StandardClientListToolStripMenuItem.Name = "StandardClientListToolStripMenuItem"
        Me.StandardClientListToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.StandardClientListToolStripMenuItem.Text = "Standard Client List"
        '
        'PelnelioLodgeToolStripMenuItem
        '
        Me.PelnelioLodgeToolStripMenuItem.Name = "PelnelioLodgeToolStripMenuItem"
        Me.PelnelioLodgeToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.PelnelioLodgeToolStripMenuItem.Text = "Pelnelio Fishing Lodge"
        '
        'SelvoNorToolStripMenuItem
        '
        Me.SelvoNorToolStripMenuItem.Name = "SelvoNorToolStripMenuItem"
        Me.SelvoNorToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.SelvoNorToolStripMenuItem.Text = "SelvoNor "
        '
        'ImportStaffToolStripMenuItem
        '
        Me.ImportStaffToolStripMenuItem.Name = "ImportStaffToolStripMenuItem"
        Me.ImportStaffToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.ImportStaffToolStripMenuItem.Text = "Import Staff"
        Me.ImportStaffToolStripMenuItem.Visible = False
        '
        'ManageToolStripMenuItem
        '
        Me.ManageToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LodgeToolStripMenuItem, Me.GuidesToolStripMenuItem, Me.StaffToolStripMenuItem, Me.ClientsToolStripMenuItem, Me.LocationsToolStripMenuItem, Me.LicencesToolStripMenuItem})
        Me.ManageToolStripMenuItem.Name = "ManageToolStripMenuItem"
        Me.ManageToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.ManageToolStripMenuItem.Text = "Manage"
        '
        'LodgeToolStripMenuItem
        '
        Me.LodgeToolStripMenuItem.Name = "LodgeToolStripMenuItem"
        Me.LodgeToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.LodgeToolStripMenuItem.Text = "Lodge / Charter"
        '
        'GuidesToolStripMenuItem
        '
        Me.GuidesToolStripMenuItem.Name = "GuidesToolStripMenuItem"
        Me.GuidesToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.GuidesToolStripMenuItem.Text = "Guides"
        '
        'StaffToolStripMenuItem
        '
        Me.StaffToolStripMenuItem.Name = "StaffToolStripMenuItem"
        Me.StaffToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.StaffToolStripMenuItem.Text = "Staff"
        Me.StaffToolStripMenuItem.Visible = False
        '
        'ClientsToolStripMenuItem
        '
        Me.ClientsToolStripMenuItem.Name = "ClientsToolStripMenuItem"
        Me.ClientsToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.ClientsToolStripMenuItem.Text = "Clients"
        Me.ClientsToolStripMenuItem.Visible = False
        '
        'LocationsToolStripMenuItem
        '
        Me.LocationsToolStripMenuItem.Name = "LocationsToolStripMenuItem"
        Me.LocationsToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.LocationsToolStripMenuItem.Text = "Locations"
        Me.LocationsToolStripMenuItem.Visible = False
        '
        'LicencesToolStripMenuItem
        '
        Me.LicencesToolStripMenuItem.Name = "LicencesToolStripMenuItem"
        Me.LicencesToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.LicencesToolStripMenuItem.Text = "Licences"
        Me.LicencesToolStripMenuItem.Visible = False
        '
        'LabelFishPiecesToolStripMenuItem
        '
        Me.LabelFishPiecesToolStripMenuItem.Name = "LabelFishPiecesToolStripMenuItem"
        Me.LabelFishPiecesToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.LabelFishPiecesToolStripMenuItem.Text = "Label Fish Pieces"
        Me.LabelFishPiecesToolStripMenuItem.Visible = False
        '
        'ModifyDataToolStripMenuItem
        '
        Me.ModifyDataToolStripMenuItem.Name = "ModifyDataToolStripMenuItem"
        Me.ModifyDataToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.ModifyDataToolStripMenuItem.Text = "Modify Catch Data"
        Me.ModifyDataToolStripMenuItem.Visible = False
        '
        'ExportShellfishEffortToolStripMenuItem
        '
        Me.ExportShellfishEffortToolStripMenuItem.Name = "ExportShellfishEffortToolStripMenuItem"
        Me.ExportShellfishEffortToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.ExportShellfishEffortToolStripMenuItem.Text = "Export Shellfish Effort"
        Me.ExportShellfishEffortToolStripMenuItem.Visible = False
        '
        'PrintCoolerLabelsToolStripMenuItem
        '
        Me.PrintCoolerLabelsToolStripMenuItem.Name = "PrintCoolerLabelsToolStripMenuItem"
        Me.PrintCoolerLabelsToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.PrintCoolerLabelsToolStripMenuItem.Text = "Print Cooler Labels"
        Me.PrintCoolerLabelsToolStripMenuItem.Visible = False
        '
        'ApplyDatabaseScriptUpdateToolStripMenuItem
        '
        Me.ApplyDatabaseScriptUpdateToolStripMenuItem.Name = "ApplyDatabaseScriptUpdateToolStripMenuItem"
        Me.ApplyDatabaseScriptUpdateToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.ApplyDatabaseScriptUpdateToolStripMenuItem.Text = "Apply Database Script Update"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SpeciesWeightPieceSetupToolStripMenuItem, Me.SpeciesToWeighSetupToolStripMenuItem, Me.GeneralToolStripMenuItem, Me.SpeciesOtherSetupToolStripMenuItem, Me.EmailSettingsToolStripMenuItem, Me.SoftwareUpdateSettingsToolStripMenuItem, Me.ManageUploadsLocationToolStripMenuItem, Me.TrackCatchToolStripMenuItem, Me.MobileConfigToolStripMenuItem, Me.SupportSettingsToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'SpeciesWeightPieceSetupToolStripMenuItem
        '
        Me.SpeciesWeightPieceSetupToolStripMenuItem.Name = "SpeciesWeightPieceSetupToolStripMenuItem"
        Me.SpeciesWeightPieceSetupToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.SpeciesWeightPieceSetupToolStripMenuItem.Text = "Species Weight Setup"
        Me.SpeciesWeightPieceSetupToolStripMenuItem.Visible = False
        '
        'SpeciesToWeighSetupToolStripMenuItem
        '
        Me.SpeciesToWeighSetupToolStripMenuItem.Name = "SpeciesToWeighSetupToolStripMenuItem"
        Me.SpeciesToWeighSetupToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.SpeciesToWeighSetupToolStripMenuItem.Text = "Species To Weigh Setup"
        Me.SpeciesToWeighSetupToolStripMenuItem.Visible = False
        '
        'GeneralToolStripMenuItem
        '
        Me.GeneralToolStripMenuItem.Name = "GeneralToolStripMenuItem"
        Me.GeneralToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.GeneralToolStripMenuItem.Text = "Tracking Setup"
        Me.GeneralToolStripMenuItem.Visible = False
        '
        'SpeciesOtherSetupToolStripMenuItem
        '
        Me.SpeciesOtherSetupToolStripMenuItem.Name = "SpeciesOtherSetupToolStripMenuItem"
        Me.SpeciesOtherSetupToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.SpeciesOtherSetupToolStripMenuItem.Text = "Species Other Setup"
        Me.SpeciesOtherSetupToolStripMenuItem.Visible = False
        '
        'EmailSettingsToolStripMenuItem
        '
        Me.EmailSettingsToolStripMenuItem.Name = "EmailSettingsToolStripMenuItem"
        Me.EmailSettingsToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.EmailSettingsToolStripMenuItem.Text = "Email Settings"
        '
        'SoftwareUpdateSettingsToolStripMenuItem
        '
        Me.SoftwareUpdateSettingsToolStripMenuItem.Name = "SoftwareUpdateSettingsToolStripMenuItem"
        Me.SoftwareUpdateSettingsToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.SoftwareUpdateSettingsToolStripMenuItem.Text = "Software Update Settings"
        '
        'ManageUploadsLocationToolStripMenuItem
        '
        Me.ManageUploadsLocationToolStripMenuItem.Name = "ManageUploadsLocationToolStripMenuItem"
        Me.ManageUploadsLocationToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.ManageUploadsLocationToolStripMenuItem.Text = "BRAVETRA Upload Settings"
        '
        'TrackCatchToolStripMenuItem
        '
        Me.TrackCatchToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ByClientToolStripMenuItem, Me.ByGuideToolStripMenuItem, Me.ByLodgeToolStripMenuItem, Me.ByRoomToolStripMenuItem})
        Me.TrackCatchToolStripMenuItem.Name = "TrackCatchToolStripMenuItem"
        Me.TrackCatchToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.TrackCatchToolStripMenuItem.Text = "Track Catch"
        '
        'ByClientToolStripMenuItem
        '
        Me.ByClientToolStripMenuItem.Name = "ByClientToolStripMenuItem"
        Me.ByClientToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.ByClientToolStripMenuItem.Text = "By Client"
        '
        'ByGuideToolStripMenuItem
        '
        Me.ByGuideToolStripMenuItem.Name = "ByGuideToolStripMenuItem"
        Me.ByGuideToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.ByGuideToolStripMenuItem.Text = "By Guide"
        '
        'ByLodgeToolStripMenuItem
        '
        Me.ByLodgeToolStripMenuItem.Name = "ByLodgeToolStripMenuItem"
        Me.ByLodgeToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.ByLodgeToolStripMenuItem.Text = "By Lodge"
        '
        'ByRoomToolStripMenuItem
        '
        Me.ByRoomToolStripMenuItem.Name = "ByRoomToolStripMenuItem"
        Me.ByRoomToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.ByRoomToolStripMenuItem.Text = "By Room"
        '
        'MobileConfigToolStripMenuItem
        '
        Me.MobileConfigToolStripMenuItem.Name = "MobileConfigToolStripMenuItem"
        Me.MobileConfigToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.MobileConfigToolStripMenuItem.Text = "Mobile Config"
        '
        'SupportSettingsToolStripMenuItem
        '
        Me.SupportSettingsToolStripMenuItem.Name = "SupportSettingsToolStripMenuItem"
        Me.SupportSettingsToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.SupportSettingsToolStripMenuItem.Text = "Support Settings"
        '
        'PreferencesToolStripMenuItem
        '
        Me.PreferencesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeviceTypeToolStripMenuItem})
        Me.PreferencesToolStripMenuItem.Name = "PreferencesToolStripMenuItem"
        Me.PreferencesToolStripMenuItem.Size = New System.Drawing.Size(88, 20)
        Me.PreferencesToolStripMenuItem.Text = "Preferences"
        '
        'DeviceTypeToolStripMenuItem
        '
        Me.DeviceTypeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HandheldToolStripMenuItem2, Me.TabletToolStripMenuItem2, Me.RecHalibutToolStripMenuItem, Me.PaperLogbookToolStripMenuItem, Me.MammalToolStripMenuItem})
        Me.DeviceTypeToolStripMenuItem.Name = "DeviceTypeToolStripMenuItem"
        Me.DeviceTypeToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.DeviceTypeToolStripMenuItem.Text = "Device Type"
        '
        'HandheldToolStripMenuItem2
        '
        Me.HandheldToolStripMenuItem2.Name = "HandheldToolStripMenuItem2"
        Me.HandheldToolStripMenuItem2.Size = New System.Drawing.Size(160, 22)
        Me.HandheldToolStripMenuItem2.Text = "Handheld"
        '
        'TabletToolStripMenuItem2
        '
        Me.TabletToolStripMenuItem2.Name = "TabletToolStripMenuItem2"
        Me.TabletToolStripMenuItem2.Size = New System.Drawing.Size(160, 22)
        Me.TabletToolStripMenuItem2.Text = "Tablet"
        '
        'RecHalibutToolStripMenuItem
        '
        Me.RecHalibutToolStripMenuItem.Name = "RecHalibutToolStripMenuItem"
        Me.RecHalibutToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.RecHalibutToolStripMenuItem.Text = "Quota Halibut"
        '
        'PaperLogbookToolStripMenuItem
        '
        Me.PaperLogbookToolStripMenuItem.Name = "PaperLogbookToolStripMenuItem"
        Me.PaperLogbookToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.PaperLogbookToolStripMenuItem.Text = "Paper Logbook"
        '
        'MammalToolStripMenuItem
        '
        Me.MammalToolStripMenuItem.Name = "MammalToolStripMenuItem"
        Me.MammalToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.MammalToolStripMenuItem.Text = "Mammal"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutObdeToToolStripMenuItem1})
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(53, 20)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'AboutObdeToToolStripMenuItem1
        '
        Me.AboutObdeToToolStripMenuItem1.Name = "AboutObdeToToolStripMenuItem1"
        Me.AboutObdeToToolStripMenuItem1.Size = New System.Drawing.Size(156, 22)
        Me.AboutObdeToToolStripMenuItem1.Text = "BRAVETRA Rec ELog"
        '
        'ReportPanel
        '
        Me.ReportPanel.BackColor = System.Drawing.Color.Lavender
        Me.ReportPanel.Controls.Add(Me.ReportWebBrowser)
        Me.ReportPanel.Controls.Add(Me.MurphysFilterPanel)
        Me.ReportPanel.Controls.Add(Me.YearFilterPanel)
        Me.ReportPanel.Controls.Add(Me.FishBoardFilterPanel)
        Me.ReportPanel.Controls.Add(Me.SubReportToolStrip)
        Me.ReportPanel.Controls.Add(Me.ReportToolStrip)
        Me.ReportPanel.Controls.Add(Me.ReportLinePanel)
        Me.ReportPanel.Controls.Add(Me.ReportTitlePanel)
        Me.ReportPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportPanel.Location = New System.Drawing.Point(0, 63)
        Me.ReportPanel.Name = "ReportPanel"
        Me.ReportPanel.Size = New System.Drawing.Size(1016, 576)
        Me.ReportPanel.TabIndex = 17
        Me.ReportPanel.Visible = False
        '
        'ReportWebBrowser
        '
        Me.ReportWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportWebBrowser.Location = New System.Drawing.Point(0, 222)
        Me.ReportWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.ReportWebBrowser.Name = "ReportWebBrowser"
        Me.ReportWebBrowser.Size = New System.Drawing.Size(1016, 354)
        Me.ReportWebBrowser.TabIndex = 13
        Me.ReportWebBrowser.Url = New System.Uri("", System.UriKind.Relative)
        '
        'MurphysFilterPanel
        '
        Me.MurphysFilterPanel.Controls.Add(Me.ZaldarenTagNumberCombobox)
        Me.MurphysFilterPanel.Controls.Add(Me.ZaldarenTagNumberLabel)
        Me.MurphysFilterPanel.Controls.Add(Me.Panel2)
        Me.MurphysFilterPanel.Controls.Add(Me.ZaldarenClientNameLabel)
        Me.MurphysFilterPanel.Controls.Add(Me.ZaldarenClientNameComboBox)
        Me.MurphysFilterPanel.Controls.Add(Me.ZaldarenTripNameCombobox)
        Me.MurphysFilterPanel.Controls.Add(Me.ZaldarenTripNameLabel)
        Me.MurphysFilterPanel.Controls.Add(Me.MurphysGuideNameCombobox)
        Me.MurphysFilterPanel.Controls.Add(Me.GuideNameLabel)
        Me.MurphysFilterPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.MurphysFilterPanel.Location = New System.Drawing.Point(0, 184)
        Me.MurphysFilterPanel.Name = "MurphysFilterPanel"
        Me.MurphysFilterPanel.Size = New System.Drawing.Size(1016, 38)
        Me.MurphysFilterPanel.TabIndex = 17
        Me.MurphysFilterPanel.Visible = False
        '
        'ZaldarenTagNumberCombobox
        '
        Me.ZaldarenTagNumberCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZaldarenTagNumberCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZaldarenTagNumberCombobox.FormattingEnabled = True
        Me.ZaldarenTagNumberCombobox.Location = New System.Drawing.Point(601, 7)
        Me.ZaldarenTagNumberCombobox.Name = "ZaldarenTagNumberCombobox"
        Me.ZaldarenTagNumberCombobox.Size = New System.Drawing.Size(100, 24)
        Me.ZaldarenTagNumberCombobox.TabIndex = 24
        '
        'ZaldarenTagNumberLabel
        '
        Me.ZaldarenTagNumberLabel.AutoSize = True
        Me.ZaldarenTagNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZaldarenTagNumberLabel.Location = New System.Drawing.Point(517, 11)
        Me.ZaldarenTagNumberLabel.Name = "ZaldarenTagNumberLabel"
        Me.ZaldarenTagNumberLabel.Size = New System.Drawing.Size(87, 16)
        Me.ZaldarenTagNumberLabel.TabIndex = 23
        Me.ZaldarenTagNumberLabel.Text = "Tag Number:"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.DarkGray
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 37)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1016, 1)
        Me.Panel2.TabIndex = 12
        '
        'ZaldarenClientNameLabel
        '
        Me.ZaldarenClientNameLabel.AutoSize = True
        Me.ZaldarenClientNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZaldarenClientNameLabel.Location = New System.Drawing.Point(258, 11)
        Me.ZaldarenClientNameLabel.Name = "ZaldarenClientNameLabel"
        Me.ZaldarenClientNameLabel.Size = New System.Drawing.Size(84, 16)
        Me.ZaldarenClientNameLabel.TabIndex = 21
        Me.ZaldarenClientNameLabel.Text = "Client Name:"
        '
        'ZaldarenClientNameComboBox
        '
        Me.ZaldarenClientNameComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZaldarenClientNameComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZaldarenClientNameComboBox.FormattingEnabled = True
        Me.ZaldarenClientNameComboBox.Location = New System.Drawing.Point(342, 7)
        Me.ZaldarenClientNameComboBox.Name = "ZaldarenClientNameComboBox"
        Me.ZaldarenClientNameComboBox.Size = New System.Drawing.Size(150, 24)
        Me.ZaldarenClientNameComboBox.TabIndex = 22
        '
        'ZaldarenTripNameCombobox
        '
        Me.ZaldarenTripNameCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZaldarenTripNameCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZaldarenTripNameCombobox.FormattingEnabled = True
        Me.ZaldarenTripNameCombobox.Location = New System.Drawing.Point(83, 7)
        Me.ZaldarenTripNameCombobox.Name = "ZaldarenTripNameCombobox"
        Me.ZaldarenTripNameCombobox.Size = New System.Drawing.Size(150, 24)
        Me.ZaldarenTripNameCombobox.TabIndex = 19
        '
        'ZaldarenTripNameLabel
        '
        Me.ZaldarenTripNameLabel.AutoSize = True
        Me.ZaldarenTripNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZaldarenTripNameLabel.Location = New System.Drawing.Point(8, 11)
        Me.ZaldarenTripNameLabel.Name = "ZaldarenTripNameLabel"
        Me.ZaldarenTripNameLabel.Size = New System.Drawing.Size(75, 16)
        Me.ZaldarenTripNameLabel.TabIndex = 20
        Me.ZaldarenTripNameLabel.Text = "Trip Name:"
        '
        'MurphysGuideNameCombobox
        '
        Me.MurphysGuideNameCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MurphysGuideNameCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MurphysGuideNameCombobox.FormattingEnabled = True
        Me.MurphysGuideNameCombobox.Location = New System.Drawing.Point(97, 7)
        Me.MurphysGuideNameCombobox.Name = "MurphysGuideNameCombobox"
        Me.MurphysGuideNameCombobox.Size = New System.Drawing.Size(150, 24)
        Me.MurphysGuideNameCombobox.TabIndex = 26
        Me.MurphysGuideNameCombobox.Visible = False
        '
        'GuideNameLabel
        '
        Me.GuideNameLabel.AutoSize = True
        Me.GuideNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideNameLabel.Location = New System.Drawing.Point(8, 11)
        Me.GuideNameLabel.Name = "GuideNameLabel"
        Me.GuideNameLabel.Size = New System.Drawing.Size(87, 16)
        Me.GuideNameLabel.TabIndex = 25
        Me.GuideNameLabel.Text = "Guide Name:"
        Me.GuideNameLabel.Visible = False
        '
        'YearFilterPanel
        '
        Me.YearFilterPanel.Controls.Add(Me.TripNameLabel)
        Me.YearFilterPanel.Controls.Add(Me.TripNameComboBox)
        Me.YearFilterPanel.Controls.Add(Me.NextPageButton)
        Me.YearFilterPanel.Controls.Add(Me.PageNumberLabel)
        Me.YearFilterPanel.Controls.Add(Me.PreviousPageButton)
        Me.YearFilterPanel.Controls.Add(Me.YearComboBox)
        Me.YearFilterPanel.Controls.Add(Me.YearFilterLinePanel)
        Me.YearFilterPanel.Controls.Add(Me.Label2)
        Me.YearFilterPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.YearFilterPanel.Location = New System.Drawing.Point(0, 145)
        Me.YearFilterPanel.Name = "YearFilterPanel"
        Me.YearFilterPanel.Size = New System.Drawing.Size(1016, 39)
        Me.YearFilterPanel.TabIndex = 16
        '
        'TripNameLabel
        '
        Me.TripNameLabel.AutoSize = True
        Me.TripNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripNameLabel.Location = New System.Drawing.Point(134, 11)
        Me.TripNameLabel.Name = "TripNameLabel"
        Me.TripNameLabel.Size = New System.Drawing.Size(75, 16)
        Me.TripNameLabel.TabIndex = 18
        Me.TripNameLabel.Text = "Trip Name:"
        '
        'TripNameComboBox
        '
        Me.TripNameComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TripNameComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripNameComboBox.FormattingEnabled = True
        Me.TripNameComboBox.Location = New System.Drawing.Point(209, 8)
        Me.TripNameComboBox.Name = "TripNameComboBox"
        Me.TripNameComboBox.Size = New System.Drawing.Size(150, 24)
        Me.TripNameComboBox.TabIndex = 17
        '
        'NextPageButton
        '
        Me.NextPageButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.NextPageButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NextPageButton.ForeColor = System.Drawing.Color.Lavender
        Me.NextPageButton.Image = CType(resources.GetObject("NextPageButton.Image"), System.Drawing.Image)
        Me.NextPageButton.Location = New System.Drawing.Point(521, 3)
        Me.NextPageButton.Name = "NextPageButton"
        Me.NextPageButton.Size = New System.Drawing.Size(32, 32)
        Me.NextPageButton.TabIndex = 16
        Me.NextPageButton.UseVisualStyleBackColor = True
        Me.NextPageButton.Visible = False
        '
        'PageNumberLabel
        '
        Me.PageNumberLabel.AutoSize = True
        Me.PageNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PageNumberLabel.Location = New System.Drawing.Point(441, 11)
        Me.PageNumberLabel.Name = "PageNumberLabel"
        Me.PageNumberLabel.Size = New System.Drawing.Size(65, 16)
        Me.PageNumberLabel.TabIndex = 15
        Me.PageNumberLabel.Text = "Page No."
        Me.PageNumberLabel.Visible = False
        '
        'PreviousPageButton
        '
        Me.PreviousPageButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PreviousPageButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PreviousPageButton.ForeColor = System.Drawing.Color.Lavender
        Me.PreviousPageButton.Image = CType(resources.GetObject("PreviousPageButton.Image"), System.Drawing.Image)
        Me.PreviousPageButton.Location = New System.Drawing.Point(400, 3)
        Me.PreviousPageButton.Name = "PreviousPageButton"
        Me.PreviousPageButton.Size = New System.Drawing.Size(32, 32)
        Me.PreviousPageButton.TabIndex = 14
        Me.PreviousPageButton.UseVisualStyleBackColor = True
        Me.PreviousPageButton.Visible = False
        '
        'YearComboBox
        '
        Me.YearComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.YearComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YearComboBox.FormattingEnabled = True
        Me.YearComboBox.Location = New System.Drawing.Point(48, 8)
        Me.YearComboBox.Name = "YearComboBox"
        Me.YearComboBox.Size = New System.Drawing.Size(75, 24)
        Me.YearComboBox.TabIndex = 13
        '
        'YearFilterLinePanel
        '
        Me.YearFilterLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.YearFilterLinePanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.YearFilterLinePanel.Location = New System.Drawing.Point(0, 38)
        Me.YearFilterLinePanel.Name = "YearFilterLinePanel"
        Me.YearFilterLinePanel.Size = New System.Drawing.Size(1016, 1)
        Me.YearFilterLinePanel.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Year:"
        '
        'FishBoardFilterPanel
        '
        Me.FishBoardFilterPanel.Controls.Add(Me.SpeciesNameCombobox)
        Me.FishBoardFilterPanel.Controls.Add(Me.SpeciesNameLabel)
        Me.FishBoardFilterPanel.Controls.Add(Me.TagNumberCombobox)
        Me.FishBoardFilterPanel.Controls.Add(Me.TagNumberLabel)
        Me.FishBoardFilterPanel.Controls.Add(Me.ClientNameCombobox)
        Me.FishBoardFilterPanel.Controls.Add(Me.ClientNameLabel)
        Me.FishBoardFilterPanel.Controls.Add(Me.BoardTripNameLabel)
        Me.FishBoardFilterPanel.Controls.Add(Me.BoardTripNameComboBox)
        Me.FishBoardFilterPanel.Controls.Add(Me.FishBoardFilterLinePanel)
        Me.FishBoardFilterPanel.Controls.Add(Me.FromDateLabel)
        Me.FishBoardFilterPanel.Controls.Add(Me.FromDateTimePicker)
        Me.FishBoardFilterPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.FishBoardFilterPanel.Location = New System.Drawing.Point(0, 107)
        Me.FishBoardFilterPanel.Name = "FishBoardFilterPanel"
        Me.FishBoardFilterPanel.Size = New System.Drawing.Size(1016, 38)
        Me.FishBoardFilterPanel.TabIndex = 15
        '
        'SpeciesNameCombobox
        '
        Me.SpeciesNameCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SpeciesNameCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeciesNameCombobox.FormattingEnabled = True
        Me.SpeciesNameCombobox.Location = New System.Drawing.Point(536, 7)
        Me.SpeciesNameCombobox.Name = "SpeciesNameCombobox"
        Me.SpeciesNameCombobox.Size = New System.Drawing.Size(150, 24)
        Me.SpeciesNameCombobox.TabIndex = 26
        '
        'SpeciesNameLabel
        '
        Me.SpeciesNameLabel.AutoSize = True
        Me.SpeciesNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeciesNameLabel.Location = New System.Drawing.Point(476, 11)
        Me.SpeciesNameLabel.Name = "SpeciesNameLabel"
        Me.SpeciesNameLabel.Size = New System.Drawing.Size(61, 16)
        Me.SpeciesNameLabel.TabIndex = 25
        Me.SpeciesNameLabel.Text = "Species:"
        '
        'TagNumberCombobox
        '
        Me.TagNumberCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TagNumberCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TagNumberCombobox.FormattingEnabled = True
        Me.TagNumberCombobox.Location = New System.Drawing.Point(351, 7)
        Me.TagNumberCombobox.Name = "TagNumberCombobox"
        Me.TagNumberCombobox.Size = New System.Drawing.Size(100, 24)
        Me.TagNumberCombobox.TabIndex = 24
        '
        'TagNumberLabel
        '
        Me.TagNumberLabel.AutoSize = True
        Me.TagNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TagNumberLabel.Location = New System.Drawing.Point(267, 11)
        Me.TagNumberLabel.Name = "TagNumberLabel"
        Me.TagNumberLabel.Size = New System.Drawing.Size(87, 16)
        Me.TagNumberLabel.TabIndex = 23
        Me.TagNumberLabel.Text = "Tag Number:"
        '
        'ClientNameCombobox
        '
        Me.ClientNameCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ClientNameCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientNameCombobox.FormattingEnabled = True
        Me.ClientNameCombobox.Location = New System.Drawing.Point(92, 7)
        Me.ClientNameCombobox.Name = "ClientNameCombobox"
        Me.ClientNameCombobox.Size = New System.Drawing.Size(150, 24)
        Me.ClientNameCombobox.TabIndex = 22
        Me.ClientNameCombobox.Visible = False
        '
        'ClientNameLabel
        '
        Me.ClientNameLabel.AutoSize = True
        Me.ClientNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientNameLabel.Location = New System.Drawing.Point(8, 11)
        Me.ClientNameLabel.Name = "ClientNameLabel"
        Me.ClientNameLabel.Size = New System.Drawing.Size(84, 16)
        Me.ClientNameLabel.TabIndex = 21
        Me.ClientNameLabel.Text = "Client Name:"
        Me.ClientNameLabel.Visible = False
        '
        'BoardTripNameLabel
        '
        Me.BoardTripNameLabel.AutoSize = True
        Me.BoardTripNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BoardTripNameLabel.Location = New System.Drawing.Point(8, 11)
        Me.BoardTripNameLabel.Name = "BoardTripNameLabel"
        Me.BoardTripNameLabel.Size = New System.Drawing.Size(75, 16)
        Me.BoardTripNameLabel.TabIndex = 20
        Me.BoardTripNameLabel.Text = "Trip Name:"
        '
        'BoardTripNameComboBox
        '
        Me.BoardTripNameComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BoardTripNameComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BoardTripNameComboBox.FormattingEnabled = True
        Me.BoardTripNameComboBox.Location = New System.Drawing.Point(83, 7)
        Me.BoardTripNameComboBox.Name = "BoardTripNameComboBox"
        Me.BoardTripNameComboBox.Size = New System.Drawing.Size(150, 24)
        Me.BoardTripNameComboBox.TabIndex = 19
        '
        'FishBoardFilterLinePanel
        '
        Me.FishBoardFilterLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.FishBoardFilterLinePanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FishBoardFilterLinePanel.Location = New System.Drawing.Point(0, 37)
        Me.FishBoardFilterLinePanel.Name = "FishBoardFilterLinePanel"
        Me.FishBoardFilterLinePanel.Size = New System.Drawing.Size(1016, 1)
        Me.FishBoardFilterLinePanel.TabIndex = 12
        '
        'FromDateLabel
        '
        Me.FromDateLabel.AutoSize = True
        Me.FromDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FromDateLabel.Location = New System.Drawing.Point(8, 11)
        Me.FromDateLabel.Name = "FromDateLabel"
        Me.FromDateLabel.Size = New System.Drawing.Size(70, 16)
        Me.FromDateLabel.TabIndex = 2
        Me.FromDateLabel.Text = "Start Date:"
        Me.FromDateLabel.Visible = False
        '
        'FromDateTimePicker
        '
        Me.FromDateTimePicker.CustomFormat = "MMM dd, yyyy"
        Me.FromDateTimePicker.Enabled = False
        Me.FromDateTimePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FromDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.FromDateTimePicker.Location = New System.Drawing.Point(78, 8)
        Me.FromDateTimePicker.Name = "FromDateTimePicker"
        Me.FromDateTimePicker.Size = New System.Drawing.Size(200, 22)
        Me.FromDateTimePicker.TabIndex = 0
        Me.FromDateTimePicker.Visible = False
        '
        'SubReportToolStrip
        '
        Me.SubReportToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.SubReportToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewStatusToolStripButton, Me.ViewWeightStatusToolStripButton, Me.BioSampleToolStripButton, Me.SportCatchToolStripButton, Me.StaffSportFishCatchToolStripButton, Me.ApplyFilterSubToolStripButton, Me.SendToolStripButton, Me.SaveToolStripButton, Me.PrintSubToolStripButton})
        Me.SubReportToolStrip.Location = New System.Drawing.Point(0, 76)
        Me.SubReportToolStrip.Name = "SubReportToolStrip"
        Me.SubReportToolStrip.Size = New System.Drawing.Size(1016, 31)
        Me.SubReportToolStrip.TabIndex = 13
        Me.SubReportToolStrip.Text = "ToolStrip3"
        '
        'ViewStatusToolStripButton
        '
        Me.ViewStatusToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ViewStatusToolStripButton.ForeColor = System.Drawing.Color.Black
        Me.ViewStatusToolStripButton.Image = CType(resources.GetObject("ViewStatusToolStripButton.Image"), System.Drawing.Image)
        Me.ViewStatusToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ViewStatusToolStripButton.Name = "ViewStatusToolStripButton"
        Me.ViewStatusToolStripButton.Size = New System.Drawing.Size(121, 28)
        Me.ViewStatusToolStripButton.Text = "View By Pieces"
        '
        'ViewWeightStatusToolStripButton
        '
        Me.ViewWeightStatusToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ViewWeightStatusToolStripButton.ForeColor = System.Drawing.Color.Black
        Me.ViewWeightStatusToolStripButton.Image = CType(resources.GetObject("ViewWeightStatusToolStripButton.Image"), System.Drawing.Image)
        Me.ViewWeightStatusToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ViewWeightStatusToolStripButton.Name = "ViewWeightStatusToolStripButton"
        Me.ViewWeightStatusToolStripButton.Size = New System.Drawing.Size(109, 28)
        Me.ViewWeightStatusToolStripButton.Text = "View By Size"
        '
        'BioSampleToolStripButton
        '
        Me.BioSampleToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BioSampleToolStripButton.ForeColor = System.Drawing.Color.Black
        Me.BioSampleToolStripButton.Image = CType(resources.GetObject("BioSampleToolStripButton.Image"), System.Drawing.Image)
        Me.BioSampleToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BioSampleToolStripButton.Name = "BioSampleToolStripButton"
        Me.BioSampleToolStripButton.Size = New System.Drawing.Size(137, 28)
        Me.BioSampleToolStripButton.Text = "Halibut Biosample"
        '
        'SportCatchToolStripButton
        '
        Me.SportCatchToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SportCatchToolStripButton.Image = CType(resources.GetObject("SportCatchToolStripButton.Image"), System.Drawing.Image)
        Me.SportCatchToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SportCatchToolStripButton.Name = "SportCatchToolStripButton"
        Me.SportCatchToolStripButton.Size = New System.Drawing.Size(123, 28)
        Me.SportCatchToolStripButton.Text = "Sportfish Catch"
        '
        'StaffSportFishCatchToolStripButton
        '
        Me.StaffSportFishCatchToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StaffSportFishCatchToolStripButton.Image = CType(resources.GetObject("StaffSportFishCatchToolStripButton.Image"), System.Drawing.Image)
        Me.StaffSportFishCatchToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StaffSportFishCatchToolStripButton.Name = "StaffSportFishCatchToolStripButton"
        Me.StaffSportFishCatchToolStripButton.Size = New System.Drawing.Size(154, 28)
        Me.StaffSportFishCatchToolStripButton.Text = "Staff Sportfish Catch"
        '
        'ApplyFilterSubToolStripButton
        '
        Me.ApplyFilterSubToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplyFilterSubToolStripButton.Image = CType(resources.GetObject("ApplyFilterSubToolStripButton.Image"), System.Drawing.Image)
        Me.ApplyFilterSubToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ApplyFilterSubToolStripButton.Name = "ApplyFilterSubToolStripButton"
        Me.ApplyFilterSubToolStripButton.Size = New System.Drawing.Size(100, 28)
        Me.ApplyFilterSubToolStripButton.Text = "Apply Filter"
        Me.ApplyFilterSubToolStripButton.Visible = False
        '
        'SendToolStripButton
        '
        Me.SendToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SendToolStripButton.Image = CType(resources.GetObject("SendToolStripButton.Image"), System.Drawing.Image)
        Me.SendToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SendToolStripButton.Name = "SendToolStripButton"
        Me.SendToolStripButton.Size = New System.Drawing.Size(107, 28)
        Me.SendToolStripButton.Text = "Send Report"
        Me.SendToolStripButton.Visible = False
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(64, 28)
        Me.SaveToolStripButton.Text = "Save"
        Me.SaveToolStripButton.Visible = False
        '
        'PrintSubToolStripButton
        '
        Me.PrintSubToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintSubToolStripButton.Image = CType(resources.GetObject("PrintSubToolStripButton.Image"), System.Drawing.Image)
        Me.PrintSubToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintSubToolStripButton.Name = "PrintSubToolStripButton"
        Me.PrintSubToolStripButton.Size = New System.Drawing.Size(62, 28)
        Me.PrintSubToolStripButton.Text = "Print"
        Me.PrintSubToolStripButton.Visible = False
        '
        'ReportToolStrip
        '
        Me.ReportToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ReportToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HandheldTripReportToolStripButton, Me.DockSideKeptToolStripButton, Me.FishBoardToolStripButton, Me.GuestReportToolStripButton, Me.TripWeightToolStripButton, Me.TripCatchReportToolStripButton, Me.GuestCatchReportToolStripButton, Me.MammalReportToolStripButton, Me.ReportFilterToolStripButton, Me.FilterByToolStripButton, Me.RefreshAllToolStripButton, Me.PrintToolStripButton, Me.ReportSaveToolStripButton})
        Me.ReportToolStrip.Location = New System.Drawing.Point(0, 45)
        Me.ReportToolStrip.Name = "ReportToolStrip"
        Me.ReportToolStrip.Size = New System.Drawing.Size(1016, 31)
        Me.ReportToolStrip.TabIndex = 5
        Me.ReportToolStrip.Text = "ToolStrip1"
        '
        'HandheldTripReportToolStripButton
        '
        Me.HandheldTripReportToolStripButton.ForeColor = System.Drawing.Color.Black
        Me.HandheldTripReportToolStripButton.Image = CType(resources.GetObject("HandheldTripReportToolStripButton.Image"), System.Drawing.Image)
        Me.HandheldTripReportToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HandheldTripReportToolStripButton.Name = "HandheldTripReportToolStripButton"
        Me.HandheldTripReportToolStripButton.Size = New System.Drawing.Size(91, 28)
        Me.HandheldTripReportToolStripButton.Text = "On Water"
        '
        'DockSideKeptToolStripButton
        '
        Me.DockSideKeptToolStripButton.ForeColor = System.Drawing.Color.Black
        Me.DockSideKeptToolStripButton.Image = CType(resources.GetObject("DockSideKeptToolStripButton.Image"), System.Drawing.Image)
        Me.DockSideKeptToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DockSideKeptToolStripButton.Name = "DockSideKeptToolStripButton"
        Me.DockSideKeptToolStripButton.Size = New System.Drawing.Size(92, 28)
        Me.DockSideKeptToolStripButton.Text = "Dock Side"
        '
        'FishBoardToolStripButton
        '
        Me.FishBoardToolStripButton.ForeColor = System.Drawing.Color.Black
        Me.FishBoardToolStripButton.Image = CType(resources.GetObject("FishBoardToolStripButton.Image"), System.Drawing.Image)
        Me.FishBoardToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FishBoardToolStripButton.Name = "FishBoardToolStripButton"
        Me.FishBoardToolStripButton.Size = New System.Drawing.Size(96, 28)
        Me.FishBoardToolStripButton.Text = "Fish Board"
        '
        'GuestReportToolStripButton
        '
        Me.GuestReportToolStripButton.Image = CType(resources.GetObject("GuestReportToolStripButton.Image"), System.Drawing.Image)
        Me.GuestReportToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GuestReportToolStripButton.Name = "GuestReportToolStripButton"
        Me.GuestReportToolStripButton.Size = New System.Drawing.Size(110, 28)
        Me.GuestReportToolStripButton.Text = "Guest Report"
        '
        'TripWeightToolStripButton
        '
        Me.TripWeightToolStripButton.Image = CType(resources.GetObject("TripWeightToolStripButton.Image"), System.Drawing.Image)
        Me.TripWeightToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TripWeightToolStripButton.Name = "TripWeightToolStripButton"
        Me.TripWeightToolStripButton.Size = New System.Drawing.Size(145, 28)
        Me.TripWeightToolStripButton.Text = "Trip Weight Report"
        '
        'TripCatchReportToolStripButton
        '
        Me.TripCatchReportToolStripButton.Image = CType(resources.GetObject("TripCatchReportToolStripButton.Image"), System.Drawing.Image)
        Me.TripCatchReportToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TripCatchReportToolStripButton.Name = "TripCatchReportToolStripButton"
        Me.TripCatchReportToolStripButton.Size = New System.Drawing.Size(137, 28)
        Me.TripCatchReportToolStripButton.Text = "Trip Catch Report"
        '
        'GuestCatchReportToolStripButton
        '
        Me.GuestCatchReportToolStripButton.Image = CType(resources.GetObject("GuestCatchReportToolStripButton.Image"), System.Drawing.Image)
        Me.GuestCatchReportToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GuestCatchReportToolStripButton.Name = "GuestCatchReportToolStripButton"
        Me.GuestCatchReportToolStripButton.Size = New System.Drawing.Size(146, 28)
        Me.GuestCatchReportToolStripButton.Text = "Guest Catch Report"
        '
        'MammalReportToolStripButton
        '
        Me.MammalReportToolStripButton.Image = CType(resources.GetObject("MammalReportToolStripButton.Image"), System.Drawing.Image)
        Me.MammalReportToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MammalReportToolStripButton.Name = "MammalReportToolStripButton"
        Me.MammalReportToolStripButton.Size = New System.Drawing.Size(85, 28)
        Me.MammalReportToolStripButton.Text = "Mammal"
        Me.MammalReportToolStripButton.Visible = False
        '
        'ReportFilterToolStripButton
        '
        Me.ReportFilterToolStripButton.BackColor = System.Drawing.Color.Transparent
        Me.ReportFilterToolStripButton.ForeColor = System.Drawing.Color.Black
        Me.ReportFilterToolStripButton.Image = CType(resources.GetObject("ReportFilterToolStripButton.Image"), System.Drawing.Image)
        Me.ReportFilterToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ReportFilterToolStripButton.Name = "ReportFilterToolStripButton"
        Me.ReportFilterToolStripButton.Size = New System.Drawing.Size(156, 28)
        Me.ReportFilterToolStripButton.Text = "Manage Report Filter"
        Me.ReportFilterToolStripButton.Visible = False
        '
        'FilterByToolStripButton
        '
        Me.FilterByToolStripButton.ForeColor = System.Drawing.Color.Black
        Me.FilterByToolStripButton.Image = CType(resources.GetObject("FilterByToolStripButton.Image"), System.Drawing.Image)
        Me.FilterByToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FilterByToolStripButton.Name = "FilterByToolStripButton"
        Me.FilterByToolStripButton.Size = New System.Drawing.Size(144, 28)
        Me.FilterByToolStripButton.Text = "Filter By Start Date"
        Me.FilterByToolStripButton.Visible = False
        '
        'RefreshAllToolStripButton
        '
        Me.RefreshAllToolStripButton.ForeColor = System.Drawing.Color.Black
        Me.RefreshAllToolStripButton.Image = CType(resources.GetObject("RefreshAllToolStripButton.Image"), System.Drawing.Image)
        Me.RefreshAllToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RefreshAllToolStripButton.Name = "RefreshAllToolStripButton"
        Me.RefreshAllToolStripButton.Size = New System.Drawing.Size(100, 28)
        Me.RefreshAllToolStripButton.Text = "Apply Filter"
        Me.RefreshAllToolStripButton.Visible = False
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.ForeColor = System.Drawing.Color.Black
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(62, 28)
        Me.PrintToolStripButton.Text = "Print"
        Me.PrintToolStripButton.Visible = False
        '
        'ReportSaveToolStripButton
        '
        Me.ReportSaveToolStripButton.Image = CType(resources.GetObject("ReportSaveToolStripButton.Image"), System.Drawing.Image)
        Me.ReportSaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ReportSaveToolStripButton.Name = "ReportSaveToolStripButton"
        Me.ReportSaveToolStripButton.Size = New System.Drawing.Size(64, 28)
        Me.ReportSaveToolStripButton.Text = "Save"
        Me.ReportSaveToolStripButton.Visible = False
        '
        'ReportLinePanel
        '
        Me.ReportLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.ReportLinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ReportLinePanel.Location = New System.Drawing.Point(0, 44)
        Me.ReportLinePanel.Name = "ReportLinePanel"
        Me.ReportLinePanel.Size = New System.Drawing.Size(1016, 1)
        Me.ReportLinePanel.TabIndex = 11
        '
        'ReportTitlePanel
        '
        Me.ReportTitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.ReportTitlePanel.Controls.Add(Me.ReportTitleLabel)
        Me.ReportTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ReportTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.ReportTitlePanel.Name = "ReportTitlePanel"
        Me.ReportTitlePanel.Size = New System.Drawing.Size(1016, 44)
        Me.ReportTitlePanel.TabIndex = 10
        '
        'ReportTitleLabel
        '
        Me.ReportTitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportTitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportTitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.ReportTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.ReportTitleLabel.Name = "ReportTitleLabel"
        Me.ReportTitleLabel.Size = New System.Drawing.Size(1016, 44)
        Me.ReportTitleLabel.TabIndex = 11
        Me.ReportTitleLabel.Text = "Desktop Reports"
        Me.ReportTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Size_StatusStrip
        '
        Me.Size_StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.Size_ToolStripStatusLabel})
        Me.Size_StatusStrip.Location = New System.Drawing.Point(0, 639)
        Me.Size_StatusStrip.Name = "Size_StatusStrip"
        Me.Size_StatusStrip.Size = New System.Drawing.Size(1016, 22)
        Me.Size_StatusStrip.TabIndex = 13
        Me.Size_StatusStrip.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(1001, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'Size_ToolStripStatusLabel
        '
        Me.Size_ToolStripStatusLabel.BackColor = System.Drawing.Color.Transparent
        Me.Size_ToolStripStatusLabel.Name = "Size_ToolStripStatusLabel"
        Me.Size_ToolStripStatusLabel.Size = New System.Drawing.Size(0, 17)
        '
        'Timer2
        '
        '
        'MapPanel
        '
        Me.MapPanel.BackColor = System.Drawing.Color.Lavender
        Me.MapPanel.Controls.Add(Me.MapTooltipLabel)
        Me.MapPanel.Controls.Add(Me.WinformsMap1)
        Me.MapPanel.Controls.Add(Me.MapSuccessPanel)
        Me.MapPanel.Controls.Add(Me.ToolStrip1)
        Me.MapPanel.Controls.Add(Me.MapLinePanel)
        Me.MapPanel.Controls.Add(Me.MapTitlePanel)
        Me.MapPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MapPanel.Location = New System.Drawing.Point(0, 63)
        Me.MapPanel.Name = "MapPanel"
        Me.MapPanel.Size = New System.Drawing.Size(1016, 576)
        Me.MapPanel.TabIndex = 91
        '
        'MapTooltipLabel
        '
        Me.MapTooltipLabel.AutoSize = True
        Me.MapTooltipLabel.BackColor = System.Drawing.Color.PaleGreen
        Me.MapTooltipLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MapTooltipLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MapTooltipLabel.Location = New System.Drawing.Point(13, 83)
        Me.MapTooltipLabel.Name = "MapTooltipLabel"
        Me.MapTooltipLabel.Size = New System.Drawing.Size(2, 18)
        Me.MapTooltipLabel.TabIndex = 13
        Me.MapTooltipLabel.Visible = False
        '
        'WinformsMap1
        '
        Me.WinformsMap1.BackColor = System.Drawing.Color.White
        Me.WinformsMap1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WinformsMap1.Enabled = False
        Me.WinformsMap1.Location = New System.Drawing.Point(0, 103)
        Me.WinformsMap1.Name = "WinformsMap1"
        Me.WinformsMap1.Size = New System.Drawing.Size(1016, 473)
        Me.WinformsMap1.TabIndex = 12
        Me.WinformsMap1.Text = "WinformsMap1"
        '
        'MapSuccessPanel
        '
        Me.MapSuccessPanel.BackColor = System.Drawing.Color.LimeGreen
        Me.MapSuccessPanel.Controls.Add(Me.MapFailureLabel)
        Me.MapSuccessPanel.Controls.Add(Me.MapSuccessLabel)
        Me.MapSuccessPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.MapSuccessPanel.Location = New System.Drawing.Point(0, 76)
        Me.MapSuccessPanel.Name = "MapSuccessPanel"
        Me.MapSuccessPanel.Size = New System.Drawing.Size(1016, 27)
        Me.MapSuccessPanel.TabIndex = 18
        Me.MapSuccessPanel.Visible = False
        '
        'MapFailureLabel
        '
        Me.MapFailureLabel.BackColor = System.Drawing.Color.Red
        Me.MapFailureLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MapFailureLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.MapFailureLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MapFailureLabel.ForeColor = System.Drawing.Color.White
        Me.MapFailureLabel.Location = New System.Drawing.Point(0, 0)
        Me.MapFailureLabel.Name = "MapFailureLabel"
        Me.MapFailureLabel.Size = New System.Drawing.Size(1016, 27)
        Me.MapFailureLabel.TabIndex = 16
        Me.MapFailureLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MapSuccessLabel
        '
        Me.MapSuccessLabel.BackColor = System.Drawing.Color.LimeGreen
        Me.MapSuccessLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MapSuccessLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MapSuccessLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MapSuccessLabel.ForeColor = System.Drawing.Color.White
        Me.MapSuccessLabel.Location = New System.Drawing.Point(0, 0)
        Me.MapSuccessLabel.Name = "MapSuccessLabel"
        Me.MapSuccessLabel.Size = New System.Drawing.Size(1016, 27)
        Me.MapSuccessLabel.TabIndex = 0
        Me.MapSuccessLabel.Text = "The information has been saved"
        Me.MapSuccessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomExtentsToolStripButton, Me.MapFilterToolStripButton, Me.RefreshAllMapToolStripButton, Me.ZoomOutToolStripButton, Me.ZoomInToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 45)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1016, 31)
        Me.ToolStrip1.TabIndex = 5
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ZoomExtentsToolStripButton
        '
        Me.ZoomExtentsToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoomExtentsToolStripButton.Image = CType(resources.GetObject("ZoomExtentsToolStripButton.Image"), System.Drawing.Image)
        Me.ZoomExtentsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomExtentsToolStripButton.Name = "ZoomExtentsToolStripButton"
        Me.ZoomExtentsToolStripButton.Size = New System.Drawing.Size(145, 28)
        Me.ZoomExtentsToolStripButton.Text = "Save Zoom Extents"
        '
        'MapFilterToolStripButton
        '
        Me.MapFilterToolStripButton.BackColor = System.Drawing.Color.Transparent
        Me.MapFilterToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MapFilterToolStripButton.Image = CType(resources.GetObject("MapFilterToolStripButton.Image"), System.Drawing.Image)
        Me.MapFilterToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MapFilterToolStripButton.Name = "MapFilterToolStripButton"
        Me.MapFilterToolStripButton.Size = New System.Drawing.Size(142, 28)
        Me.MapFilterToolStripButton.Text = "Manage Map Filter"
        '
        'RefreshAllMapToolStripButton
        '
        Me.RefreshAllMapToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RefreshAllMapToolStripButton.Image = CType(resources.GetObject("RefreshAllMapToolStripButton.Image"), System.Drawing.Image)
        Me.RefreshAllMapToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RefreshAllMapToolStripButton.Name = "RefreshAllMapToolStripButton"
        Me.RefreshAllMapToolStripButton.Size = New System.Drawing.Size(100, 28)
        Me.RefreshAllMapToolStripButton.Text = "Apply Filter"
        '
        'ZoomOutToolStripButton
        '
        Me.ZoomOutToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ZoomOutToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoomOutToolStripButton.Image = CType(resources.GetObject("ZoomOutToolStripButton.Image"), System.Drawing.Image)
        Me.ZoomOutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomOutToolStripButton.Name = "ZoomOutToolStripButton"
        Me.ZoomOutToolStripButton.Size = New System.Drawing.Size(92, 28)
        Me.ZoomOutToolStripButton.Text = "Zoom Out"
        '
        'ZoomInToolStripButton
        '
        Me.ZoomInToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ZoomInToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoomInToolStripButton.Image = CType(resources.GetObject("ZoomInToolStripButton.Image"), System.Drawing.Image)
        Me.ZoomInToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomInToolStripButton.Name = "ZoomInToolStripButton"
        Me.ZoomInToolStripButton.Size = New System.Drawing.Size(83, 28)
        Me.ZoomInToolStripButton.Text = "Zoom In"
        '
        'MapLinePanel
        '
        Me.MapLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.MapLinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.MapLinePanel.Location = New System.Drawing.Point(0, 44)
        Me.MapLinePanel.Name = "MapLinePanel"
        Me.MapLinePanel.Size = New System.Drawing.Size(1016, 1)
        Me.MapLinePanel.TabIndex = 11
        '
        'MapTitlePanel
        '
        Me.MapTitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.MapTitlePanel.Controls.Add(Me.MapTitleLabel)
        Me.MapTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.MapTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.MapTitlePanel.Name = "MapTitlePanel"
        Me.MapTitlePanel.Size = New System.Drawing.Size(1016, 44)
        Me.MapTitlePanel.TabIndex = 10
        '
        'MapTitleLabel
        '
        Me.MapTitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MapTitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MapTitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.MapTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.MapTitleLabel.Name = "MapTitleLabel"
        Me.MapTitleLabel.Size = New System.Drawing.Size(1016, 44)
        Me.MapTitleLabel.TabIndex = 11
        Me.MapTitleLabel.Text = "Desktop Maps"
        Me.MapTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ClientPanel
        '
        Me.ClientPanel.BackColor = System.Drawing.Color.Lavender
        Me.ClientPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClientPanel.Location = New System.Drawing.Point(0, 63)
        Me.ClientPanel.Name = "ClientPanel"
        Me.ClientPanel.Size = New System.Drawing.Size(1016, 576)
        Me.ClientPanel.TabIndex = 92
        '
        'GuidePanel
        '
        Me.GuidePanel.BackColor = System.Drawing.Color.Lavender
        Me.GuidePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GuidePanel.Location = New System.Drawing.Point(0, 63)
        Me.GuidePanel.Name = "GuidePanel"
        Me.GuidePanel.Size = New System.Drawing.Size(1016, 576)
        Me.GuidePanel.TabIndex = 93
        '
        'LodgePanel
        '
        Me.LodgePanel.BackColor = System.Drawing.Color.Lavender
        Me.LodgePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LodgePanel.Location = New System.Drawing.Point(0, 63)
        Me.LodgePanel.Name = "LodgePanel"
        Me.LodgePanel.Size = New System.Drawing.Size(1016, 576)
        Me.LodgePanel.TabIndex = 94
        '
        'ExportPanel
        '
        Me.ExportPanel.BackColor = System.Drawing.Color.Lavender
        Me.ExportPanel.Controls.Add(Me.ExportSuccessPanel)
        Me.ExportPanel.Controls.Add(Me.ToolStrip4)
        Me.ExportPanel.Controls.Add(Me.ExportLinePanel)
        Me.ExportPanel.Controls.Add(Me.ExportTitlePanel)
        Me.ExportPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExportPanel.Location = New System.Drawing.Point(0, 63)
        Me.ExportPanel.Name = "ExportPanel"
        Me.ExportPanel.Size = New System.Drawing.Size(1016, 576)
        Me.ExportPanel.TabIndex = 96
        '
        'ExportSuccessPanel
        '
        Me.ExportSuccessPanel.BackColor = System.Drawing.Color.LimeGreen
        Me.ExportSuccessPanel.Controls.Add(Me.ExportFailureLabel)
        Me.ExportSuccessPanel.Controls.Add(Me.ExportSuccessLabel)
        Me.ExportSuccessPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExportSuccessPanel.Location = New System.Drawing.Point(0, 76)
        Me.ExportSuccessPanel.Name = "ExportSuccessPanel"
        Me.ExportSuccessPanel.Size = New System.Drawing.Size(1016, 27)
        Me.ExportSuccessPanel.TabIndex = 17
        Me.ExportSuccessPanel.Visible = False
        '
        'ExportFailureLabel
        '
        Me.ExportFailureLabel.BackColor = System.Drawing.Color.Red
        Me.ExportFailureLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ExportFailureLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExportFailureLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportFailureLabel.ForeColor = System.Drawing.Color.White
        Me.ExportFailureLabel.Location = New System.Drawing.Point(0, 0)
        Me.ExportFailureLabel.Name = "ExportFailureLabel"
        Me.ExportFailureLabel.Size = New System.Drawing.Size(1016, 27)
        Me.ExportFailureLabel.TabIndex = 16
        Me.ExportFailureLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ExportSuccessLabel
        '
        Me.ExportSuccessLabel.BackColor = System.Drawing.Color.LimeGreen
        Me.ExportSuccessLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ExportSuccessLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExportSuccessLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportSuccessLabel.ForeColor = System.Drawing.Color.White
        Me.ExportSuccessLabel.Location = New System.Drawing.Point(0, 0)
        Me.ExportSuccessLabel.Name = "ExportSuccessLabel"
        Me.ExportSuccessLabel.Size = New System.Drawing.Size(1016, 27)
        Me.ExportSuccessLabel.TabIndex = 0
        Me.ExportSuccessLabel.Text = "The information has been saved"
        Me.ExportSuccessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip4.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UploadBRAVETRAToolStripButton, Me.EmailBRAVETRAToolStripButton, Me.ExportToCRESTToolStripButton, Me.ExportBRAVETRAToolStripButton, Me.EmailHOToolStripButton, Me.ExportHOToolStripButton})
        Me.ToolStrip4.Location = New System.Drawing.Point(0, 45)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(1016, 31)
        Me.ToolStrip4.TabIndex = 14
        Me.ToolStrip4.Text = "ToolStrip1"
        '
        'UploadBRAVETRAToolStripButton
        '
        Me.UploadBRAVETRAToolStripButton.Image = CType(resources.GetObject("UploadBRAVETRAToolStripButton.Image"), System.Drawing.Image)
        Me.UploadBRAVETRAToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UploadBRAVETRAToolStripButton.Name = "UploadBRAVETRAToolStripButton"
        Me.UploadBRAVETRAToolStripButton.Size = New System.Drawing.Size(118, 28)
        Me.UploadBRAVETRAToolStripButton.Text = "Upload to BRAVETRA"
        '
        'EmailBRAVETRAToolStripButton
        '
        Me.EmailBRAVETRAToolStripButton.Image = CType(resources.GetObject("EmailBRAVETRAToolStripButton.Image"), System.Drawing.Image)
        Me.EmailBRAVETRAToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EmailBRAVETRAToolStripButton.Name = "EmailBRAVETRAToolStripButton"
        Me.EmailBRAVETRAToolStripButton.Size = New System.Drawing.Size(95, 28)
        Me.EmailBRAVETRAToolStripButton.Text = "Email BRAVETRA"
        '
        'ExportToCRESTToolStripButton
        '
        Me.ExportToCRESTToolStripButton.Image = CType(resources.GetObject("ExportToCRESTToolStripButton.Image"), System.Drawing.Image)
        Me.ExportToCRESTToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportToCRESTToolStripButton.Name = "ExportToCRESTToolStripButton"
        Me.ExportToCRESTToolStripButton.Size = New System.Drawing.Size(115, 28)
        Me.ExportToCRESTToolStripButton.Text = "Export to BRAVETRA"
        '
        'ExportBRAVETRAToolStripButton
        '
        Me.ExportBRAVETRAToolStripButton.Image = CType(resources.GetObject("ExportBRAVETRAToolStripButton.Image"), System.Drawing.Image)
        Me.ExportBRAVETRAToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportBRAVETRAToolStripButton.Name = "ExportBRAVETRAToolStripButton"
        Me.ExportBRAVETRAToolStripButton.Size = New System.Drawing.Size(120, 28)
        Me.ExportBRAVETRAToolStripButton.Text = "Export for BRAVETRA"
        '
        'EmailHOToolStripButton
        '
        Me.EmailHOToolStripButton.Image = CType(resources.GetObject("EmailHOToolStripButton.Image"), System.Drawing.Image)
        Me.EmailHOToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EmailHOToolStripButton.Name = "EmailHOToolStripButton"
        Me.EmailHOToolStripButton.Size = New System.Drawing.Size(137, 28)
        Me.EmailHOToolStripButton.Text = "Email Head Office"
        '
        'ExportHOToolStripButton
        '
        Me.ExportHOToolStripButton.Image = CType(resources.GetObject("ExportHOToolStripButton.Image"), System.Drawing.Image)
        Me.ExportHOToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportHOToolStripButton.Name = "ExportHOToolStripButton"
        Me.ExportHOToolStripButton.Size = New System.Drawing.Size(162, 28)
        Me.ExportHOToolStripButton.Text = "Export for Head Office"
        '
        'ExportLinePanel
        '
        Me.ExportLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.ExportLinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExportLinePanel.Location = New System.Drawing.Point(0, 44)
        Me.ExportLinePanel.Name = "ExportLinePanel"
        Me.ExportLinePanel.Size = New System.Drawing.Size(1016, 1)
        Me.ExportLinePanel.TabIndex = 12
        '
        'ExportTitlePanel
        '
        Me.ExportTitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.ExportTitlePanel.Controls.Add(Me.ExportTitleLabel)
        Me.ExportTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExportTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.ExportTitlePanel.Name = "ExportTitlePanel"
        Me.ExportTitlePanel.Size = New System.Drawing.Size(1016, 44)
        Me.ExportTitlePanel.TabIndex = 13
        '
        'ExportTitleLabel
        '
        Me.ExportTitleLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.ExportTitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExportTitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportTitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.ExportTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.ExportTitleLabel.Name = "ExportTitleLabel"
        Me.ExportTitleLabel.Size = New System.Drawing.Size(1016, 44)
        Me.ExportTitleLabel.TabIndex = 11
        Me.ExportTitleLabel.Text = "Export Trip Data"
        Me.ExportTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SynchPanel
        '
        Me.SynchPanel.BackColor = System.Drawing.Color.Lavender
        Me.SynchPanel.Controls.Add(Me.SynchPictureBoxTrue)
        Me.SynchPanel.Controls.Add(Me.SynchPictureBoxFalse)
        Me.SynchPanel.Controls.Add(Me.SynchSuccessPanel)
        Me.SynchPanel.Controls.Add(Me.SynchToolStrip)
        Me.SynchPanel.Controls.Add(Me.SynchLinePanel)
        Me.SynchPanel.Controls.Add(Me.SynchTitlePanel)
        Me.SynchPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SynchPanel.Location = New System.Drawing.Point(0, 63)
        Me.SynchPanel.Name = "SynchPanel"
        Me.SynchPanel.Size = New System.Drawing.Size(1016, 576)
        Me.SynchPanel.TabIndex = 97
        '
        'SynchPictureBoxTrue
        '
        Me.SynchPictureBoxTrue.BackgroundImage = CType(resources.GetObject("SynchPictureBoxTrue.BackgroundImage"), System.Drawing.Image)
        Me.SynchPictureBoxTrue.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SynchPictureBoxTrue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SynchPictureBoxTrue.Location = New System.Drawing.Point(0, 103)
        Me.SynchPictureBoxTrue.Name = "SynchPictureBoxTrue"
        Me.SynchPictureBoxTrue.Size = New System.Drawing.Size(1016, 473)
        Me.SynchPictureBoxTrue.TabIndex = 19
        Me.SynchPictureBoxTrue.TabStop = False
        '
        'SynchPictureBoxFalse
        '
        Me.SynchPictureBoxFalse.BackgroundImage = CType(resources.GetObject("SynchPictureBoxFalse.BackgroundImage"), System.Drawing.Image)
        Me.SynchPictureBoxFalse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SynchPictureBoxFalse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SynchPictureBoxFalse.Location = New System.Drawing.Point(0, 103)
        Me.SynchPictureBoxFalse.Name = "SynchPictureBoxFalse"
        Me.SynchPictureBoxFalse.Size = New System.Drawing.Size(1016, 473)
        Me.SynchPictureBoxFalse.TabIndex = 18
        Me.SynchPictureBoxFalse.TabStop = False
        '
        'SynchSuccessPanel
        '
        Me.SynchSuccessPanel.BackColor = System.Drawing.Color.LimeGreen
        Me.SynchSuccessPanel.Controls.Add(Me.SynchFailureLabel)
        Me.SynchSuccessPanel.Controls.Add(Me.SynchSuccessLabel)
        Me.SynchSuccessPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SynchSuccessPanel.Location = New System.Drawing.Point(0, 76)
        Me.SynchSuccessPanel.Name = "SynchSuccessPanel"
        Me.SynchSuccessPanel.Size = New System.Drawing.Size(1016, 27)
        Me.SynchSuccessPanel.TabIndex = 17
        Me.SynchSuccessPanel.Visible = False
        '
        'SynchFailureLabel
        '
        Me.SynchFailureLabel.BackColor = System.Drawing.Color.Red
        Me.SynchFailureLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SynchFailureLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SynchFailureLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SynchFailureLabel.ForeColor = System.Drawing.Color.White
        Me.SynchFailureLabel.Location = New System.Drawing.Point(0, 0)
        Me.SynchFailureLabel.Name = "SynchFailureLabel"
        Me.SynchFailureLabel.Size = New System.Drawing.Size(1016, 27)
        Me.SynchFailureLabel.TabIndex = 16
        Me.SynchFailureLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SynchSuccessLabel
        '
        Me.SynchSuccessLabel.BackColor = System.Drawing.Color.LimeGreen
        Me.SynchSuccessLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SynchSuccessLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SynchSuccessLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SynchSuccessLabel.ForeColor = System.Drawing.Color.White
        Me.SynchSuccessLabel.Location = New System.Drawing.Point(0, 0)
        Me.SynchSuccessLabel.Name = "SynchSuccessLabel"
        Me.SynchSuccessLabel.Size = New System.Drawing.Size(1016, 27)
        Me.SynchSuccessLabel.TabIndex = 0
        Me.SynchSuccessLabel.Text = "The information has been saved"
        Me.SynchSuccessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SynchToolStrip
        '
        Me.SynchToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SynchToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.SynchToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportFromHandheldToolStripButton, Me.ExportToHandheldToolStripButton})
        Me.SynchToolStrip.Location = New System.Drawing.Point(0, 45)
        Me.SynchToolStrip.Name = "SynchToolStrip"
        Me.SynchToolStrip.Size = New System.Drawing.Size(1016, 31)
        Me.SynchToolStrip.TabIndex = 14
        Me.SynchToolStrip.Text = "ToolStrip1"
        '
        'ImportFromHandheldToolStripButton
        '
        Me.ImportFromHandheldToolStripButton.Enabled = False
        Me.ImportFromHandheldToolStripButton.Image = CType(resources.GetObject("ImportFromHandheldToolStripButton.Image"), System.Drawing.Image)
        Me.ImportFromHandheldToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ImportFromHandheldToolStripButton.Name = "ImportFromHandheldToolStripButton"
        Me.ImportFromHandheldToolStripButton.Size = New System.Drawing.Size(165, 28)
        Me.ImportFromHandheldToolStripButton.Text = "Import From Handheld"
        '
        'ExportToHandheldToolStripButton
        '
        Me.ExportToHandheldToolStripButton.Enabled = False
        Me.ExportToHandheldToolStripButton.Image = CType(resources.GetObject("ExportToHandheldToolStripButton.Image"), System.Drawing.Image)
        Me.ExportToHandheldToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportToHandheldToolStripButton.Name = "ExportToHandheldToolStripButton"
        Me.ExportToHandheldToolStripButton.Size = New System.Drawing.Size(148, 28)
        Me.ExportToHandheldToolStripButton.Text = "Export To Handheld"
        '
        'SynchLinePanel
        '
        Me.SynchLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.SynchLinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SynchLinePanel.Location = New System.Drawing.Point(0, 44)
        Me.SynchLinePanel.Name = "SynchLinePanel"
        Me.SynchLinePanel.Size = New System.Drawing.Size(1016, 1)
        Me.SynchLinePanel.TabIndex = 12
        '
        'SynchTitlePanel
        '
        Me.SynchTitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.SynchTitlePanel.Controls.Add(Me.SynchTitleLabel)
        Me.SynchTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SynchTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.SynchTitlePanel.Name = "SynchTitlePanel"
        Me.SynchTitlePanel.Size = New System.Drawing.Size(1016, 44)
        Me.SynchTitlePanel.TabIndex = 13
        '
        'SynchTitleLabel
        '
        Me.SynchTitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SynchTitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SynchTitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.SynchTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.SynchTitleLabel.Name = "SynchTitleLabel"
        Me.SynchTitleLabel.Size = New System.Drawing.Size(1016, 44)
        Me.SynchTitleLabel.TabIndex = 11
        Me.SynchTitleLabel.Text = "Synchronize Handheld Trip Data"
        Me.SynchTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SplashPanel
        '
        Me.SplashPanel.BackColor = System.Drawing.Color.Lavender
        Me.SplashPanel.Controls.Add(Me.SplashPictureBox)
        Me.SplashPanel.Controls.Add(Me.SplashLinePanel)
        Me.SplashPanel.Controls.Add(Me.SplashTitlePanel)
        Me.SplashPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplashPanel.Location = New System.Drawing.Point(0, 63)
        Me.SplashPanel.Name = "SplashPanel"
        Me.SplashPanel.Size = New System.Drawing.Size(1016, 576)
        Me.SplashPanel.TabIndex = 98
        '
        'SplashPictureBox
        '
        Me.SplashPictureBox.BackgroundImage = CType(resources.GetObject("SplashPictureBox.BackgroundImage"), System.Drawing.Image)
        Me.SplashPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SplashPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplashPictureBox.Location = New System.Drawing.Point(0, 45)
        Me.SplashPictureBox.Name = "SplashPictureBox"
        Me.SplashPictureBox.Size = New System.Drawing.Size(1016, 531)
        Me.SplashPictureBox.TabIndex = 0
        Me.SplashPictureBox.TabStop = False
        '
        'SplashLinePanel
        '
        Me.SplashLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.SplashLinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplashLinePanel.Location = New System.Drawing.Point(0, 44)
        Me.SplashLinePanel.Name = "SplashLinePanel"
        Me.SplashLinePanel.Size = New System.Drawing.Size(1016, 1)
        Me.SplashLinePanel.TabIndex = 15
        '
        'SplashTitlePanel
        '
        Me.SplashTitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.SplashTitlePanel.Controls.Add(Me.SplashTitleLabel)
        Me.SplashTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplashTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.SplashTitlePanel.Name = "SplashTitlePanel"
        Me.SplashTitlePanel.Size = New System.Drawing.Size(1016, 44)
        Me.SplashTitlePanel.TabIndex = 14
        '
        'SplashTitleLabel
        '
        Me.SplashTitleLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.SplashTitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplashTitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplashTitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.SplashTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.SplashTitleLabel.Name = "SplashTitleLabel"
        Me.SplashTitleLabel.Size = New System.Drawing.Size(1016, 44)
        Me.SplashTitleLabel.TabIndex = 11
        Me.SplashTitleLabel.Text = "BRAVETRA Rec ELog 1.0"
        Me.SplashTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SynchTabletPanel
        '
        Me.SynchTabletPanel.BackColor = System.Drawing.Color.Lavender
        Me.SynchTabletPanel.Controls.Add(Me.SynchTabletPictureBoxTrue)
        Me.SynchTabletPanel.Controls.Add(Me.IPAddressPanel)
        Me.SynchTabletPanel.Controls.Add(Me.SynchTabletPictureBoxFalse)
        Me.SynchTabletPanel.Controls.Add(Me.SynchTabletSuccessPanel)
        Me.SynchTabletPanel.Controls.Add(Me.SynchTabletToolStrip)
        Me.SynchTabletPanel.Controls.Add(Me.SynchTabletLinePanel)
        Me.SynchTabletPanel.Controls.Add(Me.SynchTabletTitlePanel)
        Me.SynchTabletPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SynchTabletPanel.Location = New System.Drawing.Point(0, 63)
        Me.SynchTabletPanel.Name = "SynchTabletPanel"
        Me.SynchTabletPanel.Size = New System.Drawing.Size(1016, 576)
        Me.SynchTabletPanel.TabIndex = 99
        '
        'SynchTabletPictureBoxTrue
        '
        Me.SynchTabletPictureBoxTrue.BackgroundImage = CType(resources.GetObject("SynchTabletPictureBoxTrue.BackgroundImage"), System.Drawing.Image)
        Me.SynchTabletPictureBoxTrue.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SynchTabletPictureBoxTrue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SynchTabletPictureBoxTrue.Location = New System.Drawing.Point(0, 147)
        Me.SynchTabletPictureBoxTrue.Name = "SynchTabletPictureBoxTrue"
        Me.SynchTabletPictureBoxTrue.Size = New System.Drawing.Size(1016, 429)
        Me.SynchTabletPictureBoxTrue.TabIndex = 19
        Me.SynchTabletPictureBoxTrue.TabStop = False
        '
        'IPAddressPanel
        '
        Me.IPAddressPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.IPAddressPanel.Controls.Add(Me.IPAddressLabel)
        Me.IPAddressPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.IPAddressPanel.Location = New System.Drawing.Point(0, 103)
        Me.IPAddressPanel.Name = "IPAddressPanel"
        Me.IPAddressPanel.Size = New System.Drawing.Size(1016, 44)
        Me.IPAddressPanel.TabIndex = 20
        '
        'IPAddressLabel
        '
        Me.IPAddressLabel.BackColor = System.Drawing.Color.Lavender
        Me.IPAddressLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IPAddressLabel.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IPAddressLabel.ForeColor = System.Drawing.Color.Black
        Me.IPAddressLabel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.IPAddressLabel.Location = New System.Drawing.Point(0, 0)
        Me.IPAddressLabel.Name = "IPAddressLabel"
        Me.IPAddressLabel.Size = New System.Drawing.Size(1016, 44)
        Me.IPAddressLabel.TabIndex = 11
        Me.IPAddressLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SynchTabletPictureBoxFalse
        '
        Me.SynchTabletPictureBoxFalse.BackgroundImage = CType(resources.GetObject("SynchTabletPictureBoxFalse.BackgroundImage"), System.Drawing.Image)
        Me.SynchTabletPictureBoxFalse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SynchTabletPictureBoxFalse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SynchTabletPictureBoxFalse.Location = New System.Drawing.Point(0, 103)
        Me.SynchTabletPictureBoxFalse.Name = "SynchTabletPictureBoxFalse"
        Me.SynchTabletPictureBoxFalse.Size = New System.Drawing.Size(1016, 473)
        Me.SynchTabletPictureBoxFalse.TabIndex = 18
        Me.SynchTabletPictureBoxFalse.TabStop = False
        '
        'SynchTabletSuccessPanel
        '
        Me.SynchTabletSuccessPanel.BackColor = System.Drawing.Color.LimeGreen
        Me.SynchTabletSuccessPanel.Controls.Add(Me.SynchTabletFailureLabel)
        Me.SynchTabletSuccessPanel.Controls.Add(Me.SynchTabletSuccessLabel)
        Me.SynchTabletSuccessPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SynchTabletSuccessPanel.Location = New System.Drawing.Point(0, 76)
        Me.SynchTabletSuccessPanel.Name = "SynchTabletSuccessPanel"
        Me.SynchTabletSuccessPanel.Size = New System.Drawing.Size(1016, 27)
        Me.SynchTabletSuccessPanel.TabIndex = 17
        Me.SynchTabletSuccessPanel.Visible = False
        '
        'SynchTabletFailureLabel
        '
        Me.SynchTabletFailureLabel.BackColor = System.Drawing.Color.Red
        Me.SynchTabletFailureLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SynchTabletFailureLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SynchTabletFailureLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SynchTabletFailureLabel.ForeColor = System.Drawing.Color.White
        Me.SynchTabletFailureLabel.Location = New System.Drawing.Point(0, 0)
        Me.SynchTabletFailureLabel.Name = "SynchTabletFailureLabel"
        Me.SynchTabletFailureLabel.Size = New System.Drawing.Size(1016, 27)
        Me.SynchTabletFailureLabel.TabIndex = 16
        Me.SynchTabletFailureLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SynchTabletSuccessLabel
        '
        Me.SynchTabletSuccessLabel.BackColor = System.Drawing.Color.LimeGreen
        Me.SynchTabletSuccessLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SynchTabletSuccessLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SynchTabletSuccessLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SynchTabletSuccessLabel.ForeColor = System.Drawing.Color.White
        Me.SynchTabletSuccessLabel.Location = New System.Drawing.Point(0, 0)
        Me.SynchTabletSuccessLabel.Name = "SynchTabletSuccessLabel"
        Me.SynchTabletSuccessLabel.Size = New System.Drawing.Size(1016, 27)
        Me.SynchTabletSuccessLabel.TabIndex = 0
        Me.SynchTabletSuccessLabel.Text = "The information has been saved"
        Me.SynchTabletSuccessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SynchTabletToolStrip
        '
        Me.SynchTabletToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SynchTabletToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.SynchTabletToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportFromTabletToolStripButton, Me.ExportToTabletToolStripButton})
        Me.SynchTabletToolStrip.Location = New System.Drawing.Point(0, 45)
        Me.SynchTabletToolStrip.Name = "SynchTabletToolStrip"
        Me.SynchTabletToolStrip.Size = New System.Drawing.Size(1016, 31)
        Me.SynchTabletToolStrip.TabIndex = 14
        Me.SynchTabletToolStrip.Text = "ToolStrip1"
        '
        'ImportFromTabletToolStripButton
        '
        Me.ImportFromTabletToolStripButton.Image = CType(resources.GetObject("ImportFromTabletToolStripButton.Image"), System.Drawing.Image)
        Me.ImportFromTabletToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ImportFromTabletToolStripButton.Name = "ImportFromTabletToolStripButton"
        Me.ImportFromTabletToolStripButton.Size = New System.Drawing.Size(148, 28)
        Me.ImportFromTabletToolStripButton.Text = "Import From Tablet"
        '
        'ExportToTabletToolStripButton
        '
        Me.ExportToTabletToolStripButton.Image = CType(resources.GetObject("ExportToTabletToolStripButton.Image"), System.Drawing.Image)
        Me.ExportToTabletToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportToTabletToolStripButton.Name = "ExportToTabletToolStripButton"
        Me.ExportToTabletToolStripButton.Size = New System.Drawing.Size(131, 28)
        Me.ExportToTabletToolStripButton.Text = "Export To Tablet"
        '
        'SynchTabletLinePanel
        '
        Me.SynchTabletLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.SynchTabletLinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SynchTabletLinePanel.Location = New System.Drawing.Point(0, 44)
        Me.SynchTabletLinePanel.Name = "SynchTabletLinePanel"
        Me.SynchTabletLinePanel.Size = New System.Drawing.Size(1016, 1)
        Me.SynchTabletLinePanel.TabIndex = 12
        '
        'SynchTabletTitlePanel
        '
        Me.SynchTabletTitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.SynchTabletTitlePanel.Controls.Add(Me.SynchTabletTitleLabel)
        Me.SynchTabletTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SynchTabletTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.SynchTabletTitlePanel.Name = "SynchTabletTitlePanel"
        Me.SynchTabletTitlePanel.Size = New System.Drawing.Size(1016, 44)
        Me.SynchTabletTitlePanel.TabIndex = 13
        '
        'SynchTabletTitleLabel
        '
        Me.SynchTabletTitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SynchTabletTitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SynchTabletTitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.SynchTabletTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.SynchTabletTitleLabel.Name = "SynchTabletTitleLabel"
        Me.SynchTabletTitleLabel.Size = New System.Drawing.Size(1016, 44)
        Me.SynchTabletTitleLabel.TabIndex = 11
        Me.SynchTabletTitleLabel.Text = "Synchronize Tablet Trip Data"
        Me.SynchTabletTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Timer1
        '
        Me.Timer1.Interval = 3000
        '
        'LocationPanel
        '
        Me.LocationPanel.BackColor = System.Drawing.Color.Lavender
        Me.LocationPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LocationPanel.Location = New System.Drawing.Point(0, 63)
        Me.LocationPanel.Name = "LocationPanel"
        Me.LocationPanel.Size = New System.Drawing.Size(1016, 576)
        Me.LocationPanel.TabIndex = 100
        '
        'ImportFileBrowser
        '
        Me.ImportFileBrowser.FileName = "OpenFileDialog1"
        '
        'StaffPanel
        '
        Me.StaffPanel.BackColor = System.Drawing.Color.Lavender
        Me.StaffPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StaffPanel.Location = New System.Drawing.Point(0, 63)
        Me.StaffPanel.Name = "StaffPanel"
        Me.StaffPanel.Size = New System.Drawing.Size(1016, 576)
        Me.StaffPanel.TabIndex = 101
        '
        'HandheldDataPanel
        '
        Me.HandheldDataPanel.BackColor = System.Drawing.Color.Lavender
        Me.HandheldDataPanel.Controls.Add(Me.Main_Panel)
        Me.HandheldDataPanel.Controls.Add(Me.HandheldToolStrip)
        Me.HandheldDataPanel.Controls.Add(Me.HandheldLinePanel)
        Me.HandheldDataPanel.Controls.Add(Me.HandheldTitlePanel)
        Me.HandheldDataPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HandheldDataPanel.Location = New System.Drawing.Point(0, 63)
        Me.HandheldDataPanel.Name = "HandheldDataPanel"
        Me.HandheldDataPanel.Size = New System.Drawing.Size(1016, 576)
        Me.HandheldDataPanel.TabIndex = 102
        '
        'Main_Panel
        '
        Me.Main_Panel.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Main_Panel.Controls.Add(Me.SplitContainer1)
        Me.Main_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Main_Panel.Location = New System.Drawing.Point(0, 76)
        Me.Main_Panel.Name = "Main_Panel"
        Me.Main_Panel.Padding = New System.Windows.Forms.Padding(4)
        Me.Main_Panel.Size = New System.Drawing.Size(1016, 500)
        Me.Main_Panel.TabIndex = 18
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(4, 4)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.TripListView)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Main_TabControl)
        Me.SplitContainer1.Size = New System.Drawing.Size(1008, 492)
        Me.SplitContainer1.SplitterDistance = 159
        Me.SplitContainer1.TabIndex = 5
        '
        'TripListView
        '
        Me.TripListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.LodgeHeader, Me.DeviceHeader, Me.StartTimeHeader, Me.GuideNameHeader, Me.TotalAnglersHeader})
        Me.TripListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TripListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripListView.FullRowSelect = True
        Me.TripListView.HideSelection = False
        Me.TripListView.Location = New System.Drawing.Point(0, 0)
        Me.TripListView.MultiSelect = False
        Me.TripListView.Name = "TripListView"
        Me.TripListView.Size = New System.Drawing.Size(1008, 159)
        Me.TripListView.TabIndex = 0
        Me.TripListView.UseCompatibleStateImageBehavior = False
        Me.TripListView.View = System.Windows.Forms.View.Details
        '
        'LodgeHeader
        '
        Me.LodgeHeader.Text = "Lodge Name"
        Me.LodgeHeader.Width = 125
        '
        'DeviceHeader
        '
        Me.DeviceHeader.Text = "Device"
        Me.DeviceHeader.Width = 125
        '
        'StartTimeHeader
        '
        Me.StartTimeHeader.Text = "Start Time"
        Me.StartTimeHeader.Width = 125
        '
        'GuideNameHeader
        '
        Me.GuideNameHeader.Text = "Guide Name"
        Me.GuideNameHeader.Width = 125
        '
        'TotalAnglersHeader
        '
        Me.TotalAnglersHeader.Text = "Total Anglers"
        Me.TotalAnglersHeader.Width = 125
        '
        'Main_TabControl
        '
        Me.Main_TabControl.Controls.Add(Me.Fishery_TabPage)
        Me.Main_TabControl.Controls.Add(Me.Catch_TabPage)
        Me.Main_TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Main_TabControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Main_TabControl.Location = New System.Drawing.Point(0, 0)
        Me.Main_TabControl.Margin = New System.Windows.Forms.Padding(0)
        Me.Main_TabControl.Multiline = True
        Me.Main_TabControl.Name = "Main_TabControl"
        Me.Main_TabControl.Padding = New System.Drawing.Point(9, 6)
        Me.Main_TabControl.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Main_TabControl.RightToLeftLayout = True
        Me.Main_TabControl.SelectedIndex = 0
        Me.Main_TabControl.Size = New System.Drawing.Size(1008, 329)
        Me.Main_TabControl.TabIndex = 3
        '
        'Fishery_TabPage
        '
        Me.Fishery_TabPage.Controls.Add(Me.SplitContainer3)
        Me.Fishery_TabPage.Location = New System.Drawing.Point(4, 31)
        Me.Fishery_TabPage.Name = "Fishery_TabPage"
        Me.Fishery_TabPage.Size = New System.Drawing.Size(1000, 294)
        Me.Fishery_TabPage.TabIndex = 3
        Me.Fishery_TabPage.Text = "Trip Fisheries"
        Me.Fishery_TabPage.UseVisualStyleBackColor = True
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.FisheryToolStrip)
        Me.SplitContainer3.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.FisheryListView)
        Me.SplitContainer3.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.SplitContainer3.Size = New System.Drawing.Size(1000, 294)
        Me.SplitContainer3.SplitterDistance = 31
        Me.SplitContainer3.TabIndex = 1
        '
        'FisheryToolStrip
        '
        Me.FisheryToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FisheryToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.FisheryToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateFishery_ToolStripButton, Me.DeleteHandheldTripFisheryButton})
        Me.FisheryToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.FisheryToolStrip.Name = "FisheryToolStrip"
        Me.FisheryToolStrip.Size = New System.Drawing.Size(1000, 31)
        Me.FisheryToolStrip.TabIndex = 5
        Me.FisheryToolStrip.Text = "ToolStrip2"
        '
        'UpdateFishery_ToolStripButton
        '
        Me.UpdateFishery_ToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.UpdateFishery_ToolStripButton.Enabled = False
        Me.UpdateFishery_ToolStripButton.Image = CType(resources.GetObject("UpdateFishery_ToolStripButton.Image"), System.Drawing.Image)
        Me.UpdateFishery_ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpdateFishery_ToolStripButton.Name = "UpdateFishery_ToolStripButton"
        Me.UpdateFishery_ToolStripButton.Size = New System.Drawing.Size(121, 28)
        Me.UpdateFishery_ToolStripButton.Text = "Update Fishery"
        Me.UpdateFishery_ToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'DeleteHandheldTripFisheryButton
        '
        Me.DeleteHandheldTripFisheryButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.DeleteHandheldTripFisheryButton.Enabled = False
        Me.DeleteHandheldTripFisheryButton.Image = CType(resources.GetObject("DeleteHandheldTripFisheryButton.Image"), System.Drawing.Image)
        Me.DeleteHandheldTripFisheryButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteHandheldTripFisheryButton.Name = "DeleteHandheldTripFisheryButton"
        Me.DeleteHandheldTripFisheryButton.Size = New System.Drawing.Size(117, 28)
        Me.DeleteHandheldTripFisheryButton.Text = "Delete Fishery"
        Me.DeleteHandheldTripFisheryButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.DeleteHandheldTripFisheryButton.Visible = False
        '
        'FisheryListView
        '
        Me.FisheryListView.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.FisheryListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderFishery, Me.ColumnHeaderStartTime, Me.ColumnHeaderStartLatitude, Me.ColumnHeaderStartLongitude, Me.ColumnHeaderEndTime, Me.ColumnHeaderEndLatitude, Me.ColumnHeaderEndLongitude})
        Me.FisheryListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FisheryListView.FullRowSelect = True
        Me.FisheryListView.HideSelection = False
        Me.FisheryListView.Location = New System.Drawing.Point(0, 0)
        Me.FisheryListView.Margin = New System.Windows.Forms.Padding(0)
        Me.FisheryListView.MultiSelect = False
        Me.FisheryListView.Name = "FisheryListView"
        Me.FisheryListView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FisheryListView.Size = New System.Drawing.Size(1000, 259)
        Me.FisheryListView.TabIndex = 3
        Me.FisheryListView.UseCompatibleStateImageBehavior = False
        Me.FisheryListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderFishery
        '
        Me.ColumnHeaderFishery.Text = "Fishery"
        Me.ColumnHeaderFishery.Width = 125
        '
        'ColumnHeaderStartTime
        '
        Me.ColumnHeaderStartTime.Text = "Start Time"
        Me.ColumnHeaderStartTime.Width = 125
        '
        'ColumnHeaderStartLatitude
        '
        Me.ColumnHeaderStartLatitude.Text = "Start Latitude"
        Me.ColumnHeaderStartLatitude.Width = 125
        '
        'ColumnHeaderStartLongitude
        '
        Me.ColumnHeaderStartLongitude.Text = "Start Longitude"
        Me.ColumnHeaderStartLongitude.Width = 125
        '
        'ColumnHeaderEndTime
        '
        Me.ColumnHeaderEndTime.Text = "End Time"
        Me.ColumnHeaderEndTime.Width = 125
        '
        'ColumnHeaderEndLatitude
        '
        Me.ColumnHeaderEndLatitude.Text = "End Latitude"
        Me.ColumnHeaderEndLatitude.Width = 125
        '
        'ColumnHeaderEndLongitude
        '
        Me.ColumnHeaderEndLongitude.Text = "End Longitude"
        Me.ColumnHeaderEndLongitude.Width = 125
        '
        'Catch_TabPage
        '
        Me.Catch_TabPage.BackColor = System.Drawing.Color.White
        Me.Catch_TabPage.Controls.Add(Me.SplitContainer2)
        Me.Catch_TabPage.Location = New System.Drawing.Point(4, 31)
        Me.Catch_TabPage.Margin = New System.Windows.Forms.Padding(0)
        Me.Catch_TabPage.Name = "Catch_TabPage"
        Me.Catch_TabPage.Size = New System.Drawing.Size(1000, 294)
        Me.Catch_TabPage.TabIndex = 4
        Me.Catch_TabPage.Text = "Catch Data"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.CatchToolStrip)
        Me.SplitContainer2.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.CatchListView)
        Me.SplitContainer2.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.SplitContainer2.Size = New System.Drawing.Size(1000, 294)
        Me.SplitContainer2.SplitterDistance = 31
        Me.SplitContainer2.TabIndex = 0
        '
        'CatchToolStrip
        '
        Me.CatchToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CatchToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.CatchToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateCatch_ToolStripButton, Me.DeleteHandheldCatchButton})
        Me.CatchToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.CatchToolStrip.Name = "CatchToolStrip"
        Me.CatchToolStrip.Size = New System.Drawing.Size(1000, 31)
        Me.CatchToolStrip.TabIndex = 5
        Me.CatchToolStrip.Text = "ToolStrip1"
        '
        'UpdateCatch_ToolStripButton
        '
        Me.UpdateCatch_ToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.UpdateCatch_ToolStripButton.Enabled = False
        Me.UpdateCatch_ToolStripButton.Image = CType(resources.GetObject("UpdateCatch_ToolStripButton.Image"), System.Drawing.Image)
        Me.UpdateCatch_ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpdateCatch_ToolStripButton.Name = "UpdateCatch_ToolStripButton"
        Me.UpdateCatch_ToolStripButton.Size = New System.Drawing.Size(112, 28)
        Me.UpdateCatch_ToolStripButton.Text = "Update Catch"
        Me.UpdateCatch_ToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'DeleteHandheldCatchButton
        '
        Me.DeleteHandheldCatchButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.DeleteHandheldCatchButton.Enabled = False
        Me.DeleteHandheldCatchButton.Image = CType(resources.GetObject("DeleteHandheldCatchButton.Image"), System.Drawing.Image)
        Me.DeleteHandheldCatchButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteHandheldCatchButton.Name = "DeleteHandheldCatchButton"
        Me.DeleteHandheldCatchButton.Size = New System.Drawing.Size(108, 28)
        Me.DeleteHandheldCatchButton.Text = "Delete Catch"
        Me.DeleteHandheldCatchButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.DeleteHandheldCatchButton.Visible = False
        '
        'CatchListView
        '
        Me.CatchListView.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.CatchListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderSpeciesName, Me.ColumnHeaderReleased, Me.ColumnHeaderMarked, Me.ColumnHeaderWeight, Me.ColumnHeaderTime, Me.ColumnHeaderLatitude, Me.ColumnHeaderLongitude})
        Me.CatchListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CatchListView.FullRowSelect = True
        Me.CatchListView.HideSelection = False
        Me.CatchListView.Location = New System.Drawing.Point(0, 0)
        Me.CatchListView.Margin = New System.Windows.Forms.Padding(0)
        Me.CatchListView.MultiSelect = False
        Me.CatchListView.Name = "CatchListView"
        Me.CatchListView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CatchListView.Size = New System.Drawing.Size(1000, 259)
        Me.CatchListView.TabIndex = 3
        Me.CatchListView.UseCompatibleStateImageBehavior = False
        Me.CatchListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderSpeciesName
        '
        Me.ColumnHeaderSpeciesName.Text = "Species Name"
        Me.ColumnHeaderSpeciesName.Width = 125
        '
        'ColumnHeaderReleased
        '
        Me.ColumnHeaderReleased.Text = "Released"
        Me.ColumnHeaderReleased.Width = 125
        '
        'ColumnHeaderMarked
        '
        Me.ColumnHeaderMarked.Text = "Marked"
        Me.ColumnHeaderMarked.Width = 125
        '
        'ColumnHeaderWeight
        '
        Me.ColumnHeaderWeight.Text = "Weight"
        Me.ColumnHeaderWeight.Width = 125
        '
        'ColumnHeaderTime
        '
        Me.ColumnHeaderTime.Text = "Time"
        Me.ColumnHeaderTime.Width = 125
        '
        'ColumnHeaderLatitude
        '
        Me.ColumnHeaderLatitude.Text = "Latitude"
        Me.ColumnHeaderLatitude.Width = 125
        '
        'ColumnHeaderLongitude
        '
        Me.ColumnHeaderLongitude.Text = "Longitude"
        Me.ColumnHeaderLongitude.Width = 125
        '
        'HandheldToolStrip
        '
        Me.HandheldToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HandheldToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.HandheldToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateTripToolStripButton, Me.DeleteHandheldTripButton})
        Me.HandheldToolStrip.Location = New System.Drawing.Point(0, 45)
        Me.HandheldToolStrip.Name = "HandheldToolStrip"
        Me.HandheldToolStrip.Size = New System.Drawing.Size(1016, 31)
        Me.HandheldToolStrip.TabIndex = 14
        Me.HandheldToolStrip.Text = "ToolStrip1"
        '
        'UpdateTripToolStripButton
        '
        Me.UpdateTripToolStripButton.Enabled = False
        Me.UpdateTripToolStripButton.Image = CType(resources.GetObject("UpdateTripToolStripButton.Image"), System.Drawing.Image)
        Me.UpdateTripToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpdateTripToolStripButton.Name = "UpdateTripToolStripButton"
        Me.UpdateTripToolStripButton.Size = New System.Drawing.Size(103, 28)
        Me.UpdateTripToolStripButton.Text = "Update Trip"
        '
        'DeleteHandheldTripButton
        '
        Me.DeleteHandheldTripButton.Enabled = False
        Me.DeleteHandheldTripButton.Image = CType(resources.GetObject("DeleteHandheldTripButton.Image"), System.Drawing.Image)
        Me.DeleteHandheldTripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteHandheldTripButton.Name = "DeleteHandheldTripButton"
        Me.DeleteHandheldTripButton.Size = New System.Drawing.Size(99, 28)
        Me.DeleteHandheldTripButton.Text = "Delete Trip"
        Me.DeleteHandheldTripButton.Visible = False
        '
        'HandheldLinePanel
        '
        Me.HandheldLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.HandheldLinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HandheldLinePanel.Location = New System.Drawing.Point(0, 44)
        Me.HandheldLinePanel.Name = "HandheldLinePanel"
        Me.HandheldLinePanel.Size = New System.Drawing.Size(1016, 1)
        Me.HandheldLinePanel.TabIndex = 12
        '
        'HandheldTitlePanel
        '
        Me.HandheldTitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.HandheldTitlePanel.Controls.Add(Me.HandheldTitleLabel)
        Me.HandheldTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HandheldTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.HandheldTitlePanel.Name = "HandheldTitlePanel"
        Me.HandheldTitlePanel.Size = New System.Drawing.Size(1016, 44)
        Me.HandheldTitlePanel.TabIndex = 13
        '
        'HandheldTitleLabel
        '
        Me.HandheldTitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HandheldTitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HandheldTitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.HandheldTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.HandheldTitleLabel.Name = "HandheldTitleLabel"
        Me.HandheldTitleLabel.Size = New System.Drawing.Size(1016, 44)
        Me.HandheldTitleLabel.TabIndex = 11
        Me.HandheldTitleLabel.Text = "Modify Catch Data"
        Me.HandheldTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabletDataPanel
        '
        Me.TabletDataPanel.BackColor = System.Drawing.Color.Lavender
        Me.TabletDataPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabletDataPanel.Location = New System.Drawing.Point(0, 63)
        Me.TabletDataPanel.Name = "TabletDataPanel"
        Me.TabletDataPanel.Size = New System.Drawing.Size(1016, 576)
        Me.TabletDataPanel.TabIndex = 103
        '
        'FishPiecesPanel
        '
        Me.FishPiecesPanel.BackColor = System.Drawing.Color.White
        Me.FishPiecesPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FishPiecesPanel.Location = New System.Drawing.Point(0, 63)
        Me.FishPiecesPanel.Name = "FishPiecesPanel"
        Me.FishPiecesPanel.Size = New System.Drawing.Size(1016, 576)
        Me.FishPiecesPanel.TabIndex = 105
        '
        'HalibutLogbookPanel
        '
        Me.HalibutLogbookPanel.BackColor = System.Drawing.Color.Lavender
        Me.HalibutLogbookPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HalibutLogbookPanel.Location = New System.Drawing.Point(0, 63)
        Me.HalibutLogbookPanel.Name = "HalibutLogbookPanel"
        Me.HalibutLogbookPanel.Size = New System.Drawing.Size(1016, 576)
        Me.HalibutLogbookPanel.TabIndex = 106
        '
        'LicencePanel
        '
        Me.LicencePanel.BackColor = System.Drawing.Color.Lavender
        Me.LicencePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LicencePanel.Location = New System.Drawing.Point(0, 63)
        Me.LicencePanel.Name = "LicencePanel"
        Me.LicencePanel.Size = New System.Drawing.Size(1016, 576)
        Me.LicencePanel.TabIndex = 107
        '
        'SyncMobilePanel
        '
        Me.SyncMobilePanel.BackColor = System.Drawing.Color.Lavender
        Me.SyncMobilePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SyncMobilePanel.Location = New System.Drawing.Point(0, 63)
        Me.SyncMobilePanel.Name = "SyncMobilePanel"
        Me.SyncMobilePanel.Size = New System.Drawing.Size(1016, 576)
        Me.SyncMobilePanel.TabIndex = 108
        '
        'LogbookPanel
        '
        Me.LogbookPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LogbookPanel.Location = New System.Drawing.Point(0, 63)
        Me.LogbookPanel.Name = "LogbookPanel"
        Me.LogbookPanel.Size = New System.Drawing.Size(1016, 576)
        Me.LogbookPanel.TabIndex = 16
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(406, 319)
        Me.ProgressBar.MarqueeAnimationSpeed = 10
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(205, 23)
        Me.ProgressBar.TabIndex = 16
        Me.ProgressBar.Visible = False
        '
        'TripBindingSource
        '
        Me.TripBindingSource.DataSource = GetType(ZallaTra.Trip)
        '
        'HomePageForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(1016, 661)
        Me.Controls.Add(Me.SplashPanel)
        Me.Controls.Add(Me.ExportPanel)
        Me.Controls.Add(Me.HandheldDataPanel)
        Me.Controls.Add(Me.ReportPanel)
        Me.Controls.Add(Me.LogbookPanel)
        Me.Controls.Add(Me.SyncMobilePanel)
        Me.Controls.Add(Me.FishPiecesPanel)
        Me.Controls.Add(Me.TabletDataPanel)
        Me.Controls.Add(Me.StaffPanel)
        Me.Controls.Add(Me.LocationPanel)
        Me.Controls.Add(Me.LodgePanel)
        Me.Controls.Add(Me.GuidePanel)
        Me.Controls.Add(Me.ClientPanel)
        Me.Controls.Add(Me.LicencePanel)
        Me.Controls.Add(Me.HalibutLogbookPanel)
        Me.Controls.Add(Me.SynchPanel)
        Me.Controls.Add(Me.MapPanel)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.SynchTabletPanel)
        Me.Controls.Add(Me.Size_StatusStrip)
        Me.Controls.Add(Me.HomeToolStrip)
        Me.Controls.Add(Me.HomeMenuStrip)
        Me.Name = "HomePageForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "BRAVETRA Rec ELog"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.HomeToolStrip.ResumeLayout(False)
        Me.HomeToolStrip.PerformLayout()
        Me.HomeMenuStrip.ResumeLayout(False)
        Me.HomeMenuStrip.PerformLayout()
        Me.ReportPanel.ResumeLayout(False)
        Me.ReportPanel.PerformLayout()
        Me.MurphysFilterPanel.ResumeLayout(False)
        Me.MurphysFilterPanel.PerformLayout()
        Me.YearFilterPanel.ResumeLayout(False)
        Me.YearFilterPanel.PerformLayout()
        Me.FishBoardFilterPanel.ResumeLayout(False)
        Me.FishBoardFilterPanel.PerformLayout()
        Me.SubReportToolStrip.ResumeLayout(False)
        Me.SubReportToolStrip.PerformLayout()
        Me.ReportToolStrip.ResumeLayout(False)
        Me.ReportToolStrip.PerformLayout()
        Me.ReportTitlePanel.ResumeLayout(False)
        Me.Size_StatusStrip.ResumeLayout(False)
        Me.Size_StatusStrip.PerformLayout()
        Me.MapPanel.ResumeLayout(False)
        Me.MapPanel.PerformLayout()
        Me.MapSuccessPanel.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MapTitlePanel.ResumeLayout(False)
        Me.ExportPanel.ResumeLayout(False)
        Me.ExportPanel.PerformLayout()
        Me.ExportSuccessPanel.ResumeLayout(False)
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.ExportTitlePanel.ResumeLayout(False)
        Me.SynchPanel.ResumeLayout(False)
        Me.SynchPanel.PerformLayout()
        CType(Me.SynchPictureBoxTrue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SynchPictureBoxFalse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SynchSuccessPanel.ResumeLayout(False)
        Me.SynchToolStrip.ResumeLayout(False)
        Me.SynchToolStrip.PerformLayout()
        Me.SynchTitlePanel.ResumeLayout(False)
        Me.SplashPanel.ResumeLayout(False)
        CType(Me.SplashPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplashTitlePanel.ResumeLayout(False)
        Me.SynchTabletPanel.ResumeLayout(False)
        Me.SynchTabletPanel.PerformLayout()
        CType(Me.SynchTabletPictureBoxTrue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.IPAddressPanel.ResumeLayout(False)
        CType(Me.SynchTabletPictureBoxFalse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SynchTabletSuccessPanel.ResumeLayout(False)
        Me.SynchTabletToolStrip.ResumeLayout(False)
        Me.SynchTabletToolStrip.PerformLayout()
        Me.SynchTabletTitlePanel.ResumeLayout(False)
        Me.HandheldDataPanel.ResumeLayout(False)
        Me.HandheldDataPanel.PerformLayout()
        Me.Main_Panel.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Main_TabControl.ResumeLayout(False)
        Me.Fishery_TabPage.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.FisheryToolStrip.ResumeLayout(False)
        Me.FisheryToolStrip.PerformLayout()
        Me.Catch_TabPage.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.CatchToolStrip.ResumeLayout(False)
        Me.CatchToolStrip.PerformLayout()
        Me.HandheldToolStrip.ResumeLayout(False)
        Me.HandheldToolStrip.PerformLayout()
        Me.HandheldTitlePanel.ResumeLayout(False)
        CType(Me.TripBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
