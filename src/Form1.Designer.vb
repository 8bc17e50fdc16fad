Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Kevin = New System.Windows.Forms.Label()
        Me.Label_SystemInformation = New System.Windows.Forms.Label()
        Me.LabelComputerName = New System.Windows.Forms.Label()
        Me.LabelOperatingSystem = New System.Windows.Forms.Label()
        Me.LabelBuild = New System.Windows.Forms.Label()
        Me.LabelArchitecture = New System.Windows.Forms.Label()
        Me.ComputerName = New System.Windows.Forms.Label()
        Me.OperatingSystem = New System.Windows.Forms.Label()
        Me.Build = New System.Windows.Forms.Label()
        Me.Architecture = New System.Windows.Forms.Label()
        Me.Label_RecommendedUpdates = New System.Windows.Forms.Label()
        Me.LabelPhysicalMemory = New System.Windows.Forms.Label()
        Me.PysicalMemory = New System.Windows.Forms.Label()
        Me.Label_WindowsVersion = New System.Windows.Forms.Label()
        Me.ServicePack = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.TSM_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_Rescan = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_SaveReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollectSupportInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSM_Close = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_About = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReScanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.LoggingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DfghdfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.SysInfoTab = New System.Windows.Forms.TabPage()
        Me.LLabel_ShowAllUpdates = New System.Windows.Forms.LinkLabel()
        Me.LabelSpoolDirectory = New System.Windows.Forms.Label()
        Me.SpoolDirectory = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label_InstalledProducts = New System.Windows.Forms.Label()
        Me.SpoolDirectory1 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.VersionTab = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.TB_Search = New System.Windows.Forms.TextBox()
        Me.label_VersionInfoWarning = New System.Windows.Forms.Label()
        Me.cms_OpenFileLocation = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenFileLocation = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelVersionError = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.pb_VersionInfoWarning = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.DalroToConfigurationTab = New System.Windows.Forms.TabPage()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btn_ShowTPPorts = New System.Windows.Forms.Button()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.DalroToLoggingTab = New System.Windows.Forms.TabPage()
        Me.CB_EnableAll = New System.Windows.Forms.CheckBox()
        Me.btnElevatedPrivileges = New System.Windows.Forms.Button()
        Me.Label_TPLoggingWarning = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label_Services = New System.Windows.Forms.Label()
        Me.PB_TPLoggingWarning = New System.Windows.Forms.PictureBox()
        Me.btnRestartService = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label_Logging = New System.Windows.Forms.Label()
        Me.LabelTPLoggingInfo = New System.Windows.Forms.Label()
        Me.btn_LoggingApply = New System.Windows.Forms.Button()
        Me.btn_LoggingApplySvcRestart = New System.Windows.Forms.Button()
        Me.btnTPLogBrowse = New System.Windows.Forms.Button()
        Me.TB_TPLogDir = New System.Windows.Forms.TextBox()
        Me.PBTPLoggingInfo = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cms_Logging = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EnableAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisableAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteSelectedLogFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenLogFileLocation = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GB_LoggingInfo = New System.Windows.Forms.GroupBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.UserModeDumpsTab = New System.Windows.Forms.TabPage()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label_MonitoredProcesses = New System.Windows.Forms.Label()
        Me.Label_DumpFiles = New System.Windows.Forms.Label()
        Me.GBUserModeDumpInfo = New System.Windows.Forms.GroupBox()
        Me.LableInfo = New System.Windows.Forms.Label()
        Me.btn_RemoveProcess = New System.Windows.Forms.Button()
        Me.btn_AddProcess = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.ezeepBlueTab = New System.Windows.Forms.TabPage()
        Me.GB_ezeepServerStatus = New System.Windows.Forms.GroupBox()
        Me.PB_ezeepStatus = New System.Windows.Forms.PictureBox()
        Me.Label_ezeepAccAddressValue = New System.Windows.Forms.Label()
        Me.Label_ezeepStatus = New System.Windows.Forms.Label()
        Me.Label_ezeepStatusValue = New System.Windows.Forms.Label()
        Me.GB_ezeepConfig = New System.Windows.Forms.GroupBox()
        Me.RTB_ezeepConf = New System.Windows.Forms.RichTextBox()
        Me.Label_ezpOUGUIDValue = New System.Windows.Forms.Label()
        Me.Label_ezpUserGUIDValue = New System.Windows.Forms.Label()
        Me.Label_ezpAccessToken = New System.Windows.Forms.Label()
        Me.Label_ezpOUGUID = New System.Windows.Forms.Label()
        Me.Label_ezpUserGUID = New System.Windows.Forms.Label()
        Me.Label_ezeepBlue = New System.Windows.Forms.Label()
        Me.PB_ezeep = New System.Windows.Forms.PictureBox()
        Me.LicensesTab = New System.Windows.Forms.TabPage()
        Me.btn_LicElevatedPrivileges = New System.Windows.Forms.Button()
        Me.GB_LicenseUsage = New System.Windows.Forms.GroupBox()
        Me.Label_LicAppliedValue = New System.Windows.Forms.Label()
        Me.Label_BlockedLicsValue = New System.Windows.Forms.Label()
        Me.Label_OverallLicsValue = New System.Windows.Forms.Label()
        Me.Label_BlockedLics = New System.Windows.Forms.Label()
        Me.Label_LicApplied = New System.Windows.Forms.Label()
        Me.Label_OverallLics = New System.Windows.Forms.Label()
        Me.btn_ShowUsers = New System.Windows.Forms.Button()
        Me.GB_LicenseServer = New System.Windows.Forms.GroupBox()
        Me.btn_LSSync = New System.Windows.Forms.Button()
        Me.PB_LSStatus = New System.Windows.Forms.PictureBox()
        Me.Label_LSAddressValue = New System.Windows.Forms.Label()
        Me.Label_LSStatus = New System.Windows.Forms.Label()
        Me.Label_LSStatusValue = New System.Windows.Forms.Label()
        Me.Label_LastSyncValue = New System.Windows.Forms.Label()
        Me.Label_LastSync = New System.Windows.Forms.Label()
        Me.Label_LicensesWarning = New System.Windows.Forms.Label()
        Me.LinkLabelLicenseRules = New System.Windows.Forms.LinkLabel()
        Me.LabelLicenseRules = New System.Windows.Forms.Label()
        Me.PB_LicensesWarning = New System.Windows.Forms.PictureBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TS_TPLoggingError = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TS_Dummy = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TS_LabelStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TS_ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Label_UpdateAvailable = New System.Windows.Forms.Label()
        Me.BackgroundWorker = New System.ComponentModel.BackgroundWorker()
        Me.bgw_LSSync = New System.ComponentModel.BackgroundWorker()
        Me.Label_Help = New System.Windows.Forms.Label()
        Me.bgw_RestartServices = New System.ComponentModel.BackgroundWorker()
        Me.PB_Help = New System.Windows.Forms.PictureBox()
        Me.PB_UpdateAvailable = New System.Windows.Forms.PictureBox()
        Me.LV_Hotfixes = New RenroNo.ListViewDoubleBuffered()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LV_Products = New RenroNo.ListViewDoubleBuffered()
        Me.ColumnProduct = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column32bit64bit = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnVersion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnPath = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LV_Version = New RenroNo.ListViewDoubleBuffered()
        Me.Path = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FileVersion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Timestamp = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LV_Services = New RenroNo.ListViewDoubleBuffered()
        Me.Service = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Status = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnPathToExecutable = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LV_Logging = New RenroNo.ListViewDoubleBuffered()
        Me.ColumnEnable = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnComponent = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnLoggingState = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LV_Processes = New RenroNo.ListViewDoubleBuffered()
        Me.Process_ProcessName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PageHeapEnabled = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LV_Dumps = New RenroNo.ListViewDoubleBuffered()
        Me.Dump_FilePath = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Dump_Size = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Dump_Timestamp = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LV_Licenses = New RenroNo.ListViewDoubleBuffered()
        Me.Column_LicenseKey = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column_RegistrationKey = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column_ActivationKey = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column_Valid = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column_ValidUntil = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SysInfoTab.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.VersionTab.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.cms_OpenFileLocation.SuspendLayout()
        CType(Me.pb_VersionInfoWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DalroToConfigurationTab.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DalroToLoggingTab.SuspendLayout()
        CType(Me.PB_TPLoggingWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBTPLoggingInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cms_Logging.SuspendLayout()
        Me.GB_LoggingInfo.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UserModeDumpsTab.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBUserModeDumpInfo.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ezeepBlueTab.SuspendLayout()
        Me.GB_ezeepServerStatus.SuspendLayout()
        CType(Me.PB_ezeepStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_ezeepConfig.SuspendLayout()
        CType(Me.PB_ezeep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LicensesTab.SuspendLayout()
        Me.GB_LicenseUsage.SuspendLayout()
        Me.GB_LicenseServer.SuspendLayout()
        CType(Me.PB_LSStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_LicensesWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PB_Help, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_UpdateAvailable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Kevin
        '
        Me.Kevin.AutoSize = True
        Me.Kevin.BackColor = System.Drawing.Color.Transparent
        Me.Kevin.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Kevin.Location = New System.Drawing.Point(611, 29)
        Me.Kevin.Name = "Kevin"
        Me.Kevin.Size = New System.Drawing.Size(120, 13)
        Me.Kevin.TabIndex = 4
        Me.Kevin.Text = "Created by Sam Example"
        Me.Kevin.Visible = False
        '
        'Label_SystemInformation
        '
        Me.Label_SystemInformation.AutoSize = True
        Me.Label_SystemInformation.BackColor = System.Drawing.Color.Transparent
        Me.Label_SystemInformation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_SystemInformation.Location = New System.Drawing.Point(6, 67)
        Me.Label_SystemInformation.Name = "Label_SystemInformation"
        Me.Label_SystemInformation.Size = New System.Drawing.Size(96, 13)
        Me.Label_SystemInformation.TabIndex = 5
        Me.Label_SystemInformation.Text = "System Information"
        '
        'LabelComputerName
        '
        Me.LabelComputerName.AutoSize = True
        Me.LabelComputerName.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LabelComputerName.Location = New System.Drawing.Point(6, 84)
        Me.LabelComputerName.Name = "LabelComputerName"
        Me.LabelComputerName.Size = New System.Drawing.Size(86, 13)
        Me.LabelComputerName.TabIndex = 6
        Me.LabelComputerName.Text = "Computer Name:"
        '
        'LabelOperatingSystem
        '
        Me.LabelOperatingSystem.AutoSize = True
        Me.LabelOperatingSystem.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LabelOperatingSystem.Location = New System.Drawing.Point(6, 99)
        Me.LabelOperatingSystem.Name = "LabelOperatingSystem"
        Me.LabelOperatingSystem.Size = New System.Drawing.Size(93, 13)
        Me.LabelOperatingSystem.TabIndex = 7
        Me.LabelOperatingSystem.Text = "Operating System:"
        '
        'LabelBuild
        '
        Me.LabelBuild.AutoSize = True
        Me.LabelBuild.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LabelBuild.Location = New System.Drawing.Point(6, 129)
        Me.LabelBuild.Name = "LabelBuild"
        Me.LabelBuild.Size = New System.Drawing.Size(33, 13)
        Me.LabelBuild.TabIndex = 8
        Me.LabelBuild.Text = "Build:"
        '
        'LabelArchitecture
        '
        Me.LabelArchitecture.AutoSize = True
        Me.LabelArchitecture.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LabelArchitecture.Location = New System.Drawing.Point(6, 144)
        Me.LabelArchitecture.Name = "LabelArchitecture"
        Me.LabelArchitecture.Size = New System.Drawing.Size(67, 13)
        Me.LabelArchitecture.TabIndex = 9
        Me.LabelArchitecture.Text = "Architecture:"
        '
        'ComputerName
        '
        Me.ComputerName.AutoSize = True
        Me.ComputerName.Location = New System.Drawing.Point(99, 84)
        Me.ComputerName.Name = "ComputerName"
        Me.ComputerName.Size = New System.Drawing.Size(80, 13)
        Me.ComputerName.TabIndex = 10
        Me.ComputerName.Text = "ComputerName"
        '
        'OperatingSystem
        '
        Me.OperatingSystem.AutoSize = True
        Me.OperatingSystem.Location = New System.Drawing.Point(99, 99)
        Me.OperatingSystem.Name = "OperatingSystem"
        Me.OperatingSystem.Size = New System.Drawing.Size(87, 13)
        Me.OperatingSystem.TabIndex = 11
        Me.OperatingSystem.Text = "OperatingSystem"
        '
        'Build
        '
        Me.Build.AutoSize = True
        Me.Build.Location = New System.Drawing.Point(99, 129)
        Me.Build.Name = "Build"
        Me.Build.Size = New System.Drawing.Size(30, 13)
        Me.Build.TabIndex = 12
        Me.Build.Text = "Build"
        '
        'Architecture
        '
        Me.Architecture.AutoSize = True
        Me.Architecture.Location = New System.Drawing.Point(99, 144)
        Me.Architecture.Name = "Architecture"
        Me.Architecture.Size = New System.Drawing.Size(64, 13)
        Me.Architecture.TabIndex = 13
        Me.Architecture.Text = "Architecture"
        '
        'Label_RecommendedUpdates
        '
        Me.Label_RecommendedUpdates.AutoSize = True
        Me.Label_RecommendedUpdates.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_RecommendedUpdates.Location = New System.Drawing.Point(6, 209)
        Me.Label_RecommendedUpdates.Name = "Label_RecommendedUpdates"
        Me.Label_RecommendedUpdates.Size = New System.Drawing.Size(122, 13)
        Me.Label_RecommendedUpdates.TabIndex = 14
        Me.Label_RecommendedUpdates.Text = "Recommended Updates"
        '
        'LabelPhysicalMemory
        '
        Me.LabelPhysicalMemory.AutoSize = True
        Me.LabelPhysicalMemory.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LabelPhysicalMemory.Location = New System.Drawing.Point(6, 159)
        Me.LabelPhysicalMemory.Name = "LabelPhysicalMemory"
        Me.LabelPhysicalMemory.Size = New System.Drawing.Size(89, 13)
        Me.LabelPhysicalMemory.TabIndex = 15
        Me.LabelPhysicalMemory.Text = "Physical Memory:"
        '
        'PysicalMemory
        '
        Me.PysicalMemory.AutoSize = True
        Me.PysicalMemory.Location = New System.Drawing.Point(99, 159)
        Me.PysicalMemory.Name = "PysicalMemory"
        Me.PysicalMemory.Size = New System.Drawing.Size(83, 13)
        Me.PysicalMemory.TabIndex = 16
        Me.PysicalMemory.Text = "PhysicalMemory"
        '
        'Label_WindowsVersion
        '
        Me.Label_WindowsVersion.AutoSize = True
        Me.Label_WindowsVersion.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label_WindowsVersion.Location = New System.Drawing.Point(6, 114)
        Me.Label_WindowsVersion.Name = "Label_WindowsVersion"
        Me.Label_WindowsVersion.Size = New System.Drawing.Size(92, 13)
        Me.Label_WindowsVersion.TabIndex = 17
        Me.Label_WindowsVersion.Text = "Windows Version:"
        '
        'ServicePack
        '
        Me.ServicePack.AutoSize = True
        Me.ServicePack.Location = New System.Drawing.Point(99, 114)
        Me.ServicePack.Name = "ServicePack"
        Me.ServicePack.Size = New System.Drawing.Size(118, 13)
        Me.ServicePack.TabIndex = 18
        Me.ServicePack.Text = "Version or ServicePack"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSM_File, Me.TSM_About})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(842, 24)
        Me.MenuStrip1.TabIndex = 20
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'TSM_File
        '
        Me.TSM_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSM_Rescan, Me.TSM_SaveReport, Me.CollectSupportInformationToolStripMenuItem, Me.ToolStripSeparator3, Me.TSM_Close})
        Me.TSM_File.Name = "TSM_File"
        Me.TSM_File.Size = New System.Drawing.Size(37, 20)
        Me.TSM_File.Text = "File"
        '
        'TSM_Rescan
        '
        Me.TSM_Rescan.Enabled = False
        Me.TSM_Rescan.Image = CType(resources.GetObject("TSM_Rescan.Image"), System.Drawing.Image)
        Me.TSM_Rescan.Name = "TSM_Rescan"
        Me.TSM_Rescan.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.TSM_Rescan.Size = New System.Drawing.Size(269, 22)
        Me.TSM_Rescan.Text = "Re-scan"
        '
        'TSM_SaveReport
        '
        Me.TSM_SaveReport.Image = CType(resources.GetObject("TSM_SaveReport.Image"), System.Drawing.Image)
        Me.TSM_SaveReport.Name = "TSM_SaveReport"
        Me.TSM_SaveReport.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.TSM_SaveReport.Size = New System.Drawing.Size(269, 22)
        Me.TSM_SaveReport.Text = "Save Report As..."
        '
        'CollectSupportInformationToolStripMenuItem
        '
        Me.CollectSupportInformationToolStripMenuItem.Image = CType(resources.GetObject("CollectSupportInformationToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CollectSupportInformationToolStripMenuItem.Name = "CollectSupportInformationToolStripMenuItem"
        Me.CollectSupportInformationToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CollectSupportInformationToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.CollectSupportInformationToolStripMenuItem.Text = "Collect Support Information..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(266, 6)
        '
        'TSM_Close
        '
        Me.TSM_Close.Name = "TSM_Close"
        Me.TSM_Close.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.TSM_Close.Size = New System.Drawing.Size(269, 22)
        Me.TSM_Close.Text = "Close"
        '
        'TSM_About
        '
        Me.TSM_About.Name = "TSM_About"
        Me.TSM_About.Size = New System.Drawing.Size(52, 20)
        Me.TSM_About.Text = "About"
        '
        'TSMFile
        '
        Me.TSMFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReScanToolStripMenuItem, Me.ToolStripSeparator2, Me.LoggingToolStripMenuItem, Me.DfghdfToolStripMenuItem, Me.ToolStripSeparator1, Me.CloseToolStripMenuItem})
        Me.TSMFile.Name = "TSMFile"
        Me.TSMFile.Size = New System.Drawing.Size(37, 20)
        Me.TSMFile.Text = "File"
        '
        'ReScanToolStripMenuItem
        '
        Me.ReScanToolStripMenuItem.Image = CType(resources.GetObject("ReScanToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ReScanToolStripMenuItem.Name = "ReScanToolStripMenuItem"
        Me.ReScanToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.ReScanToolStripMenuItem.Text = "Re-Scan"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(114, 6)
        '
        'LoggingToolStripMenuItem
        '
        Me.LoggingToolStripMenuItem.Name = "LoggingToolStripMenuItem"
        Me.LoggingToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        '
        'DfghdfToolStripMenuItem
        '
        Me.DfghdfToolStripMenuItem.Name = "DfghdfToolStripMenuItem"
        Me.DfghdfToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(114, 6)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'TSMAbout
        '
        Me.TSMAbout.Name = "TSMAbout"
        Me.TSMAbout.Size = New System.Drawing.Size(52, 20)
        Me.TSMAbout.Text = "About"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.SysInfoTab)
        Me.TabControl1.Controls.Add(Me.VersionTab)
        Me.TabControl1.Controls.Add(Me.DalroToConfigurationTab)
        Me.TabControl1.Controls.Add(Me.DalroToLoggingTab)
        Me.TabControl1.Controls.Add(Me.UserModeDumpsTab)
        Me.TabControl1.Controls.Add(Me.ezeepBlueTab)
        Me.TabControl1.Controls.Add(Me.LicensesTab)
        Me.TabControl1.Location = New System.Drawing.Point(0, 27)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(845, 523)
        Me.TabControl1.TabIndex = 21
        '
        'SysInfoTab
        '
        Me.SysInfoTab.BackColor = System.Drawing.SystemColors.Menu
        Me.SysInfoTab.Controls.Add(Me.LLabel_ShowAllUpdates)
        Me.SysInfoTab.Controls.Add(Me.LabelSpoolDirectory)
        Me.SysInfoTab.Controls.Add(Me.SpoolDirectory)
        Me.SysInfoTab.Controls.Add(Me.Label18)
        Me.SysInfoTab.Controls.Add(Me.Label6)
        Me.SysInfoTab.Controls.Add(Me.Label9)
        Me.SysInfoTab.Controls.Add(Me.Label11)
        Me.SysInfoTab.Controls.Add(Me.Label12)
        Me.SysInfoTab.Controls.Add(Me.Label17)
        Me.SysInfoTab.Controls.Add(Me.PictureBox2)
        Me.SysInfoTab.Controls.Add(Me.LV_Hotfixes)
        Me.SysInfoTab.Controls.Add(Me.LV_Products)
        Me.SysInfoTab.Controls.Add(Me.GroupBox4)
        Me.SysInfoTab.Controls.Add(Me.GroupBox3)
        Me.SysInfoTab.Controls.Add(Me.Label_InstalledProducts)
        Me.SysInfoTab.Controls.Add(Me.Label_RecommendedUpdates)
        Me.SysInfoTab.Controls.Add(Me.Label_SystemInformation)
        Me.SysInfoTab.Controls.Add(Me.ServicePack)
        Me.SysInfoTab.Controls.Add(Me.Label_WindowsVersion)
        Me.SysInfoTab.Controls.Add(Me.LabelComputerName)
        Me.SysInfoTab.Controls.Add(Me.SpoolDirectory1)
        Me.SysInfoTab.Controls.Add(Me.PysicalMemory)
        Me.SysInfoTab.Controls.Add(Me.LabelOperatingSystem)
        Me.SysInfoTab.Controls.Add(Me.LabelPhysicalMemory)
        Me.SysInfoTab.Controls.Add(Me.LabelBuild)
        Me.SysInfoTab.Controls.Add(Me.Architecture)
        Me.SysInfoTab.Controls.Add(Me.LabelArchitecture)
        Me.SysInfoTab.Controls.Add(Me.Build)
        Me.SysInfoTab.Controls.Add(Me.ComputerName)
        Me.SysInfoTab.Controls.Add(Me.OperatingSystem)
        Me.SysInfoTab.Controls.Add(Me.Label14)
        Me.SysInfoTab.Location = New System.Drawing.Point(4, 22)
        Me.SysInfoTab.Name = "SysInfoTab"
        Me.SysInfoTab.Padding = New System.Windows.Forms.Padding(3)
        Me.SysInfoTab.Size = New System.Drawing.Size(837, 497)
        Me.SysInfoTab.TabIndex = 0
        Me.SysInfoTab.Text = "System Information"
        '
        'LLabel_ShowAllUpdates
        '
        Me.LLabel_ShowAllUpdates.AutoSize = True
        Me.LLabel_ShowAllUpdates.Location = New System.Drawing.Point(129, 209)
        Me.LLabel_ShowAllUpdates.Name = "LLabel_ShowAllUpdates"
        Me.LLabel_ShowAllUpdates.Size = New System.Drawing.Size(90, 13)
        Me.LLabel_ShowAllUpdates.TabIndex = 38
        Me.LLabel_ShowAllUpdates.TabStop = True
        Me.LLabel_ShowAllUpdates.Text = "Show all Updates"
        '
        'LabelSpoolDirectory
        '
        Me.LabelSpoolDirectory.AutoSize = True
        Me.LabelSpoolDirectory.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LabelSpoolDirectory.Location = New System.Drawing.Point(6, 174)
        Me.LabelSpoolDirectory.Name = "LabelSpoolDirectory"
        Me.LabelSpoolDirectory.Size = New System.Drawing.Size(82, 13)
        Me.LabelSpoolDirectory.TabIndex = 37
        Me.LabelSpoolDirectory.Text = "Spool Directory:"
        '
        'SpoolDirectory
        '
        Me.SpoolDirectory.AutoSize = True
        Me.SpoolDirectory.Location = New System.Drawing.Point(99, 174)
        Me.SpoolDirectory.Name = "SpoolDirectory"
        Me.SpoolDirectory.Size = New System.Drawing.Size(76, 13)
        Me.SpoolDirectory.TabIndex = 36
        Me.SpoolDirectory.Text = "SpoolDirectory"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label18.Location = New System.Drawing.Point(454, 84)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(82, 13)
        Me.Label18.TabIndex = 35
        Me.Label18.Text = "Spool Directory:"
        Me.Label18.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label6.Location = New System.Drawing.Point(455, 114)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 13)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "bla:"
        Me.Label6.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label9.Location = New System.Drawing.Point(454, 99)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 13)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "Blabla:"
        Me.Label9.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label11.Location = New System.Drawing.Point(455, 159)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(30, 13)
        Me.Label11.TabIndex = 33
        Me.Label11.Text = "blah:"
        Me.Label11.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label12.Location = New System.Drawing.Point(455, 129)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(58, 13)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "bla bla bla:"
        Me.Label12.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label17.Location = New System.Drawing.Point(455, 144)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(41, 13)
        Me.Label17.TabIndex = 32
        Me.Label17.Text = "bla bla:"
        Me.Label17.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(778, 6)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(48, 50)
        Me.PictureBox2.TabIndex = 27
        Me.PictureBox2.TabStop = False
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "Check.png")
        Me.ImageList.Images.SetKeyName(1, "Delete.png")
        Me.ImageList.Images.SetKeyName(2, "Warning.png")
        Me.ImageList.Images.SetKeyName(3, "Info.png")
        Me.ImageList.Images.SetKeyName(4, "ezeep16x16.png")
        Me.ImageList.Images.SetKeyName(5, "report.png")
        Me.ImageList.Images.SetKeyName(6, "DalroToIcon.png")
        Me.ImageList.Images.SetKeyName(7, "VMwareIcon.png")
        Me.ImageList.Images.SetKeyName(8, "StartGreen.png")
        Me.ImageList.Images.SetKeyName(9, "PlayGray.png")
        Me.ImageList.Images.SetKeyName(10, "Refresh.png")
        Me.ImageList.Images.SetKeyName(11, "KeyGrey.png")
        Me.ImageList.Images.SetKeyName(12, "KeyGreen.png")
        Me.ImageList.Images.SetKeyName(13, "KeyYellow.png")
        Me.ImageList.Images.SetKeyName(14, "KeyRed.png")
        Me.ImageList.Images.SetKeyName(15, "Gear.png")
        Me.ImageList.Images.SetKeyName(16, "BulletGreen.png")
        Me.ImageList.Images.SetKeyName(17, "BulletRed.png")
        Me.ImageList.Images.SetKeyName(18, "magnifier16x16.png")
        Me.ImageList.Images.SetKeyName(19, "Checkmark.png")
        Me.ImageList.Images.SetKeyName(20, "Crash.png")
        Me.ImageList.Images.SetKeyName(21, "BulletYellow.png")
        Me.ImageList.Images.SetKeyName(22, "BulletGrey.png")
        '
        'GroupBox4
        '
        Me.GroupBox4.Location = New System.Drawing.Point(226, 209)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(502, 10)
        Me.GroupBox4.TabIndex = 22
        Me.GroupBox4.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(104, 352)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(624, 10)
        Me.GroupBox3.TabIndex = 21
        Me.GroupBox3.TabStop = False
        '
        'Label_InstalledProducts
        '
        Me.Label_InstalledProducts.AutoSize = True
        Me.Label_InstalledProducts.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_InstalledProducts.Location = New System.Drawing.Point(6, 352)
        Me.Label_InstalledProducts.Name = "Label_InstalledProducts"
        Me.Label_InstalledProducts.Size = New System.Drawing.Size(91, 13)
        Me.Label_InstalledProducts.TabIndex = 20
        Me.Label_InstalledProducts.Text = "Installed Products"
        '
        'SpoolDirectory1
        '
        Me.SpoolDirectory1.AutoSize = True
        Me.SpoolDirectory1.Location = New System.Drawing.Point(552, 84)
        Me.SpoolDirectory1.Name = "SpoolDirectory1"
        Me.SpoolDirectory1.Size = New System.Drawing.Size(0, 13)
        Me.SpoolDirectory1.TabIndex = 16
        Me.SpoolDirectory1.Visible = False
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Menu
        Me.Label14.Font = New System.Drawing.Font("Verdana", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(208, -3)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(564, 59)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "System Information"
        '
        'VersionTab
        '
        Me.VersionTab.BackColor = System.Drawing.SystemColors.Menu
        Me.VersionTab.Controls.Add(Me.GroupBox9)
        Me.VersionTab.Controls.Add(Me.label_VersionInfoWarning)
        Me.VersionTab.Controls.Add(Me.LV_Version)
        Me.VersionTab.Controls.Add(Me.LabelVersionError)
        Me.VersionTab.Controls.Add(Me.Label15)
        Me.VersionTab.Controls.Add(Me.pb_VersionInfoWarning)
        Me.VersionTab.Controls.Add(Me.PictureBox3)
        Me.VersionTab.Location = New System.Drawing.Point(4, 22)
        Me.VersionTab.Name = "VersionTab"
        Me.VersionTab.Size = New System.Drawing.Size(837, 497)
        Me.VersionTab.TabIndex = 2
        Me.VersionTab.Text = "Version Information"
        '
        'GroupBox9
        '
        Me.GroupBox9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox9.Controls.Add(Me.TB_Search)
        Me.GroupBox9.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GroupBox9.Location = New System.Drawing.Point(8, 46)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(326, 44)
        Me.GroupBox9.TabIndex = 70
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Filter"
        '
        'TB_Search
        '
        Me.TB_Search.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TB_Search.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.TB_Search.Location = New System.Drawing.Point(6, 16)
        Me.TB_Search.Name = "TB_Search"
        Me.TB_Search.Size = New System.Drawing.Size(312, 20)
        Me.TB_Search.TabIndex = 67
        Me.TB_Search.Text = "Search for files..."
        '
        'label_VersionInfoWarning
        '
        Me.label_VersionInfoWarning.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label_VersionInfoWarning.AutoSize = True
        Me.label_VersionInfoWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_VersionInfoWarning.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.label_VersionInfoWarning.Location = New System.Drawing.Point(356, 64)
        Me.label_VersionInfoWarning.Name = "label_VersionInfoWarning"
        Me.label_VersionInfoWarning.Size = New System.Drawing.Size(126, 13)
        Me.label_VersionInfoWarning.TabIndex = 69
        Me.label_VersionInfoWarning.Text = "Invalid regular expression"
        Me.label_VersionInfoWarning.Visible = False
        '
        'cms_OpenFileLocation
        '
        Me.cms_OpenFileLocation.AccessibleRole = System.Windows.Forms.AccessibleRole.ListItem
        Me.cms_OpenFileLocation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenFileLocation})
        Me.cms_OpenFileLocation.Name = "cmp_OpenFileLocation"
        Me.cms_OpenFileLocation.Size = New System.Drawing.Size(174, 26)
        '
        'OpenFileLocation
        '
        Me.OpenFileLocation.AccessibleRole = System.Windows.Forms.AccessibleRole.ListItem
        Me.OpenFileLocation.Image = CType(resources.GetObject("OpenFileLocation.Image"), System.Drawing.Image)
        Me.OpenFileLocation.Name = "OpenFileLocation"
        Me.OpenFileLocation.Size = New System.Drawing.Size(173, 22)
        Me.OpenFileLocation.Text = "Open File Location"
        '
        'LabelVersionError
        '
        Me.LabelVersionError.AutoSize = True
        Me.LabelVersionError.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LabelVersionError.Location = New System.Drawing.Point(29, 93)
        Me.LabelVersionError.Name = "LabelVersionError"
        Me.LabelVersionError.Size = New System.Drawing.Size(0, 13)
        Me.LabelVersionError.TabIndex = 9
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Verdana", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(202, -6)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(570, 59)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "Version Information"
        '
        'pb_VersionInfoWarning
        '
        Me.pb_VersionInfoWarning.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb_VersionInfoWarning.Image = CType(resources.GetObject("pb_VersionInfoWarning.Image"), System.Drawing.Image)
        Me.pb_VersionInfoWarning.Location = New System.Drawing.Point(340, 62)
        Me.pb_VersionInfoWarning.Name = "pb_VersionInfoWarning"
        Me.pb_VersionInfoWarning.Size = New System.Drawing.Size(16, 16)
        Me.pb_VersionInfoWarning.TabIndex = 68
        Me.pb_VersionInfoWarning.TabStop = False
        Me.pb_VersionInfoWarning.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(778, 3)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(48, 50)
        Me.PictureBox3.TabIndex = 28
        Me.PictureBox3.TabStop = False
        '
        'DalroToConfigurationTab
        '
        Me.DalroToConfigurationTab.BackColor = System.Drawing.SystemColors.Menu
        Me.DalroToConfigurationTab.Controls.Add(Me.GroupBox12)
        Me.DalroToConfigurationTab.Controls.Add(Me.GroupBox11)
        Me.DalroToConfigurationTab.Controls.Add(Me.GroupBox10)
        Me.DalroToConfigurationTab.Controls.Add(Me.Label8)
        Me.DalroToConfigurationTab.Controls.Add(Me.PictureBox8)
        Me.DalroToConfigurationTab.Location = New System.Drawing.Point(4, 22)
        Me.DalroToConfigurationTab.Name = "DalroToConfigurationTab"
        Me.DalroToConfigurationTab.Padding = New System.Windows.Forms.Padding(3)
        Me.DalroToConfigurationTab.Size = New System.Drawing.Size(837, 497)
        Me.DalroToConfigurationTab.TabIndex = 7
        Me.DalroToConfigurationTab.Text = "DalroTo Configuration"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Label21)
        Me.GroupBox12.Controls.Add(Me.Button1)
        Me.GroupBox12.Location = New System.Drawing.Point(489, 337)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(337, 104)
        Me.GroupBox12.TabIndex = 64
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Printers"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label21.Location = New System.Drawing.Point(6, 76)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(307, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "We recommend to spend at least 0,5% of the available Memory." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(202, 19)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(129, 23)
        Me.Button1.TabIndex = 32
        Me.Button1.Text = "Show Printers..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Label13)
        Me.GroupBox11.Controls.Add(Me.btn_ShowTPPorts)
        Me.GroupBox11.Location = New System.Drawing.Point(151, 337)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(332, 104)
        Me.GroupBox11.TabIndex = 63
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "DalroTo Ports"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label13.Location = New System.Drawing.Point(6, 76)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(307, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "We recommend to spend at least 0,5% of the available Memory." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'btn_ShowTPPorts
        '
        Me.btn_ShowTPPorts.Location = New System.Drawing.Point(197, 19)
        Me.btn_ShowTPPorts.Name = "btn_ShowTPPorts"
        Me.btn_ShowTPPorts.Size = New System.Drawing.Size(129, 23)
        Me.btn_ShowTPPorts.TabIndex = 32
        Me.btn_ShowTPPorts.Text = "Show DalroTo Ports..."
        Me.btn_ShowTPPorts.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.PictureBox9)
        Me.GroupBox10.Controls.Add(Me.Label10)
        Me.GroupBox10.Location = New System.Drawing.Point(151, 156)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(675, 104)
        Me.GroupBox10.TabIndex = 62
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "DalroTo Memory Usage"
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
        Me.PictureBox9.Location = New System.Drawing.Point(6, 74)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox9.TabIndex = 61
        Me.PictureBox9.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label10.Location = New System.Drawing.Point(36, 81)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(307, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "We recommend to spend at least 0,5% of the available Memory." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(1, Byte), True)
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(380, -3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(392, 59)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "Configuration"
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(778, 6)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(48, 50)
        Me.PictureBox8.TabIndex = 30
        Me.PictureBox8.TabStop = False
        '
        'DalroToLoggingTab
        '
        Me.DalroToLoggingTab.BackColor = System.Drawing.SystemColors.Menu
        Me.DalroToLoggingTab.Controls.Add(Me.CB_EnableAll)
        Me.DalroToLoggingTab.Controls.Add(Me.btnElevatedPrivileges)
        Me.DalroToLoggingTab.Controls.Add(Me.Label_TPLoggingWarning)
        Me.DalroToLoggingTab.Controls.Add(Me.GroupBox6)
        Me.DalroToLoggingTab.Controls.Add(Me.Label_Services)
        Me.DalroToLoggingTab.Controls.Add(Me.PB_TPLoggingWarning)
        Me.DalroToLoggingTab.Controls.Add(Me.LV_Services)
        Me.DalroToLoggingTab.Controls.Add(Me.btnRestartService)
        Me.DalroToLoggingTab.Controls.Add(Me.GroupBox5)
        Me.DalroToLoggingTab.Controls.Add(Me.Label_Logging)
        Me.DalroToLoggingTab.Controls.Add(Me.LabelTPLoggingInfo)
        Me.DalroToLoggingTab.Controls.Add(Me.btn_LoggingApply)
        Me.DalroToLoggingTab.Controls.Add(Me.btn_LoggingApplySvcRestart)
        Me.DalroToLoggingTab.Controls.Add(Me.btnTPLogBrowse)
        Me.DalroToLoggingTab.Controls.Add(Me.TB_TPLogDir)
        Me.DalroToLoggingTab.Controls.Add(Me.PBTPLoggingInfo)
        Me.DalroToLoggingTab.Controls.Add(Me.PictureBox1)
        Me.DalroToLoggingTab.Controls.Add(Me.LV_Logging)
        Me.DalroToLoggingTab.Controls.Add(Me.Label16)
        Me.DalroToLoggingTab.Controls.Add(Me.GB_LoggingInfo)
        Me.DalroToLoggingTab.Location = New System.Drawing.Point(4, 22)
        Me.DalroToLoggingTab.Name = "DalroToLoggingTab"
        Me.DalroToLoggingTab.Padding = New System.Windows.Forms.Padding(3)
        Me.DalroToLoggingTab.Size = New System.Drawing.Size(837, 497)
        Me.DalroToLoggingTab.TabIndex = 1
        Me.DalroToLoggingTab.Text = "DalroTo Logging"
        '
        'CB_EnableAll
        '
        Me.CB_EnableAll.AutoSize = True
        Me.CB_EnableAll.Location = New System.Drawing.Point(14, 305)
        Me.CB_EnableAll.Name = "CB_EnableAll"
        Me.CB_EnableAll.Size = New System.Drawing.Size(15, 14)
        Me.CB_EnableAll.TabIndex = 69
        Me.CB_EnableAll.UseVisualStyleBackColor = True
        '
        'btnElevatedPrivileges
        '
        Me.btnElevatedPrivileges.Location = New System.Drawing.Point(8, 79)
        Me.btnElevatedPrivileges.Name = "btnElevatedPrivileges"
        Me.btnElevatedPrivileges.Size = New System.Drawing.Size(183, 23)
        Me.btnElevatedPrivileges.TabIndex = 36
        Me.btnElevatedPrivileges.Text = " Run with Elevated Privileges"
        Me.btnElevatedPrivileges.UseVisualStyleBackColor = True
        Me.btnElevatedPrivileges.Visible = False
        '
        'Label_TPLoggingWarning
        '
        Me.Label_TPLoggingWarning.AutoSize = True
        Me.Label_TPLoggingWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_TPLoggingWarning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_TPLoggingWarning.Location = New System.Drawing.Point(28, 60)
        Me.Label_TPLoggingWarning.Name = "Label_TPLoggingWarning"
        Me.Label_TPLoggingWarning.Size = New System.Drawing.Size(705, 13)
        Me.Label_TPLoggingWarning.TabIndex = 31
        Me.Label_TPLoggingWarning.Text = "You are running the program as non-administrative user. In order to change the lo" &
    "gging settings you have to run the program with elevated privileges."
        Me.Label_TPLoggingWarning.Visible = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Location = New System.Drawing.Point(60, 106)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(674, 10)
        Me.GroupBox6.TabIndex = 68
        Me.GroupBox6.TabStop = False
        '
        'Label_Services
        '
        Me.Label_Services.AutoSize = True
        Me.Label_Services.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_Services.Location = New System.Drawing.Point(6, 106)
        Me.Label_Services.Name = "Label_Services"
        Me.Label_Services.Size = New System.Drawing.Size(48, 13)
        Me.Label_Services.TabIndex = 67
        Me.Label_Services.Text = "Services"
        '
        'PB_TPLoggingWarning
        '
        Me.PB_TPLoggingWarning.Image = CType(resources.GetObject("PB_TPLoggingWarning.Image"), System.Drawing.Image)
        Me.PB_TPLoggingWarning.Location = New System.Drawing.Point(9, 57)
        Me.PB_TPLoggingWarning.Name = "PB_TPLoggingWarning"
        Me.PB_TPLoggingWarning.Size = New System.Drawing.Size(16, 16)
        Me.PB_TPLoggingWarning.TabIndex = 32
        Me.PB_TPLoggingWarning.TabStop = False
        Me.PB_TPLoggingWarning.Visible = False
        '
        'btnRestartService
        '
        Me.btnRestartService.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRestartService.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRestartService.Location = New System.Drawing.Point(692, 258)
        Me.btnRestartService.Name = "btnRestartService"
        Me.btnRestartService.Size = New System.Drawing.Size(135, 23)
        Me.btnRestartService.TabIndex = 2
        Me.btnRestartService.Text = "Restart Selected Service"
        Me.btnRestartService.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Location = New System.Drawing.Point(56, 285)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(678, 10)
        Me.GroupBox5.TabIndex = 66
        Me.GroupBox5.TabStop = False
        '
        'Label_Logging
        '
        Me.Label_Logging.AutoSize = True
        Me.Label_Logging.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_Logging.Location = New System.Drawing.Point(5, 285)
        Me.Label_Logging.Name = "Label_Logging"
        Me.Label_Logging.Size = New System.Drawing.Size(45, 13)
        Me.Label_Logging.TabIndex = 65
        Me.Label_Logging.Text = "Logging"
        '
        'LabelTPLoggingInfo
        '
        Me.LabelTPLoggingInfo.AutoSize = True
        Me.LabelTPLoggingInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTPLoggingInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelTPLoggingInfo.Location = New System.Drawing.Point(25, 261)
        Me.LabelTPLoggingInfo.Name = "LabelTPLoggingInfo"
        Me.LabelTPLoggingInfo.Size = New System.Drawing.Size(356, 13)
        Me.LabelTPLoggingInfo.TabIndex = 41
        Me.LabelTPLoggingInfo.Text = "One or more services require a restart before the changes can take effect."
        Me.LabelTPLoggingInfo.Visible = False
        '
        'btn_LoggingApply
        '
        Me.btn_LoggingApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_LoggingApply.Enabled = False
        Me.btn_LoggingApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn_LoggingApply.Location = New System.Drawing.Point(587, 462)
        Me.btn_LoggingApply.Name = "btn_LoggingApply"
        Me.btn_LoggingApply.Size = New System.Drawing.Size(75, 23)
        Me.btn_LoggingApply.TabIndex = 62
        Me.btn_LoggingApply.Text = "Apply"
        Me.btn_LoggingApply.UseVisualStyleBackColor = True
        '
        'btn_LoggingApplySvcRestart
        '
        Me.btn_LoggingApplySvcRestart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_LoggingApplySvcRestart.Enabled = False
        Me.btn_LoggingApplySvcRestart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn_LoggingApplySvcRestart.Location = New System.Drawing.Point(668, 462)
        Me.btn_LoggingApplySvcRestart.Name = "btn_LoggingApplySvcRestart"
        Me.btn_LoggingApplySvcRestart.Size = New System.Drawing.Size(158, 23)
        Me.btn_LoggingApplySvcRestart.TabIndex = 64
        Me.btn_LoggingApplySvcRestart.Text = "Apply and Restart Service(s)"
        Me.btn_LoggingApplySvcRestart.UseVisualStyleBackColor = True
        '
        'btnTPLogBrowse
        '
        Me.btnTPLogBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTPLogBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTPLogBrowse.Location = New System.Drawing.Point(386, 462)
        Me.btnTPLogBrowse.Name = "btnTPLogBrowse"
        Me.btnTPLogBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnTPLogBrowse.TabIndex = 37
        Me.btnTPLogBrowse.Text = "Browse"
        Me.btnTPLogBrowse.UseVisualStyleBackColor = True
        '
        'TB_TPLogDir
        '
        Me.TB_TPLogDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TB_TPLogDir.BackColor = System.Drawing.SystemColors.Menu
        Me.TB_TPLogDir.Enabled = False
        Me.TB_TPLogDir.ForeColor = System.Drawing.Color.Black
        Me.TB_TPLogDir.Location = New System.Drawing.Point(9, 464)
        Me.TB_TPLogDir.Name = "TB_TPLogDir"
        Me.TB_TPLogDir.Size = New System.Drawing.Size(371, 20)
        Me.TB_TPLogDir.TabIndex = 44
        '
        'PBTPLoggingInfo
        '
        Me.PBTPLoggingInfo.Image = CType(resources.GetObject("PBTPLoggingInfo.Image"), System.Drawing.Image)
        Me.PBTPLoggingInfo.Location = New System.Drawing.Point(9, 258)
        Me.PBTPLoggingInfo.Name = "PBTPLoggingInfo"
        Me.PBTPLoggingInfo.Size = New System.Drawing.Size(16, 16)
        Me.PBTPLoggingInfo.TabIndex = 40
        Me.PBTPLoggingInfo.TabStop = False
        Me.PBTPLoggingInfo.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(779, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 50)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'cms_Logging
        '
        Me.cms_Logging.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnableAll, Me.DisableAll, Me.ToolStripSeparator4, Me.DeleteSelectedLogFiles, Me.ToolStripSeparator5, Me.OpenLogFileLocation})
        Me.cms_Logging.Name = "cmp_Logging"
        Me.cms_Logging.Size = New System.Drawing.Size(212, 104)
        '
        'EnableAll
        '
        Me.EnableAll.Image = CType(resources.GetObject("EnableAll.Image"), System.Drawing.Image)
        Me.EnableAll.Name = "EnableAll"
        Me.EnableAll.Size = New System.Drawing.Size(211, 22)
        Me.EnableAll.Text = "Enable All"
        '
        'DisableAll
        '
        Me.DisableAll.Image = CType(resources.GetObject("DisableAll.Image"), System.Drawing.Image)
        Me.DisableAll.Name = "DisableAll"
        Me.DisableAll.Size = New System.Drawing.Size(211, 22)
        Me.DisableAll.Text = "Disable All"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(208, 6)
        Me.ToolStripSeparator4.Visible = False
        '
        'DeleteSelectedLogFiles
        '
        Me.DeleteSelectedLogFiles.Image = CType(resources.GetObject("DeleteSelectedLogFiles.Image"), System.Drawing.Image)
        Me.DeleteSelectedLogFiles.Name = "DeleteSelectedLogFiles"
        Me.DeleteSelectedLogFiles.Size = New System.Drawing.Size(211, 22)
        Me.DeleteSelectedLogFiles.Text = "Delete Selected Log File(s)"
        Me.DeleteSelectedLogFiles.Visible = False
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(208, 6)
        '
        'OpenLogFileLocation
        '
        Me.OpenLogFileLocation.Image = CType(resources.GetObject("OpenLogFileLocation.Image"), System.Drawing.Image)
        Me.OpenLogFileLocation.Name = "OpenLogFileLocation"
        Me.OpenLogFileLocation.Size = New System.Drawing.Size(211, 22)
        Me.OpenLogFileLocation.Text = "Open Log File Location"
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Verdana", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(1, Byte), True)
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(268, -3)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(505, 59)
        Me.Label16.TabIndex = 29
        Me.Label16.Text = "DalroTo Logging"
        '
        'GB_LoggingInfo
        '
        Me.GB_LoggingInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GB_LoggingInfo.Controls.Add(Me.PictureBox7)
        Me.GB_LoggingInfo.Controls.Add(Me.Label20)
        Me.GB_LoggingInfo.Location = New System.Drawing.Point(8, 62)
        Me.GB_LoggingInfo.Name = "GB_LoggingInfo"
        Me.GB_LoggingInfo.Size = New System.Drawing.Size(818, 41)
        Me.GB_LoggingInfo.TabIndex = 62
        Me.GB_LoggingInfo.TabStop = False
        Me.GB_LoggingInfo.Visible = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(6, 11)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox7.TabIndex = 61
        Me.PictureBox7.TabStop = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label20.Location = New System.Drawing.Point(36, 16)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(560, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Logging stays enabled even if you close the program. Please don't forget to disab" &
    "le logging if it's not needed anymore."
        '
        'UserModeDumpsTab
        '
        Me.UserModeDumpsTab.BackColor = System.Drawing.SystemColors.Menu
        Me.UserModeDumpsTab.Controls.Add(Me.PictureBox6)
        Me.UserModeDumpsTab.Controls.Add(Me.GroupBox2)
        Me.UserModeDumpsTab.Controls.Add(Me.GroupBox1)
        Me.UserModeDumpsTab.Controls.Add(Me.Label_MonitoredProcesses)
        Me.UserModeDumpsTab.Controls.Add(Me.Label_DumpFiles)
        Me.UserModeDumpsTab.Controls.Add(Me.GBUserModeDumpInfo)
        Me.UserModeDumpsTab.Controls.Add(Me.btn_RemoveProcess)
        Me.UserModeDumpsTab.Controls.Add(Me.btn_AddProcess)
        Me.UserModeDumpsTab.Controls.Add(Me.Label1)
        Me.UserModeDumpsTab.Controls.Add(Me.PictureBox4)
        Me.UserModeDumpsTab.Controls.Add(Me.LV_Processes)
        Me.UserModeDumpsTab.Controls.Add(Me.LV_Dumps)
        Me.UserModeDumpsTab.Location = New System.Drawing.Point(4, 22)
        Me.UserModeDumpsTab.Name = "UserModeDumpsTab"
        Me.UserModeDumpsTab.Padding = New System.Windows.Forms.Padding(3)
        Me.UserModeDumpsTab.Size = New System.Drawing.Size(837, 497)
        Me.UserModeDumpsTab.TabIndex = 6
        Me.UserModeDumpsTab.Text = "User-Mode Dumps"
        '
        'PictureBox6
        '
        Me.PictureBox6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(550, 100)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox6.TabIndex = 57
        Me.PictureBox6.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(117, 90)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(203, 10)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(70, 284)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(688, 10)
        Me.GroupBox1.TabIndex = 62
        Me.GroupBox1.TabStop = False
        '
        'Label_MonitoredProcesses
        '
        Me.Label_MonitoredProcesses.AutoSize = True
        Me.Label_MonitoredProcesses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_MonitoredProcesses.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_MonitoredProcesses.Location = New System.Drawing.Point(5, 90)
        Me.Label_MonitoredProcesses.Name = "Label_MonitoredProcesses"
        Me.Label_MonitoredProcesses.Size = New System.Drawing.Size(106, 13)
        Me.Label_MonitoredProcesses.TabIndex = 61
        Me.Label_MonitoredProcesses.Text = "Monitored Processes"
        '
        'Label_DumpFiles
        '
        Me.Label_DumpFiles.AutoSize = True
        Me.Label_DumpFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_DumpFiles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_DumpFiles.Location = New System.Drawing.Point(5, 284)
        Me.Label_DumpFiles.Name = "Label_DumpFiles"
        Me.Label_DumpFiles.Size = New System.Drawing.Size(59, 13)
        Me.Label_DumpFiles.TabIndex = 1
        Me.Label_DumpFiles.Text = "Dump Files"
        '
        'GBUserModeDumpInfo
        '
        Me.GBUserModeDumpInfo.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.GBUserModeDumpInfo.Controls.Add(Me.LableInfo)
        Me.GBUserModeDumpInfo.Location = New System.Drawing.Point(540, 106)
        Me.GBUserModeDumpInfo.Name = "GBUserModeDumpInfo"
        Me.GBUserModeDumpInfo.Size = New System.Drawing.Size(286, 136)
        Me.GBUserModeDumpInfo.TabIndex = 60
        Me.GBUserModeDumpInfo.TabStop = False
        '
        'LableInfo
        '
        Me.LableInfo.AutoSize = True
        Me.LableInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LableInfo.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LableInfo.Location = New System.Drawing.Point(7, 28)
        Me.LableInfo.Name = "LableInfo"
        Me.LableInfo.Size = New System.Drawing.Size(256, 91)
        Me.LableInfo.TabIndex = 0
        Me.LableInfo.Text = resources.GetString("LableInfo.Text")
        '
        'btn_RemoveProcess
        '
        Me.btn_RemoveProcess.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.btn_RemoveProcess.Enabled = False
        Me.btn_RemoveProcess.Location = New System.Drawing.Point(387, 135)
        Me.btn_RemoveProcess.Name = "btn_RemoveProcess"
        Me.btn_RemoveProcess.Size = New System.Drawing.Size(108, 23)
        Me.btn_RemoveProcess.TabIndex = 59
        Me.btn_RemoveProcess.Text = "Remove Process"
        Me.btn_RemoveProcess.UseVisualStyleBackColor = True
        '
        'btn_AddProcess
        '
        Me.btn_AddProcess.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.btn_AddProcess.Location = New System.Drawing.Point(387, 106)
        Me.btn_AddProcess.Name = "btn_AddProcess"
        Me.btn_AddProcess.Size = New System.Drawing.Size(108, 23)
        Me.btn_AddProcess.TabIndex = 58
        Me.btn_AddProcess.Text = "Add Process"
        Me.btn_AddProcess.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(253, -3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(519, 59)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "User-Mode Dumps"
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(778, 6)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(48, 50)
        Me.PictureBox4.TabIndex = 56
        Me.PictureBox4.TabStop = False
        '
        'ezeepBlueTab
        '
        Me.ezeepBlueTab.BackColor = System.Drawing.SystemColors.Menu
        Me.ezeepBlueTab.Controls.Add(Me.GB_ezeepServerStatus)
        Me.ezeepBlueTab.Controls.Add(Me.GB_ezeepConfig)
        Me.ezeepBlueTab.Controls.Add(Me.Label_ezeepBlue)
        Me.ezeepBlueTab.Controls.Add(Me.PB_ezeep)
        Me.ezeepBlueTab.Location = New System.Drawing.Point(4, 22)
        Me.ezeepBlueTab.Name = "ezeepBlueTab"
        Me.ezeepBlueTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ezeepBlueTab.Size = New System.Drawing.Size(837, 497)
        Me.ezeepBlueTab.TabIndex = 8
        Me.ezeepBlueTab.Text = "ezeep Blue"
        '
        'GB_ezeepServerStatus
        '
        Me.GB_ezeepServerStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GB_ezeepServerStatus.Controls.Add(Me.PB_ezeepStatus)
        Me.GB_ezeepServerStatus.Controls.Add(Me.Label_ezeepAccAddressValue)
        Me.GB_ezeepServerStatus.Controls.Add(Me.Label_ezeepStatus)
        Me.GB_ezeepServerStatus.Controls.Add(Me.Label_ezeepStatusValue)
        Me.GB_ezeepServerStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(18, Byte), Integer), CType(CType(156, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.GB_ezeepServerStatus.Location = New System.Drawing.Point(494, 130)
        Me.GB_ezeepServerStatus.Name = "GB_ezeepServerStatus"
        Me.GB_ezeepServerStatus.Size = New System.Drawing.Size(332, 75)
        Me.GB_ezeepServerStatus.TabIndex = 65
        Me.GB_ezeepServerStatus.TabStop = False
        Me.GB_ezeepServerStatus.Text = "ezeep Server Status"
        '
        'PB_ezeepStatus
        '
        Me.PB_ezeepStatus.BackColor = System.Drawing.SystemColors.Menu
        Me.PB_ezeepStatus.Image = CType(resources.GetObject("PB_ezeepStatus.Image"), System.Drawing.Image)
        Me.PB_ezeepStatus.Location = New System.Drawing.Point(6, 19)
        Me.PB_ezeepStatus.Name = "PB_ezeepStatus"
        Me.PB_ezeepStatus.Size = New System.Drawing.Size(16, 16)
        Me.PB_ezeepStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB_ezeepStatus.TabIndex = 82
        Me.PB_ezeepStatus.TabStop = False
        '
        'Label_ezeepAccAddressValue
        '
        Me.Label_ezeepAccAddressValue.AutoSize = True
        Me.Label_ezeepAccAddressValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_ezeepAccAddressValue.ForeColor = System.Drawing.Color.DarkGray
        Me.Label_ezeepAccAddressValue.Location = New System.Drawing.Point(28, 19)
        Me.Label_ezeepAccAddressValue.Name = "Label_ezeepAccAddressValue"
        Me.Label_ezeepAccAddressValue.Size = New System.Drawing.Size(188, 16)
        Me.Label_ezeepAccAddressValue.TabIndex = 79
        Me.Label_ezeepAccAddressValue.Text = "https://account.ezeep.com"
        '
        'Label_ezeepStatus
        '
        Me.Label_ezeepStatus.AutoSize = True
        Me.Label_ezeepStatus.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label_ezeepStatus.Location = New System.Drawing.Point(3, 47)
        Me.Label_ezeepStatus.Name = "Label_ezeepStatus"
        Me.Label_ezeepStatus.Size = New System.Drawing.Size(40, 13)
        Me.Label_ezeepStatus.TabIndex = 81
        Me.Label_ezeepStatus.Text = "Status:"
        '
        'Label_ezeepStatusValue
        '
        Me.Label_ezeepStatusValue.AutoSize = True
        Me.Label_ezeepStatusValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_ezeepStatusValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_ezeepStatusValue.Location = New System.Drawing.Point(49, 47)
        Me.Label_ezeepStatusValue.Name = "Label_ezeepStatusValue"
        Me.Label_ezeepStatusValue.Size = New System.Drawing.Size(53, 13)
        Me.Label_ezeepStatusValue.TabIndex = 80
        Me.Label_ezeepStatusValue.Text = "Unknown"
        '
        'GB_ezeepConfig
        '
        Me.GB_ezeepConfig.Controls.Add(Me.RTB_ezeepConf)
        Me.GB_ezeepConfig.Controls.Add(Me.Label_ezpOUGUIDValue)
        Me.GB_ezeepConfig.Controls.Add(Me.Label_ezpUserGUIDValue)
        Me.GB_ezeepConfig.Controls.Add(Me.Label_ezpAccessToken)
        Me.GB_ezeepConfig.Controls.Add(Me.Label_ezpOUGUID)
        Me.GB_ezeepConfig.Controls.Add(Me.Label_ezpUserGUID)
        Me.GB_ezeepConfig.ForeColor = System.Drawing.Color.FromArgb(CType(CType(18, Byte), Integer), CType(CType(156, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.GB_ezeepConfig.Location = New System.Drawing.Point(8, 130)
        Me.GB_ezeepConfig.Name = "GB_ezeepConfig"
        Me.GB_ezeepConfig.Size = New System.Drawing.Size(480, 225)
        Me.GB_ezeepConfig.TabIndex = 64
        Me.GB_ezeepConfig.TabStop = False
        Me.GB_ezeepConfig.Text = "ezeep Configuration"
        '
        'RTB_ezeepConf
        '
        Me.RTB_ezeepConf.Location = New System.Drawing.Point(124, 76)
        Me.RTB_ezeepConf.Name = "RTB_ezeepConf"
        Me.RTB_ezeepConf.Size = New System.Drawing.Size(350, 138)
        Me.RTB_ezeepConf.TabIndex = 8
        Me.RTB_ezeepConf.Text = ""
        '
        'Label_ezpOUGUIDValue
        '
        Me.Label_ezpOUGUIDValue.AutoSize = True
        Me.Label_ezpOUGUIDValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_ezpOUGUIDValue.Location = New System.Drawing.Point(121, 47)
        Me.Label_ezpOUGUIDValue.Name = "Label_ezpOUGUIDValue"
        Me.Label_ezpOUGUIDValue.Size = New System.Drawing.Size(53, 13)
        Me.Label_ezpOUGUIDValue.TabIndex = 5
        Me.Label_ezpOUGUIDValue.Text = "Unknown"
        '
        'Label_ezpUserGUIDValue
        '
        Me.Label_ezpUserGUIDValue.AutoSize = True
        Me.Label_ezpUserGUIDValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_ezpUserGUIDValue.Location = New System.Drawing.Point(121, 32)
        Me.Label_ezpUserGUIDValue.Name = "Label_ezpUserGUIDValue"
        Me.Label_ezpUserGUIDValue.Size = New System.Drawing.Size(53, 13)
        Me.Label_ezpUserGUIDValue.TabIndex = 4
        Me.Label_ezpUserGUIDValue.Text = "Unknown"
        '
        'Label_ezpAccessToken
        '
        Me.Label_ezpAccessToken.AutoSize = True
        Me.Label_ezpAccessToken.ForeColor = System.Drawing.Color.DarkGray
        Me.Label_ezpAccessToken.Location = New System.Drawing.Point(6, 76)
        Me.Label_ezpAccessToken.Name = "Label_ezpAccessToken"
        Me.Label_ezpAccessToken.Size = New System.Drawing.Size(72, 13)
        Me.Label_ezpAccessToken.TabIndex = 2
        Me.Label_ezpAccessToken.Text = "Configuration:"
        '
        'Label_ezpOUGUID
        '
        Me.Label_ezpOUGUID.AutoSize = True
        Me.Label_ezpOUGUID.ForeColor = System.Drawing.Color.DarkGray
        Me.Label_ezpOUGUID.Location = New System.Drawing.Point(6, 47)
        Me.Label_ezpOUGUID.Name = "Label_ezpOUGUID"
        Me.Label_ezpOUGUID.Size = New System.Drawing.Size(99, 13)
        Me.Label_ezpOUGUID.TabIndex = 1
        Me.Label_ezpOUGUID.Text = "Organization GUID:"
        '
        'Label_ezpUserGUID
        '
        Me.Label_ezpUserGUID.AutoSize = True
        Me.Label_ezpUserGUID.ForeColor = System.Drawing.Color.DarkGray
        Me.Label_ezpUserGUID.Location = New System.Drawing.Point(6, 32)
        Me.Label_ezpUserGUID.Name = "Label_ezpUserGUID"
        Me.Label_ezpUserGUID.Size = New System.Drawing.Size(62, 13)
        Me.Label_ezpUserGUID.TabIndex = 0
        Me.Label_ezpUserGUID.Text = "User GUID:"
        '
        'Label_ezeepBlue
        '
        Me.Label_ezeepBlue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_ezeepBlue.AutoSize = True
        Me.Label_ezeepBlue.Font = New System.Drawing.Font("Verdana", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_ezeepBlue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label_ezeepBlue.Location = New System.Drawing.Point(453, -3)
        Me.Label_ezeepBlue.Name = "Label_ezeepBlue"
        Me.Label_ezeepBlue.Size = New System.Drawing.Size(319, 59)
        Me.Label_ezeepBlue.TabIndex = 59
        Me.Label_ezeepBlue.Text = "ezeep Blue"
        '
        'PB_ezeep
        '
        Me.PB_ezeep.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PB_ezeep.Image = CType(resources.GetObject("PB_ezeep.Image"), System.Drawing.Image)
        Me.PB_ezeep.Location = New System.Drawing.Point(778, 6)
        Me.PB_ezeep.Name = "PB_ezeep"
        Me.PB_ezeep.Size = New System.Drawing.Size(48, 50)
        Me.PB_ezeep.TabIndex = 58
        Me.PB_ezeep.TabStop = False
        '
        'LicensesTab
        '
        Me.LicensesTab.BackColor = System.Drawing.SystemColors.Menu
        Me.LicensesTab.Controls.Add(Me.btn_LicElevatedPrivileges)
        Me.LicensesTab.Controls.Add(Me.GB_LicenseUsage)
        Me.LicensesTab.Controls.Add(Me.GB_LicenseServer)
        Me.LicensesTab.Controls.Add(Me.Label_LicensesWarning)
        Me.LicensesTab.Controls.Add(Me.LinkLabelLicenseRules)
        Me.LicensesTab.Controls.Add(Me.LabelLicenseRules)
        Me.LicensesTab.Controls.Add(Me.PB_LicensesWarning)
        Me.LicensesTab.Controls.Add(Me.LV_Licenses)
        Me.LicensesTab.Controls.Add(Me.Label19)
        Me.LicensesTab.Controls.Add(Me.PictureBox5)
        Me.LicensesTab.Location = New System.Drawing.Point(4, 22)
        Me.LicensesTab.Name = "LicensesTab"
        Me.LicensesTab.Size = New System.Drawing.Size(837, 497)
        Me.LicensesTab.TabIndex = 5
        Me.LicensesTab.Text = "Licenses"
        '
        'btn_LicElevatedPrivileges
        '
        Me.btn_LicElevatedPrivileges.Location = New System.Drawing.Point(9, 33)
        Me.btn_LicElevatedPrivileges.Name = "btn_LicElevatedPrivileges"
        Me.btn_LicElevatedPrivileges.Size = New System.Drawing.Size(183, 23)
        Me.btn_LicElevatedPrivileges.TabIndex = 82
        Me.btn_LicElevatedPrivileges.Text = " Run with Elevated Privileges"
        Me.btn_LicElevatedPrivileges.UseVisualStyleBackColor = True
        Me.btn_LicElevatedPrivileges.Visible = False
        '
        'GB_LicenseUsage
        '
        Me.GB_LicenseUsage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GB_LicenseUsage.Controls.Add(Me.Label_LicAppliedValue)
        Me.GB_LicenseUsage.Controls.Add(Me.Label_BlockedLicsValue)
        Me.GB_LicenseUsage.Controls.Add(Me.Label_OverallLicsValue)
        Me.GB_LicenseUsage.Controls.Add(Me.Label_BlockedLics)
        Me.GB_LicenseUsage.Controls.Add(Me.Label_LicApplied)
        Me.GB_LicenseUsage.Controls.Add(Me.Label_OverallLics)
        Me.GB_LicenseUsage.Controls.Add(Me.btn_ShowUsers)
        Me.GB_LicenseUsage.ForeColor = System.Drawing.Color.DarkOrange
        Me.GB_LicenseUsage.Location = New System.Drawing.Point(557, 76)
        Me.GB_LicenseUsage.Name = "GB_LicenseUsage"
        Me.GB_LicenseUsage.Size = New System.Drawing.Size(269, 74)
        Me.GB_LicenseUsage.TabIndex = 81
        Me.GB_LicenseUsage.TabStop = False
        Me.GB_LicenseUsage.Text = "License usage"
        '
        'Label_LicAppliedValue
        '
        Me.Label_LicAppliedValue.AutoSize = True
        Me.Label_LicAppliedValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_LicAppliedValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_LicAppliedValue.Location = New System.Drawing.Point(96, 50)
        Me.Label_LicAppliedValue.Name = "Label_LicAppliedValue"
        Me.Label_LicAppliedValue.Size = New System.Drawing.Size(59, 15)
        Me.Label_LicAppliedValue.TabIndex = 86
        Me.Label_LicAppliedValue.Text = "Unknown"
        '
        'Label_BlockedLicsValue
        '
        Me.Label_BlockedLicsValue.AutoSize = True
        Me.Label_BlockedLicsValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_BlockedLicsValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_BlockedLicsValue.Location = New System.Drawing.Point(96, 33)
        Me.Label_BlockedLicsValue.Name = "Label_BlockedLicsValue"
        Me.Label_BlockedLicsValue.Size = New System.Drawing.Size(59, 15)
        Me.Label_BlockedLicsValue.TabIndex = 85
        Me.Label_BlockedLicsValue.Text = "Unknown"
        '
        'Label_OverallLicsValue
        '
        Me.Label_OverallLicsValue.AutoSize = True
        Me.Label_OverallLicsValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_OverallLicsValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_OverallLicsValue.Location = New System.Drawing.Point(96, 16)
        Me.Label_OverallLicsValue.Name = "Label_OverallLicsValue"
        Me.Label_OverallLicsValue.Size = New System.Drawing.Size(59, 15)
        Me.Label_OverallLicsValue.TabIndex = 84
        Me.Label_OverallLicsValue.Text = "Unknown"
        '
        'Label_BlockedLics
        '
        Me.Label_BlockedLics.AutoSize = True
        Me.Label_BlockedLics.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label_BlockedLics.Location = New System.Drawing.Point(6, 35)
        Me.Label_BlockedLics.Name = "Label_BlockedLics"
        Me.Label_BlockedLics.Size = New System.Drawing.Size(90, 13)
        Me.Label_BlockedLics.TabIndex = 83
        Me.Label_BlockedLics.Text = "Blocked licenses:"
        '
        'Label_LicApplied
        '
        Me.Label_LicApplied.AutoSize = True
        Me.Label_LicApplied.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label_LicApplied.Location = New System.Drawing.Point(6, 52)
        Me.Label_LicApplied.Name = "Label_LicApplied"
        Me.Label_LicApplied.Size = New System.Drawing.Size(70, 13)
        Me.Label_LicApplied.TabIndex = 82
        Me.Label_LicApplied.Text = "License type:"
        '
        'Label_OverallLics
        '
        Me.Label_OverallLics.AutoSize = True
        Me.Label_OverallLics.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_OverallLics.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label_OverallLics.Location = New System.Drawing.Point(6, 18)
        Me.Label_OverallLics.Name = "Label_OverallLics"
        Me.Label_OverallLics.Size = New System.Drawing.Size(84, 13)
        Me.Label_OverallLics.TabIndex = 81
        Me.Label_OverallLics.Text = "Overall licenses:"
        '
        'btn_ShowUsers
        '
        Me.btn_ShowUsers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn_ShowUsers.Location = New System.Drawing.Point(164, 45)
        Me.btn_ShowUsers.Name = "btn_ShowUsers"
        Me.btn_ShowUsers.Size = New System.Drawing.Size(99, 23)
        Me.btn_ShowUsers.TabIndex = 80
        Me.btn_ShowUsers.Text = "Show Users..."
        Me.btn_ShowUsers.UseVisualStyleBackColor = True
        Me.btn_ShowUsers.Visible = False
        '
        'GB_LicenseServer
        '
        Me.GB_LicenseServer.Controls.Add(Me.btn_LSSync)
        Me.GB_LicenseServer.Controls.Add(Me.PB_LSStatus)
        Me.GB_LicenseServer.Controls.Add(Me.Label_LSAddressValue)
        Me.GB_LicenseServer.Controls.Add(Me.Label_LSStatus)
        Me.GB_LicenseServer.Controls.Add(Me.Label_LSStatusValue)
        Me.GB_LicenseServer.Controls.Add(Me.Label_LastSyncValue)
        Me.GB_LicenseServer.Controls.Add(Me.Label_LastSync)
        Me.GB_LicenseServer.ForeColor = System.Drawing.Color.DarkOrange
        Me.GB_LicenseServer.Location = New System.Drawing.Point(8, 76)
        Me.GB_LicenseServer.Name = "GB_LicenseServer"
        Me.GB_LicenseServer.Size = New System.Drawing.Size(543, 74)
        Me.GB_LicenseServer.TabIndex = 79
        Me.GB_LicenseServer.TabStop = False
        Me.GB_LicenseServer.Text = "DalroTo License Server"
        '
        'btn_LSSync
        '
        Me.btn_LSSync.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn_LSSync.Location = New System.Drawing.Point(352, 45)
        Me.btn_LSSync.Name = "btn_LSSync"
        Me.btn_LSSync.Size = New System.Drawing.Size(185, 23)
        Me.btn_LSSync.TabIndex = 79
        Me.btn_LSSync.Text = "Sync with DalroTo Engines Now"
        Me.btn_LSSync.UseVisualStyleBackColor = True
        '
        'PB_LSStatus
        '
        Me.PB_LSStatus.BackColor = System.Drawing.SystemColors.Menu
        Me.PB_LSStatus.Image = CType(resources.GetObject("PB_LSStatus.Image"), System.Drawing.Image)
        Me.PB_LSStatus.Location = New System.Drawing.Point(6, 19)
        Me.PB_LSStatus.Name = "PB_LSStatus"
        Me.PB_LSStatus.Size = New System.Drawing.Size(16, 16)
        Me.PB_LSStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB_LSStatus.TabIndex = 78
        Me.PB_LSStatus.TabStop = False
        '
        'Label_LSAddressValue
        '
        Me.Label_LSAddressValue.AutoSize = True
        Me.Label_LSAddressValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_LSAddressValue.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label_LSAddressValue.Location = New System.Drawing.Point(28, 19)
        Me.Label_LSAddressValue.Name = "Label_LSAddressValue"
        Me.Label_LSAddressValue.Size = New System.Drawing.Size(111, 16)
        Me.Label_LSAddressValue.TabIndex = 63
        Me.Label_LSAddressValue.Text = "License Server"
        '
        'Label_LSStatus
        '
        Me.Label_LSStatus.AutoSize = True
        Me.Label_LSStatus.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label_LSStatus.Location = New System.Drawing.Point(3, 38)
        Me.Label_LSStatus.Name = "Label_LSStatus"
        Me.Label_LSStatus.Size = New System.Drawing.Size(40, 13)
        Me.Label_LSStatus.TabIndex = 77
        Me.Label_LSStatus.Text = "Status:"
        '
        'Label_LSStatusValue
        '
        Me.Label_LSStatusValue.AutoSize = True
        Me.Label_LSStatusValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_LSStatusValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_LSStatusValue.Location = New System.Drawing.Point(115, 39)
        Me.Label_LSStatusValue.Name = "Label_LSStatusValue"
        Me.Label_LSStatusValue.Size = New System.Drawing.Size(53, 13)
        Me.Label_LSStatusValue.TabIndex = 67
        Me.Label_LSStatusValue.Text = "Unknown"
        '
        'Label_LastSyncValue
        '
        Me.Label_LastSyncValue.AutoSize = True
        Me.Label_LastSyncValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_LastSyncValue.Location = New System.Drawing.Point(115, 51)
        Me.Label_LastSyncValue.Name = "Label_LastSyncValue"
        Me.Label_LastSyncValue.Size = New System.Drawing.Size(53, 13)
        Me.Label_LastSyncValue.TabIndex = 70
        Me.Label_LastSyncValue.Text = "Unknown"
        '
        'Label_LastSync
        '
        Me.Label_LastSync.AutoSize = True
        Me.Label_LastSync.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label_LastSync.Location = New System.Drawing.Point(3, 51)
        Me.Label_LastSync.Name = "Label_LastSync"
        Me.Label_LastSync.Size = New System.Drawing.Size(106, 13)
        Me.Label_LastSync.TabIndex = 69
        Me.Label_LastSync.Text = "Last synchronization:"
        '
        'Label_LicensesWarning
        '
        Me.Label_LicensesWarning.AutoSize = True
        Me.Label_LicensesWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_LicensesWarning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_LicensesWarning.Location = New System.Drawing.Point(28, 60)
        Me.Label_LicensesWarning.Name = "Label_LicensesWarning"
        Me.Label_LicensesWarning.Size = New System.Drawing.Size(592, 13)
        Me.Label_LicensesWarning.TabIndex = 59
        Me.Label_LicensesWarning.Text = "A connection to the specified DalroTo License Server could not be established " &
    "using current Windows account credentials." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label_LicensesWarning.Visible = False
        '
        'LinkLabelLicenseRules
        '
        Me.LinkLabelLicenseRules.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabelLicenseRules.AutoSize = True
        Me.LinkLabelLicenseRules.Location = New System.Drawing.Point(244, 469)
        Me.LinkLabelLicenseRules.Name = "LinkLabelLicenseRules"
        Me.LinkLabelLicenseRules.Size = New System.Drawing.Size(193, 13)
        Me.LinkLabelLicenseRules.TabIndex = 58
        Me.LinkLabelLicenseRules.TabStop = True
        Me.LinkLabelLicenseRules.Text = "https://www.printvendor.example/license-rules"
        Me.LinkLabelLicenseRules.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'LabelLicenseRules
        '
        Me.LabelLicenseRules.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelLicenseRules.AutoSize = True
        Me.LabelLicenseRules.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LabelLicenseRules.Location = New System.Drawing.Point(5, 469)
        Me.LabelLicenseRules.Name = "LabelLicenseRules"
        Me.LabelLicenseRules.Size = New System.Drawing.Size(242, 13)
        Me.LabelLicenseRules.TabIndex = 57
        Me.LabelLicenseRules.Text = "For more information about DalroTo licensing visit"
        '
        'PB_LicensesWarning
        '
        Me.PB_LicensesWarning.Image = CType(resources.GetObject("PB_LicensesWarning.Image"), System.Drawing.Image)
        Me.PB_LicensesWarning.Location = New System.Drawing.Point(9, 57)
        Me.PB_LicensesWarning.Name = "PB_LicensesWarning"
        Me.PB_LicensesWarning.Size = New System.Drawing.Size(16, 16)
        Me.PB_LicensesWarning.TabIndex = 60
        Me.PB_LicensesWarning.TabStop = False
        Me.PB_LicensesWarning.Visible = False
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Verdana", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(407, -3)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(370, 59)
        Me.Label19.TabIndex = 55
        Me.Label19.Text = "License Keys"
        '
        'PictureBox5
        '
        Me.PictureBox5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(779, 6)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(48, 50)
        Me.PictureBox5.TabIndex = 54
        Me.PictureBox5.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TS_TPLoggingError, Me.TS_Dummy, Me.TS_LabelStatus, Me.TS_ProgressBar})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 540)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(842, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 27
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TS_TPLoggingError
        '
        Me.TS_TPLoggingError.ForeColor = System.Drawing.Color.Red
        Me.TS_TPLoggingError.Image = CType(resources.GetObject("TS_TPLoggingError.Image"), System.Drawing.Image)
        Me.TS_TPLoggingError.Name = "TS_TPLoggingError"
        Me.TS_TPLoggingError.Size = New System.Drawing.Size(104, 17)
        Me.TS_TPLoggingError.Text = "Error error error"
        Me.TS_TPLoggingError.Visible = False
        '
        'TS_Dummy
        '
        Me.TS_Dummy.Name = "TS_Dummy"
        Me.TS_Dummy.Size = New System.Drawing.Size(689, 17)
        Me.TS_Dummy.Spring = True
        Me.TS_Dummy.Text = " "
        '
        'TS_LabelStatus
        '
        Me.TS_LabelStatus.Name = "TS_LabelStatus"
        Me.TS_LabelStatus.Size = New System.Drawing.Size(39, 17)
        Me.TS_LabelStatus.Text = "Status"
        '
        'TS_ProgressBar
        '
        Me.TS_ProgressBar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.TS_ProgressBar.Margin = New System.Windows.Forms.Padding(1, 3, -2, 3)
        Me.TS_ProgressBar.Name = "TS_ProgressBar"
        Me.TS_ProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'ToolStripProgressBar
        '
        Me.ToolStripProgressBar.Name = "ToolStripProgressBar"
        Me.ToolStripProgressBar.Size = New System.Drawing.Size(100, 15)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(121, 15)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "DalroTo Report|*.mht"
        '
        'Label_UpdateAvailable
        '
        Me.Label_UpdateAvailable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_UpdateAvailable.AutoSize = True
        Me.Label_UpdateAvailable.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label_UpdateAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_UpdateAvailable.ForeColor = System.Drawing.Color.Orange
        Me.Label_UpdateAvailable.Location = New System.Drawing.Point(710, 3)
        Me.Label_UpdateAvailable.Name = "Label_UpdateAvailable"
        Me.Label_UpdateAvailable.Size = New System.Drawing.Size(131, 17)
        Me.Label_UpdateAvailable.TabIndex = 39
        Me.Label_UpdateAvailable.Text = "Update Available"
        Me.Label_UpdateAvailable.Visible = False
        '
        'BackgroundWorker
        '
        Me.BackgroundWorker.WorkerReportsProgress = True
        Me.BackgroundWorker.WorkerSupportsCancellation = True
        '
        'bgw_LSSync
        '
        Me.bgw_LSSync.WorkerReportsProgress = True
        '
        'Label_Help
        '
        Me.Label_Help.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Help.AutoSize = True
        Me.Label_Help.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label_Help.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Help.ForeColor = System.Drawing.Color.Orange
        Me.Label_Help.Location = New System.Drawing.Point(731, 27)
        Me.Label_Help.Name = "Label_Help"
        Me.Label_Help.Size = New System.Drawing.Size(83, 15)
        Me.Label_Help.TabIndex = 39
        Me.Label_Help.Text = "Online Help"
        '
        'bgw_RestartServices
        '
        Me.bgw_RestartServices.WorkerReportsProgress = True
        Me.bgw_RestartServices.WorkerSupportsCancellation = True
        '
        'PB_Help
        '
        Me.PB_Help.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PB_Help.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PB_Help.Image = My.Resources.Resources.CloudQuestionMark_Orange
        Me.PB_Help.Location = New System.Drawing.Point(815, 26)
        Me.PB_Help.Name = "PB_Help"
        Me.PB_Help.Size = New System.Drawing.Size(24, 19)
        Me.PB_Help.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PB_Help.TabIndex = 39
        Me.PB_Help.TabStop = False
        '
        'PB_UpdateAvailable
        '
        Me.PB_UpdateAvailable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PB_UpdateAvailable.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.PB_UpdateAvailable.Image = CType(resources.GetObject("PB_UpdateAvailable.Image"), System.Drawing.Image)
        Me.PB_UpdateAvailable.Location = New System.Drawing.Point(682, 0)
        Me.PB_UpdateAvailable.Name = "PB_UpdateAvailable"
        Me.PB_UpdateAvailable.Size = New System.Drawing.Size(24, 24)
        Me.PB_UpdateAvailable.TabIndex = 38
        Me.PB_UpdateAvailable.TabStop = False
        Me.PB_UpdateAvailable.Visible = False
        '
        'LV_Hotfixes
        '
        Me.LV_Hotfixes.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.LV_Hotfixes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV_Hotfixes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.LV_Hotfixes.DoubleBufferedPublic = False
        Me.LV_Hotfixes.FullRowSelect = True
        Me.LV_Hotfixes.HideSelection = False
        Me.LV_Hotfixes.HotTracking = True
        Me.LV_Hotfixes.HoverSelection = True
        Me.LV_Hotfixes.Location = New System.Drawing.Point(9, 225)
        Me.LV_Hotfixes.Name = "LV_Hotfixes"
        Me.LV_Hotfixes.Size = New System.Drawing.Size(817, 124)
        Me.LV_Hotfixes.SmallImageList = Me.ImageList
        Me.LV_Hotfixes.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LV_Hotfixes.TabIndex = 26
        Me.LV_Hotfixes.UseCompatibleStateImageBehavior = False
        Me.LV_Hotfixes.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Hotfix"
        Me.ColumnHeader1.Width = 146
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Installed"
        Me.ColumnHeader2.Width = 68
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Short Description"
        Me.ColumnHeader3.Width = 582
        '
        'LV_Products
        '
        Me.LV_Products.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV_Products.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnProduct, Me.Column32bit64bit, Me.ColumnVersion, Me.ColumnPath})
        Me.LV_Products.Cursor = System.Windows.Forms.Cursors.Default
        Me.LV_Products.DoubleBufferedPublic = False
        Me.LV_Products.FullRowSelect = True
        Me.LV_Products.HideSelection = False
        Me.LV_Products.Location = New System.Drawing.Point(9, 368)
        Me.LV_Products.Name = "LV_Products"
        Me.LV_Products.Size = New System.Drawing.Size(817, 120)
        Me.LV_Products.SmallImageList = Me.ImageList
        Me.LV_Products.TabIndex = 25
        Me.LV_Products.UseCompatibleStateImageBehavior = False
        Me.LV_Products.View = System.Windows.Forms.View.Details
        '
        'ColumnProduct
        '
        Me.ColumnProduct.Text = "Product"
        Me.ColumnProduct.Width = 272
        '
        'Column32bit64bit
        '
        Me.Column32bit64bit.Text = "32bit/64bit"
        Me.Column32bit64bit.Width = 73
        '
        'ColumnVersion
        '
        Me.ColumnVersion.Tag = ""
        Me.ColumnVersion.Text = "Version"
        Me.ColumnVersion.Width = 94
        '
        'ColumnPath
        '
        Me.ColumnPath.Text = "Path"
        Me.ColumnPath.Width = 356
        '
        'LV_Version
        '
        Me.LV_Version.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.LV_Version.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV_Version.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Path, Me.FileVersion, Me.Timestamp})
        Me.LV_Version.ContextMenuStrip = Me.cms_OpenFileLocation
        Me.LV_Version.DoubleBufferedPublic = False
        Me.LV_Version.FullRowSelect = True
        Me.LV_Version.HideSelection = False
        Me.LV_Version.Location = New System.Drawing.Point(8, 96)
        Me.LV_Version.Name = "LV_Version"
        Me.LV_Version.Size = New System.Drawing.Size(818, 392)
        Me.LV_Version.SmallImageList = Me.ImageList
        Me.LV_Version.TabIndex = 10
        Me.LV_Version.UseCompatibleStateImageBehavior = False
        Me.LV_Version.View = System.Windows.Forms.View.Details
        '
        'Path
        '
        Me.Path.Text = "Path"
        Me.Path.Width = 490
        '
        'FileVersion
        '
        Me.FileVersion.Text = "File Version"
        Me.FileVersion.Width = 123
        '
        'Timestamp
        '
        Me.Timestamp.Text = "Timestamp"
        Me.Timestamp.Width = 180
        '
        'LV_Services
        '
        Me.LV_Services.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV_Services.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Service, Me.Status, Me.ColumnPathToExecutable})
        Me.LV_Services.DoubleBufferedPublic = False
        Me.LV_Services.FullRowSelect = True
        Me.LV_Services.HideSelection = False
        Me.LV_Services.Location = New System.Drawing.Point(8, 122)
        Me.LV_Services.MultiSelect = False
        Me.LV_Services.Name = "LV_Services"
        Me.LV_Services.Size = New System.Drawing.Size(819, 130)
        Me.LV_Services.SmallImageList = Me.ImageList
        Me.LV_Services.TabIndex = 3
        Me.LV_Services.UseCompatibleStateImageBehavior = False
        Me.LV_Services.View = System.Windows.Forms.View.Details
        '
        'Service
        '
        Me.Service.Text = "Service"
        Me.Service.Width = 264
        '
        'Status
        '
        Me.Status.Text = "Status"
        Me.Status.Width = 87
        '
        'ColumnPathToExecutable
        '
        Me.ColumnPathToExecutable.Text = "Path to Executable"
        Me.ColumnPathToExecutable.Width = 445
        '
        'LV_Logging
        '
        Me.LV_Logging.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV_Logging.CheckBoxes = True
        Me.LV_Logging.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnEnable, Me.ColumnComponent, Me.ColumnLoggingState, Me.ColumnSize})
        Me.LV_Logging.ContextMenuStrip = Me.cms_Logging
        Me.LV_Logging.Cursor = System.Windows.Forms.Cursors.Default
        Me.LV_Logging.DoubleBufferedPublic = False
        Me.LV_Logging.FullRowSelect = True
        Me.LV_Logging.HideSelection = False
        Me.LV_Logging.Location = New System.Drawing.Point(8, 301)
        Me.LV_Logging.MultiSelect = False
        Me.LV_Logging.Name = "LV_Logging"
        Me.LV_Logging.Size = New System.Drawing.Size(818, 155)
        Me.LV_Logging.TabIndex = 63
        Me.LV_Logging.UseCompatibleStateImageBehavior = False
        Me.LV_Logging.View = System.Windows.Forms.View.Details
        '
        'ColumnEnable
        '
        Me.ColumnEnable.Text = ""
        Me.ColumnEnable.Width = 21
        '
        'ColumnComponent
        '
        Me.ColumnComponent.Text = "Component"
        Me.ColumnComponent.Width = 260
        '
        'ColumnLoggingState
        '
        Me.ColumnLoggingState.Text = "Logging State"
        Me.ColumnLoggingState.Width = 308
        '
        'ColumnSize
        '
        Me.ColumnSize.Text = "Size"
        Me.ColumnSize.Width = 206
        '
        'LV_Processes
        '
        Me.LV_Processes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV_Processes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Process_ProcessName, Me.PageHeapEnabled})
        Me.LV_Processes.DoubleBufferedPublic = False
        Me.LV_Processes.FullRowSelect = True
        Me.LV_Processes.HideSelection = False
        Me.LV_Processes.Location = New System.Drawing.Point(8, 106)
        Me.LV_Processes.MultiSelect = False
        Me.LV_Processes.Name = "LV_Processes"
        Me.LV_Processes.Size = New System.Drawing.Size(373, 136)
        Me.LV_Processes.SmallImageList = Me.ImageList
        Me.LV_Processes.TabIndex = 1
        Me.LV_Processes.UseCompatibleStateImageBehavior = False
        Me.LV_Processes.View = System.Windows.Forms.View.Details
        '
        'Process_ProcessName
        '
        Me.Process_ProcessName.Text = "Process"
        Me.Process_ProcessName.Width = 234
        '
        'PageHeapEnabled
        '
        Me.PageHeapEnabled.Text = "Page Heap Enabled"
        Me.PageHeapEnabled.Width = 115
        '
        'LV_Dumps
        '
        Me.LV_Dumps.AccessibleRole = System.Windows.Forms.AccessibleRole.ListItem
        Me.LV_Dumps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV_Dumps.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Dump_FilePath, Me.Dump_Size, Me.Dump_Timestamp})
        Me.LV_Dumps.ContextMenuStrip = Me.cms_OpenFileLocation
        Me.LV_Dumps.DoubleBufferedPublic = False
        Me.LV_Dumps.FullRowSelect = True
        Me.LV_Dumps.HideSelection = False
        Me.LV_Dumps.Location = New System.Drawing.Point(8, 300)
        Me.LV_Dumps.Name = "LV_Dumps"
        Me.LV_Dumps.Size = New System.Drawing.Size(818, 153)
        Me.LV_Dumps.SmallImageList = Me.ImageList
        Me.LV_Dumps.TabIndex = 0
        Me.LV_Dumps.UseCompatibleStateImageBehavior = False
        Me.LV_Dumps.View = System.Windows.Forms.View.Details
        '
        'Dump_FilePath
        '
        Me.Dump_FilePath.Text = "File Path"
        Me.Dump_FilePath.Width = 582
        '
        'Dump_Size
        '
        Me.Dump_Size.Text = "Size"
        Me.Dump_Size.Width = 88
        '
        'Dump_Timestamp
        '
        Me.Dump_Timestamp.Text = "Timestamp"
        Me.Dump_Timestamp.Width = 123
        '
        'LV_Licenses
        '
        Me.LV_Licenses.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV_Licenses.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Column_LicenseKey, Me.Column_RegistrationKey, Me.Column_ActivationKey, Me.Column_Valid, Me.Column_ValidUntil})
        Me.LV_Licenses.DoubleBufferedPublic = False
        Me.LV_Licenses.FullRowSelect = True
        Me.LV_Licenses.HideSelection = False
        Me.LV_Licenses.Location = New System.Drawing.Point(9, 156)
        Me.LV_Licenses.Name = "LV_Licenses"
        Me.LV_Licenses.Size = New System.Drawing.Size(818, 310)
        Me.LV_Licenses.SmallImageList = Me.ImageList
        Me.LV_Licenses.TabIndex = 56
        Me.LV_Licenses.UseCompatibleStateImageBehavior = False
        Me.LV_Licenses.View = System.Windows.Forms.View.Details
        '
        'Column_LicenseKey
        '
        Me.Column_LicenseKey.Text = "License Key"
        Me.Column_LicenseKey.Width = 340
        '
        'Column_RegistrationKey
        '
        Me.Column_RegistrationKey.Text = "Registration Key"
        Me.Column_RegistrationKey.Width = 133
        '
        'Column_ActivationKey
        '
        Me.Column_ActivationKey.Text = "Activation Key"
        Me.Column_ActivationKey.Width = 127
        '
        'Column_Valid
        '
        Me.Column_Valid.Text = "Valid"
        '
        'Column_ValidUntil
        '
        Me.Column_ValidUntil.Text = "Valid Until"
        Me.Column_ValidUntil.Width = 134
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(842, 562)
        Me.Controls.Add(Me.Label_Help)
        Me.Controls.Add(Me.PB_Help)
        Me.Controls.Add(Me.PB_UpdateAvailable)
        Me.Controls.Add(Me.Label_UpdateAvailable)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Kevin)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.DoubleBuffered = True
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(858, 601)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "DalroTo Diagnostic Utility"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.SysInfoTab.ResumeLayout(False)
        Me.SysInfoTab.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.VersionTab.ResumeLayout(False)
        Me.VersionTab.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.cms_OpenFileLocation.ResumeLayout(False)
        CType(Me.pb_VersionInfoWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DalroToConfigurationTab.ResumeLayout(False)
        Me.DalroToConfigurationTab.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DalroToLoggingTab.ResumeLayout(False)
        Me.DalroToLoggingTab.PerformLayout()
        CType(Me.PB_TPLoggingWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBTPLoggingInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cms_Logging.ResumeLayout(False)
        Me.GB_LoggingInfo.ResumeLayout(False)
        Me.GB_LoggingInfo.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UserModeDumpsTab.ResumeLayout(False)
        Me.UserModeDumpsTab.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBUserModeDumpInfo.ResumeLayout(False)
        Me.GBUserModeDumpInfo.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ezeepBlueTab.ResumeLayout(False)
        Me.ezeepBlueTab.PerformLayout()
        Me.GB_ezeepServerStatus.ResumeLayout(False)
        Me.GB_ezeepServerStatus.PerformLayout()
        CType(Me.PB_ezeepStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_ezeepConfig.ResumeLayout(False)
        Me.GB_ezeepConfig.PerformLayout()
        CType(Me.PB_ezeep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LicensesTab.ResumeLayout(False)
        Me.LicensesTab.PerformLayout()
        Me.GB_LicenseUsage.ResumeLayout(False)
        Me.GB_LicenseUsage.PerformLayout()
        Me.GB_LicenseServer.ResumeLayout(False)
        Me.GB_LicenseServer.PerformLayout()
        CType(Me.PB_LSStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_LicensesWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PB_Help, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_UpdateAvailable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
