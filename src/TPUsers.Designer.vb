<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TPUsers
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TPUsers))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LableInfo = New System.Windows.Forms.Label()
        Me.BgWorker_GetTPUsers = New System.ComponentModel.BackgroundWorker()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.TS_StatusLabelOverallItems = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TS_SL_EnabledCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TS_SL_DisabledCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TS_SL_BlockedCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TS_Dummy = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TS_ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.btn_RemoveAllUsers = New System.Windows.Forms.Button()
        Me.TB_Search = New System.Windows.Forms.TextBox()
        Me.gb_AnonymousUsers = New System.Windows.Forms.GroupBox()
        Me.rbtn_AnonymousUserNames = New System.Windows.Forms.RadioButton()
        Me.rbtn_ShowUserNames = New System.Windows.Forms.RadioButton()
        Me.GB_ReleaseLicenseBindings = New System.Windows.Forms.GroupBox()
        Me.Label_LicensesUsedValue = New System.Windows.Forms.Label()
        Me.Label_LicUsedCount = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.gb_Filter = New System.Windows.Forms.GroupBox()
        Me.label_TPUsersWarning = New System.Windows.Forms.Label()
        Me.pb_TPUsersWarning = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.CB_BlockedUsers = New System.Windows.Forms.CheckBox()
        Me.CB_DisabledUsers = New System.Windows.Forms.CheckBox()
        Me.CB_EnabledUsers = New System.Windows.Forms.CheckBox()
        Me.GB_RecoverRemovedUsers = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.btn_RecoverAllRemovedUsers = New System.Windows.Forms.Button()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddUsersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_Refresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_ExportUserList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdvancedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MS_LicReleaseAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.MS_LicRecoverAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms_LicUsers = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TSMEnableSelectedUsers = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDisableSelectedUsers = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.EnableSelectedUsersForMobilePrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisableSelectedUsersForMobilePrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSMLicRecoverUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMLicRemoveUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_PageBack = New System.Windows.Forms.Button()
        Me.btn_PageNext = New System.Windows.Forms.Button()
        Me.Label_Page = New System.Windows.Forms.Label()
        Me.Label_Filtered = New System.Windows.Forms.Label()
        Me.Label_FetchingUsers = New System.Windows.Forms.Label()
        Me.Label_Help = New System.Windows.Forms.Label()
        Me.PB_Help = New System.Windows.Forms.PictureBox()
        Me.LV_LicUsers = New RenroNo.ListViewDoubleBuffered()
        Me.DisplayName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.UserAccount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.UserSID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DalroToEnabled = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.MobilePrintEnabled = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DateEnabled = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DateOfLicRelease = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LicenseStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip.SuspendLayout()
        Me.gb_AnonymousUsers.SuspendLayout()
        Me.GB_ReleaseLicenseBindings.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gb_Filter.SuspendLayout()
        CType(Me.pb_TPUsersWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_RecoverRemovedUsers.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip.SuspendLayout()
        Me.cms_LicUsers.SuspendLayout()
        CType(Me.PB_Help, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.LableInfo)
        Me.GroupBox1.Location = New System.Drawing.Point(419, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(674, 72)
        Me.GroupBox1.TabIndex = 61
        Me.GroupBox1.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(9, 22)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox1.TabIndex = 58
        Me.PictureBox1.TabStop = False
        '
        'LableInfo
        '
        Me.LableInfo.AutoSize = True
        Me.LableInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LableInfo.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LableInfo.Location = New System.Drawing.Point(39, 16)
        Me.LableInfo.Name = "LableInfo"
        Me.LableInfo.Size = New System.Drawing.Size(609, 39)
        Me.LableInfo.TabIndex = 1
        Me.LableInfo.Text = resources.GetString("LableInfo.Text")
        '
        'BgWorker_GetTPUsers
        '
        Me.BgWorker_GetTPUsers.WorkerReportsProgress = True
        Me.BgWorker_GetTPUsers.WorkerSupportsCancellation = True
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TS_StatusLabelOverallItems, Me.TS_SL_EnabledCount, Me.TS_SL_DisabledCount, Me.TS_SL_BlockedCount, Me.TS_Dummy, Me.TS_ProgressBar})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 570)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1105, 22)
        Me.StatusStrip.TabIndex = 62
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'TS_StatusLabelOverallItems
        '
        Me.TS_StatusLabelOverallItems.DoubleClickEnabled = True
        Me.TS_StatusLabelOverallItems.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TS_StatusLabelOverallItems.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.TS_StatusLabelOverallItems.Name = "TS_StatusLabelOverallItems"
        Me.TS_StatusLabelOverallItems.Size = New System.Drawing.Size(51, 17)
        Me.TS_StatusLabelOverallItems.Text = "Users: 0"
        '
        'TS_SL_EnabledCount
        '
        Me.TS_SL_EnabledCount.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TS_SL_EnabledCount.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.TS_SL_EnabledCount.Image = CType(resources.GetObject("TS_SL_EnabledCount.Image"), System.Drawing.Image)
        Me.TS_SL_EnabledCount.Name = "TS_SL_EnabledCount"
        Me.TS_SL_EnabledCount.Size = New System.Drawing.Size(114, 17)
        Me.TS_SL_EnabledCount.Text = "Users enabled: 0"
        '
        'TS_SL_DisabledCount
        '
        Me.TS_SL_DisabledCount.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TS_SL_DisabledCount.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.TS_SL_DisabledCount.Image = CType(resources.GetObject("TS_SL_DisabledCount.Image"), System.Drawing.Image)
        Me.TS_SL_DisabledCount.Name = "TS_SL_DisabledCount"
        Me.TS_SL_DisabledCount.Size = New System.Drawing.Size(115, 17)
        Me.TS_SL_DisabledCount.Text = "Users disabled: 0"
        '
        'TS_SL_BlockedCount
        '
        Me.TS_SL_BlockedCount.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TS_SL_BlockedCount.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.TS_SL_BlockedCount.Image = CType(resources.GetObject("TS_SL_BlockedCount.Image"), System.Drawing.Image)
        Me.TS_SL_BlockedCount.Name = "TS_SL_BlockedCount"
        Me.TS_SL_BlockedCount.Size = New System.Drawing.Size(121, 17)
        Me.TS_SL_BlockedCount.Text = "Users removed: 0"
        '
        'TS_Dummy
        '
        Me.TS_Dummy.Name = "TS_Dummy"
        Me.TS_Dummy.Size = New System.Drawing.Size(587, 17)
        Me.TS_Dummy.Spring = True
        Me.TS_Dummy.Text = " "
        '
        'TS_ProgressBar
        '
        Me.TS_ProgressBar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.TS_ProgressBar.Name = "TS_ProgressBar"
        Me.TS_ProgressBar.Size = New System.Drawing.Size(100, 16)
        Me.TS_ProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'btn_RemoveAllUsers
        '
        Me.btn_RemoveAllUsers.Image = CType(resources.GetObject("btn_RemoveAllUsers.Image"), System.Drawing.Image)
        Me.btn_RemoveAllUsers.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_RemoveAllUsers.Location = New System.Drawing.Point(6, 12)
        Me.btn_RemoveAllUsers.Name = "btn_RemoveAllUsers"
        Me.btn_RemoveAllUsers.Size = New System.Drawing.Size(160, 28)
        Me.btn_RemoveAllUsers.TabIndex = 63
        Me.btn_RemoveAllUsers.Text = "Remove all Users"
        Me.btn_RemoveAllUsers.UseVisualStyleBackColor = True
        '
        'TB_Search
        '
        Me.TB_Search.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TB_Search.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.TB_Search.Location = New System.Drawing.Point(17, 44)
        Me.TB_Search.Name = "TB_Search"
        Me.TB_Search.Size = New System.Drawing.Size(366, 20)
        Me.TB_Search.TabIndex = 65
        Me.TB_Search.Text = "Search for user account or SID..."
        '
        'gb_AnonymousUsers
        '
        Me.gb_AnonymousUsers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gb_AnonymousUsers.Controls.Add(Me.rbtn_AnonymousUserNames)
        Me.gb_AnonymousUsers.Controls.Add(Me.rbtn_ShowUserNames)
        Me.gb_AnonymousUsers.Location = New System.Drawing.Point(915, 484)
        Me.gb_AnonymousUsers.Name = "gb_AnonymousUsers"
        Me.gb_AnonymousUsers.Size = New System.Drawing.Size(178, 81)
        Me.gb_AnonymousUsers.TabIndex = 62
        Me.gb_AnonymousUsers.TabStop = False
        '
        'rbtn_AnonymousUserNames
        '
        Me.rbtn_AnonymousUserNames.AutoSize = True
        Me.rbtn_AnonymousUserNames.Location = New System.Drawing.Point(6, 42)
        Me.rbtn_AnonymousUserNames.Name = "rbtn_AnonymousUserNames"
        Me.rbtn_AnonymousUserNames.Size = New System.Drawing.Size(137, 17)
        Me.rbtn_AnonymousUserNames.TabIndex = 4
        Me.rbtn_AnonymousUserNames.Text = "Anonymous user names"
        Me.rbtn_AnonymousUserNames.UseVisualStyleBackColor = True
        '
        'rbtn_ShowUserNames
        '
        Me.rbtn_ShowUserNames.AutoSize = True
        Me.rbtn_ShowUserNames.Checked = True
        Me.rbtn_ShowUserNames.Location = New System.Drawing.Point(6, 19)
        Me.rbtn_ShowUserNames.Name = "rbtn_ShowUserNames"
        Me.rbtn_ShowUserNames.Size = New System.Drawing.Size(109, 17)
        Me.rbtn_ShowUserNames.TabIndex = 3
        Me.rbtn_ShowUserNames.TabStop = True
        Me.rbtn_ShowUserNames.Text = "Show user names"
        Me.rbtn_ShowUserNames.UseVisualStyleBackColor = True
        '
        'GB_ReleaseLicenseBindings
        '
        Me.GB_ReleaseLicenseBindings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GB_ReleaseLicenseBindings.Controls.Add(Me.Label_LicensesUsedValue)
        Me.GB_ReleaseLicenseBindings.Controls.Add(Me.Label_LicUsedCount)
        Me.GB_ReleaseLicenseBindings.Controls.Add(Me.PictureBox2)
        Me.GB_ReleaseLicenseBindings.Controls.Add(Me.Label2)
        Me.GB_ReleaseLicenseBindings.Controls.Add(Me.btn_RemoveAllUsers)
        Me.GB_ReleaseLicenseBindings.Location = New System.Drawing.Point(472, 484)
        Me.GB_ReleaseLicenseBindings.Name = "GB_ReleaseLicenseBindings"
        Me.GB_ReleaseLicenseBindings.Size = New System.Drawing.Size(437, 81)
        Me.GB_ReleaseLicenseBindings.TabIndex = 62
        Me.GB_ReleaseLicenseBindings.TabStop = False
        Me.GB_ReleaseLicenseBindings.Visible = False
        '
        'Label_LicensesUsedValue
        '
        Me.Label_LicensesUsedValue.AutoSize = True
        Me.Label_LicensesUsedValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_LicensesUsedValue.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label_LicensesUsedValue.Location = New System.Drawing.Point(257, 19)
        Me.Label_LicensesUsedValue.Name = "Label_LicensesUsedValue"
        Me.Label_LicensesUsedValue.Size = New System.Drawing.Size(53, 13)
        Me.Label_LicensesUsedValue.TabIndex = 65
        Me.Label_LicensesUsedValue.Text = "Unknown"
        '
        'Label_LicUsedCount
        '
        Me.Label_LicUsedCount.AutoSize = True
        Me.Label_LicUsedCount.Location = New System.Drawing.Point(173, 19)
        Me.Label_LicUsedCount.Name = "Label_LicUsedCount"
        Me.Label_LicUsedCount.Size = New System.Drawing.Size(78, 13)
        Me.Label_LicUsedCount.TabIndex = 64
        Me.Label_LicUsedCount.Text = "Licenses used:"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(6, 46)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox2.TabIndex = 58
        Me.PictureBox2.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(36, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(373, 26)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Users can be removed after the minimum duration of 28 days has elapsed." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "User" & _
    "s that are blocked, disabled or enabled for MobilePrint remain untouched." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "UserGray.png")
        Me.ImageList.Images.SetKeyName(1, "UserOrange.png")
        Me.ImageList.Images.SetKeyName(2, "UserDeleted.png")
        '
        'gb_Filter
        '
        Me.gb_Filter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gb_Filter.Controls.Add(Me.label_TPUsersWarning)
        Me.gb_Filter.Controls.Add(Me.pb_TPUsersWarning)
        Me.gb_Filter.Controls.Add(Me.PictureBox5)
        Me.gb_Filter.Controls.Add(Me.PictureBox4)
        Me.gb_Filter.Controls.Add(Me.PictureBox3)
        Me.gb_Filter.Controls.Add(Me.CB_BlockedUsers)
        Me.gb_Filter.Controls.Add(Me.CB_DisabledUsers)
        Me.gb_Filter.Controls.Add(Me.CB_EnabledUsers)
        Me.gb_Filter.Controls.Add(Me.TB_Search)
        Me.gb_Filter.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.gb_Filter.Location = New System.Drawing.Point(12, 27)
        Me.gb_Filter.Name = "gb_Filter"
        Me.gb_Filter.Size = New System.Drawing.Size(401, 72)
        Me.gb_Filter.TabIndex = 62
        Me.gb_Filter.TabStop = False
        Me.gb_Filter.Text = "Filter"
        '
        'label_TPUsersWarning
        '
        Me.label_TPUsersWarning.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label_TPUsersWarning.AutoSize = True
        Me.label_TPUsersWarning.BackColor = System.Drawing.Color.MistyRose
        Me.label_TPUsersWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_TPUsersWarning.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.label_TPUsersWarning.Location = New System.Drawing.Point(256, 48)
        Me.label_TPUsersWarning.Name = "label_TPUsersWarning"
        Me.label_TPUsersWarning.Size = New System.Drawing.Size(126, 13)
        Me.label_TPUsersWarning.TabIndex = 72
        Me.label_TPUsersWarning.Text = "Invalid regular expression"
        Me.label_TPUsersWarning.Visible = False
        '
        'pb_TPUsersWarning
        '
        Me.pb_TPUsersWarning.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb_TPUsersWarning.BackColor = System.Drawing.Color.MistyRose
        Me.pb_TPUsersWarning.Image = CType(resources.GetObject("pb_TPUsersWarning.Image"), System.Drawing.Image)
        Me.pb_TPUsersWarning.Location = New System.Drawing.Point(240, 46)
        Me.pb_TPUsersWarning.Name = "pb_TPUsersWarning"
        Me.pb_TPUsersWarning.Size = New System.Drawing.Size(16, 16)
        Me.pb_TPUsersWarning.TabIndex = 71
        Me.pb_TPUsersWarning.TabStop = False
        Me.pb_TPUsersWarning.Visible = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(261, 22)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox5.TabIndex = 70
        Me.PictureBox5.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(138, 22)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.TabIndex = 69
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(17, 22)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.TabIndex = 59
        Me.PictureBox3.TabStop = False
        '
        'CB_BlockedUsers
        '
        Me.CB_BlockedUsers.AutoSize = True
        Me.CB_BlockedUsers.Checked = True
        Me.CB_BlockedUsers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_BlockedUsers.Location = New System.Drawing.Point(283, 22)
        Me.CB_BlockedUsers.Name = "CB_BlockedUsers"
        Me.CB_BlockedUsers.Size = New System.Drawing.Size(100, 17)
        Me.CB_BlockedUsers.TabIndex = 68
        Me.CB_BlockedUsers.Text = "Removed users"
        Me.CB_BlockedUsers.UseVisualStyleBackColor = True
        '
        'CB_DisabledUsers
        '
        Me.CB_DisabledUsers.AutoSize = True
        Me.CB_DisabledUsers.Checked = True
        Me.CB_DisabledUsers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_DisabledUsers.Location = New System.Drawing.Point(160, 22)
        Me.CB_DisabledUsers.Name = "CB_DisabledUsers"
        Me.CB_DisabledUsers.Size = New System.Drawing.Size(95, 17)
        Me.CB_DisabledUsers.TabIndex = 67
        Me.CB_DisabledUsers.Text = "Disabled users"
        Me.CB_DisabledUsers.UseVisualStyleBackColor = True
        '
        'CB_EnabledUsers
        '
        Me.CB_EnabledUsers.AutoSize = True
        Me.CB_EnabledUsers.Checked = True
        Me.CB_EnabledUsers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_EnabledUsers.Location = New System.Drawing.Point(39, 22)
        Me.CB_EnabledUsers.Name = "CB_EnabledUsers"
        Me.CB_EnabledUsers.Size = New System.Drawing.Size(93, 17)
        Me.CB_EnabledUsers.TabIndex = 66
        Me.CB_EnabledUsers.Text = "Enabled users"
        Me.CB_EnabledUsers.UseVisualStyleBackColor = True
        '
        'GB_RecoverRemovedUsers
        '
        Me.GB_RecoverRemovedUsers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GB_RecoverRemovedUsers.Controls.Add(Me.Label1)
        Me.GB_RecoverRemovedUsers.Controls.Add(Me.PictureBox6)
        Me.GB_RecoverRemovedUsers.Controls.Add(Me.btn_RecoverAllRemovedUsers)
        Me.GB_RecoverRemovedUsers.Location = New System.Drawing.Point(12, 484)
        Me.GB_RecoverRemovedUsers.Name = "GB_RecoverRemovedUsers"
        Me.GB_RecoverRemovedUsers.Size = New System.Drawing.Size(454, 81)
        Me.GB_RecoverRemovedUsers.TabIndex = 63
        Me.GB_RecoverRemovedUsers.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Location = New System.Drawing.Point(36, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(413, 26)
        Me.Label1.TabIndex = 66
        Me.Label1.Text = "Users that have been removed within 28 days after activation will block a license" & _
    " until" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the minimum license duration has elapsed. During that time the user can b" & _
    "e recovered."
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(6, 46)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox6.TabIndex = 65
        Me.PictureBox6.TabStop = False
        '
        'btn_RecoverAllRemovedUsers
        '
        Me.btn_RecoverAllRemovedUsers.Image = CType(resources.GetObject("btn_RecoverAllRemovedUsers.Image"), System.Drawing.Image)
        Me.btn_RecoverAllRemovedUsers.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_RecoverAllRemovedUsers.Location = New System.Drawing.Point(6, 12)
        Me.btn_RecoverAllRemovedUsers.Name = "btn_RecoverAllRemovedUsers"
        Me.btn_RecoverAllRemovedUsers.Size = New System.Drawing.Size(160, 28)
        Me.btn_RecoverAllRemovedUsers.TabIndex = 64
        Me.btn_RecoverAllRemovedUsers.Text = "Recover all Removed Users"
        Me.btn_RecoverAllRemovedUsers.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_RecoverAllRemovedUsers.UseVisualStyleBackColor = True
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.AdvancedToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1105, 24)
        Me.MenuStrip.TabIndex = 64
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddUsersToolStripMenuItem, Me.TSM_Refresh, Me.TSM_ExportUserList, Me.ToolStripSeparator1, Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'AddUsersToolStripMenuItem
        '
        Me.AddUsersToolStripMenuItem.Name = "AddUsersToolStripMenuItem"
        Me.AddUsersToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.AddUsersToolStripMenuItem.Text = "Add Users..."
        Me.AddUsersToolStripMenuItem.Visible = False
        '
        'TSM_Refresh
        '
        Me.TSM_Refresh.Image = CType(resources.GetObject("TSM_Refresh.Image"), System.Drawing.Image)
        Me.TSM_Refresh.Name = "TSM_Refresh"
        Me.TSM_Refresh.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.TSM_Refresh.Size = New System.Drawing.Size(164, 22)
        Me.TSM_Refresh.Text = "Refresh"
        '
        'TSM_ExportUserList
        '
        Me.TSM_ExportUserList.Image = CType(resources.GetObject("TSM_ExportUserList.Image"), System.Drawing.Image)
        Me.TSM_ExportUserList.Name = "TSM_ExportUserList"
        Me.TSM_ExportUserList.Size = New System.Drawing.Size(164, 22)
        Me.TSM_ExportUserList.Text = "Export User List..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(161, 6)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'AdvancedToolStripMenuItem
        '
        Me.AdvancedToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MS_LicReleaseAll, Me.MS_LicRecoverAll})
        Me.AdvancedToolStripMenuItem.Name = "AdvancedToolStripMenuItem"
        Me.AdvancedToolStripMenuItem.Size = New System.Drawing.Size(72, 20)
        Me.AdvancedToolStripMenuItem.Text = "Advanced"
        Me.AdvancedToolStripMenuItem.Visible = False
        '
        'MS_LicReleaseAll
        '
        Me.MS_LicReleaseAll.Image = CType(resources.GetObject("MS_LicReleaseAll.Image"), System.Drawing.Image)
        Me.MS_LicReleaseAll.Name = "MS_LicReleaseAll"
        Me.MS_LicReleaseAll.Size = New System.Drawing.Size(216, 22)
        Me.MS_LicReleaseAll.Text = "Release all license bindings"
        '
        'MS_LicRecoverAll
        '
        Me.MS_LicRecoverAll.Image = CType(resources.GetObject("MS_LicRecoverAll.Image"), System.Drawing.Image)
        Me.MS_LicRecoverAll.Name = "MS_LicRecoverAll"
        Me.MS_LicRecoverAll.Size = New System.Drawing.Size(216, 22)
        Me.MS_LicRecoverAll.Text = "Recover all removed users"
        '
        'cms_LicUsers
        '
        Me.cms_LicUsers.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMEnableSelectedUsers, Me.TSMDisableSelectedUsers, Me.ToolStripSeparator3, Me.EnableSelectedUsersForMobilePrintToolStripMenuItem, Me.DisableSelectedUsersForMobilePrintToolStripMenuItem, Me.ToolStripSeparator2, Me.TSMLicRecoverUser, Me.TSMLicRemoveUser})
        Me.cms_LicUsers.Name = "ContextMenuStrip"
        Me.cms_LicUsers.Size = New System.Drawing.Size(282, 148)
        '
        'TSMEnableSelectedUsers
        '
        Me.TSMEnableSelectedUsers.Image = CType(resources.GetObject("TSMEnableSelectedUsers.Image"), System.Drawing.Image)
        Me.TSMEnableSelectedUsers.Name = "TSMEnableSelectedUsers"
        Me.TSMEnableSelectedUsers.Size = New System.Drawing.Size(281, 22)
        Me.TSMEnableSelectedUsers.Text = "Enable Selected User(s) for DalroTo"
        '
        'TSMDisableSelectedUsers
        '
        Me.TSMDisableSelectedUsers.Image = CType(resources.GetObject("TSMDisableSelectedUsers.Image"), System.Drawing.Image)
        Me.TSMDisableSelectedUsers.Name = "TSMDisableSelectedUsers"
        Me.TSMDisableSelectedUsers.Size = New System.Drawing.Size(281, 22)
        Me.TSMDisableSelectedUsers.Text = "Disable Selected User(s) for DalroTo"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(278, 6)
        Me.ToolStripSeparator3.Visible = False
        '
        'EnableSelectedUsersForMobilePrintToolStripMenuItem
        '
        Me.EnableSelectedUsersForMobilePrintToolStripMenuItem.Enabled = False
        Me.EnableSelectedUsersForMobilePrintToolStripMenuItem.Image = CType(resources.GetObject("EnableSelectedUsersForMobilePrintToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EnableSelectedUsersForMobilePrintToolStripMenuItem.Name = "EnableSelectedUsersForMobilePrintToolStripMenuItem"
        Me.EnableSelectedUsersForMobilePrintToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.EnableSelectedUsersForMobilePrintToolStripMenuItem.Text = "Enable Selected User(s) for MobilePrint"
        Me.EnableSelectedUsersForMobilePrintToolStripMenuItem.Visible = False
        '
        'DisableSelectedUsersForMobilePrintToolStripMenuItem
        '
        Me.DisableSelectedUsersForMobilePrintToolStripMenuItem.Enabled = False
        Me.DisableSelectedUsersForMobilePrintToolStripMenuItem.Image = CType(resources.GetObject("DisableSelectedUsersForMobilePrintToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DisableSelectedUsersForMobilePrintToolStripMenuItem.Name = "DisableSelectedUsersForMobilePrintToolStripMenuItem"
        Me.DisableSelectedUsersForMobilePrintToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.DisableSelectedUsersForMobilePrintToolStripMenuItem.Text = "Disable Selected User(s) for MobilePrint"
        Me.DisableSelectedUsersForMobilePrintToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(278, 6)
        '
        'TSMLicRecoverUser
        '
        Me.TSMLicRecoverUser.Image = CType(resources.GetObject("TSMLicRecoverUser.Image"), System.Drawing.Image)
        Me.TSMLicRecoverUser.Name = "TSMLicRecoverUser"
        Me.TSMLicRecoverUser.Size = New System.Drawing.Size(281, 22)
        Me.TSMLicRecoverUser.Text = "Recover Selected User"
        '
        'TSMLicRemoveUser
        '
        Me.TSMLicRemoveUser.Image = CType(resources.GetObject("TSMLicRemoveUser.Image"), System.Drawing.Image)
        Me.TSMLicRemoveUser.Name = "TSMLicRemoveUser"
        Me.TSMLicRemoveUser.Size = New System.Drawing.Size(281, 22)
        Me.TSMLicRemoveUser.Text = "Remove Selected User"
        '
        'btn_PageBack
        '
        Me.btn_PageBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_PageBack.Enabled = False
        Me.btn_PageBack.Location = New System.Drawing.Point(1029, 463)
        Me.btn_PageBack.Name = "btn_PageBack"
        Me.btn_PageBack.Size = New System.Drawing.Size(29, 23)
        Me.btn_PageBack.TabIndex = 65
        Me.btn_PageBack.Text = "<"
        Me.btn_PageBack.UseVisualStyleBackColor = True
        '
        'btn_PageNext
        '
        Me.btn_PageNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_PageNext.Enabled = False
        Me.btn_PageNext.Location = New System.Drawing.Point(1064, 463)
        Me.btn_PageNext.Name = "btn_PageNext"
        Me.btn_PageNext.Size = New System.Drawing.Size(29, 23)
        Me.btn_PageNext.TabIndex = 66
        Me.btn_PageNext.Text = ">"
        Me.btn_PageNext.UseVisualStyleBackColor = True
        '
        'Label_Page
        '
        Me.Label_Page.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Page.AutoSize = True
        Me.Label_Page.Location = New System.Drawing.Point(918, 468)
        Me.Label_Page.Name = "Label_Page"
        Me.Label_Page.Size = New System.Drawing.Size(62, 13)
        Me.Label_Page.TabIndex = 67
        Me.Label_Page.Text = "Page 1 of 1"
        '
        'Label_Filtered
        '
        Me.Label_Filtered.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_Filtered.AutoSize = True
        Me.Label_Filtered.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Filtered.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label_Filtered.Location = New System.Drawing.Point(9, 463)
        Me.Label_Filtered.Name = "Label_Filtered"
        Me.Label_Filtered.Size = New System.Drawing.Size(54, 13)
        Me.Label_Filtered.TabIndex = 74
        Me.Label_Filtered.Text = "*Filtered"
        Me.Label_Filtered.Visible = False
        '
        'Label_FetchingUsers
        '
        Me.Label_FetchingUsers.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label_FetchingUsers.BackColor = System.Drawing.Color.White
        Me.Label_FetchingUsers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label_FetchingUsers.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_FetchingUsers.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label_FetchingUsers.Location = New System.Drawing.Point(342, 255)
        Me.Label_FetchingUsers.Name = "Label_FetchingUsers"
        Me.Label_FetchingUsers.Size = New System.Drawing.Size(421, 82)
        Me.Label_FetchingUsers.TabIndex = 59
        Me.Label_FetchingUsers.Text = "Fetching users, please wait..."
        Me.Label_FetchingUsers.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_Help
        '
        Me.Label_Help.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Help.AutoSize = True
        Me.Label_Help.BackColor = System.Drawing.Color.White
        Me.Label_Help.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label_Help.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Help.ForeColor = System.Drawing.Color.Orange
        Me.Label_Help.Location = New System.Drawing.Point(994, 4)
        Me.Label_Help.Name = "Label_Help"
        Me.Label_Help.Size = New System.Drawing.Size(83, 15)
        Me.Label_Help.TabIndex = 75
        Me.Label_Help.Text = "Online Help"
        '
        'PB_Help
        '
        Me.PB_Help.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PB_Help.BackColor = System.Drawing.Color.White
        Me.PB_Help.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PB_Help.Image = My.Resources.Resources.CloudQuestionMark_Orange
        Me.PB_Help.Location = New System.Drawing.Point(1078, 3)
        Me.PB_Help.Name = "PB_Help"
        Me.PB_Help.Size = New System.Drawing.Size(24, 19)
        Me.PB_Help.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PB_Help.TabIndex = 76
        Me.PB_Help.TabStop = False
        '
        'LV_LicUsers
        '
        Me.LV_LicUsers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV_LicUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.DisplayName, Me.UserAccount, Me.UserSID, Me.DalroToEnabled, Me.MobilePrintEnabled, Me.DateEnabled, Me.DateOfLicRelease, Me.LicenseStatus})
        Me.LV_LicUsers.ContextMenuStrip = Me.cms_LicUsers
        Me.LV_LicUsers.DoubleBufferedPublic = False
        Me.LV_LicUsers.FullRowSelect = True
        Me.LV_LicUsers.HideSelection = False
        Me.LV_LicUsers.Location = New System.Drawing.Point(0, 108)
        Me.LV_LicUsers.Name = "LV_LicUsers"
        Me.LV_LicUsers.Size = New System.Drawing.Size(1105, 352)
        Me.LV_LicUsers.SmallImageList = Me.ImageList
        Me.LV_LicUsers.TabIndex = 0
        Me.LV_LicUsers.UseCompatibleStateImageBehavior = False
        Me.LV_LicUsers.View = System.Windows.Forms.View.Details
        '
        'DisplayName
        '
        Me.DisplayName.Text = "Display Name"
        Me.DisplayName.Width = 103
        '
        'UserAccount
        '
        Me.UserAccount.Text = "User Account"
        Me.UserAccount.Width = 128
        '
        'UserSID
        '
        Me.UserSID.Text = "User SID"
        Me.UserSID.Width = 272
        '
        'DalroToEnabled
        '
        Me.DalroToEnabled.Text = "DalroTo"
        Me.DalroToEnabled.Width = 70
        '
        'MobilePrintEnabled
        '
        Me.MobilePrintEnabled.Text = "Mobile Session Print"
        Me.MobilePrintEnabled.Width = 69
        '
        'DateEnabled
        '
        Me.DateEnabled.Text = "Date Enabled"
        Me.DateEnabled.Width = 155
        '
        'DateOfLicRelease
        '
        Me.DateOfLicRelease.Text = "Date of License Release"
        Me.DateOfLicRelease.Width = 152
        '
        'LicenseStatus
        '
        Me.LicenseStatus.Text = "Status"
        Me.LicenseStatus.Width = 150
        '
        'TPUsers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1105, 592)
        Me.Controls.Add(Me.Label_Help)
        Me.Controls.Add(Me.PB_Help)
        Me.Controls.Add(Me.Label_FetchingUsers)
        Me.Controls.Add(Me.Label_Filtered)
        Me.Controls.Add(Me.Label_Page)
        Me.Controls.Add(Me.btn_PageNext)
        Me.Controls.Add(Me.btn_PageBack)
        Me.Controls.Add(Me.GB_RecoverRemovedUsers)
        Me.Controls.Add(Me.gb_Filter)
        Me.Controls.Add(Me.GB_ReleaseLicenseBindings)
        Me.Controls.Add(Me.gb_AnonymousUsers)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LV_LicUsers)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip
        Me.MinimumSize = New System.Drawing.Size(1120, 600)
        Me.Name = "TPUsers"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DalroTo Users"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.gb_AnonymousUsers.ResumeLayout(False)
        Me.gb_AnonymousUsers.PerformLayout()
        Me.GB_ReleaseLicenseBindings.ResumeLayout(False)
        Me.GB_ReleaseLicenseBindings.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gb_Filter.ResumeLayout(False)
        Me.gb_Filter.PerformLayout()
        CType(Me.pb_TPUsersWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_RecoverRemovedUsers.ResumeLayout(False)
        Me.GB_RecoverRemovedUsers.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.cms_LicUsers.ResumeLayout(False)
        CType(Me.PB_Help, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LV_LicUsers As RenroNo.ListViewDoubleBuffered
    Friend WithEvents UserAccount As System.Windows.Forms.ColumnHeader
    Friend WithEvents UserSID As System.Windows.Forms.ColumnHeader
    Friend WithEvents DalroToEnabled As System.Windows.Forms.ColumnHeader
    Friend WithEvents MobilePrintEnabled As System.Windows.Forms.ColumnHeader
    Friend WithEvents DateEnabled As System.Windows.Forms.ColumnHeader
    Friend WithEvents DateOfLicRelease As System.Windows.Forms.ColumnHeader
    Friend WithEvents LicenseStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LableInfo As System.Windows.Forms.Label
    Friend WithEvents BgWorker_GetTPUsers As System.ComponentModel.BackgroundWorker
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents btn_RemoveAllUsers As System.Windows.Forms.Button
    Friend WithEvents TB_Search As System.Windows.Forms.TextBox
    Friend WithEvents gb_AnonymousUsers As System.Windows.Forms.GroupBox
    Friend WithEvents GB_ReleaseLicenseBindings As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents TS_Dummy As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents TS_ProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents gb_Filter As System.Windows.Forms.GroupBox
    Friend WithEvents CB_DisabledUsers As System.Windows.Forms.CheckBox
    Friend WithEvents CB_EnabledUsers As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents CB_BlockedUsers As System.Windows.Forms.CheckBox
    Friend WithEvents TS_SL_EnabledCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents GB_RecoverRemovedUsers As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents btn_RecoverAllRemovedUsers As System.Windows.Forms.Button
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSM_Refresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSM_ExportUserList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdvancedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MS_LicReleaseAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MS_LicRecoverAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms_LicUsers As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TSMLicRemoveUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMLicRecoverUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rbtn_AnonymousUserNames As System.Windows.Forms.RadioButton
    Friend WithEvents rbtn_ShowUserNames As System.Windows.Forms.RadioButton
    Friend WithEvents TSMEnableSelectedUsers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMDisableSelectedUsers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EnableSelectedUsersForMobilePrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisableSelectedUsersForMobilePrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TS_StatusLabelOverallItems As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btn_PageBack As System.Windows.Forms.Button
    Friend WithEvents btn_PageNext As System.Windows.Forms.Button
    Friend WithEvents Label_Page As System.Windows.Forms.Label
    Friend WithEvents TS_SL_BlockedCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DisplayName As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label_Filtered As System.Windows.Forms.Label
    Friend WithEvents Label_FetchingUsers As System.Windows.Forms.Label
    Friend WithEvents label_TPUsersWarning As System.Windows.Forms.Label
    Friend WithEvents pb_TPUsersWarning As System.Windows.Forms.PictureBox
    Friend WithEvents TS_SL_DisabledCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label_LicensesUsedValue As System.Windows.Forms.Label
    Friend WithEvents Label_LicUsedCount As System.Windows.Forms.Label
    Friend WithEvents Label_Help As System.Windows.Forms.Label
    Friend WithEvents PB_Help As System.Windows.Forms.PictureBox
    Friend WithEvents AddUsersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
