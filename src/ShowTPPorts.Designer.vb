<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShowTPPorts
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShowTPPorts))
        Me.LV_TPPorts = New System.Windows.Forms.ListView
        Me.PortName = New System.Windows.Forms.ColumnHeader
        Me.Protocol = New System.Windows.Forms.ColumnHeader
        Me.Bandwidth = New System.Windows.Forms.ColumnHeader
        Me.PackageSize = New System.Windows.Forms.ColumnHeader
        Me.JobStatistic = New System.Windows.Forms.ColumnHeader
        Me.UseEncryption = New System.Windows.Forms.ColumnHeader
        Me.UseBilling = New System.Windows.Forms.ColumnHeader
        Me.DeleteErrJobs = New System.Windows.Forms.ColumnHeader
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.TB_Search = New System.Windows.Forms.TextBox
        Me.btn_Connect = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TrackBar_Bandwidth = New System.Windows.Forms.TrackBar
        Me.Label_BandwidthControl = New System.Windows.Forms.Label
        Me.TB_Bandwidth = New System.Windows.Forms.TextBox
        Me.CB_BandwidthControl = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RB_ProtocolLPD = New System.Windows.Forms.RadioButton
        Me.RB_ProtocolVCG = New System.Windows.Forms.RadioButton
        Me.RB_ProtocolVCP = New System.Windows.Forms.RadioButton
        Me.RB_ProtocolTCP = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CB_UseQueueManager = New System.Windows.Forms.CheckBox
        Me.CB_UseEncryption = New System.Windows.Forms.CheckBox
        Me.label_TPPortsWarning = New System.Windows.Forms.Label
        Me.pb_TPPortsWarning = New System.Windows.Forms.PictureBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TrackBar_PackageSize = New System.Windows.Forms.TrackBar
        Me.btn_ApplyChangestoAllPorts = New System.Windows.Forms.Button
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.gb_Filter = New System.Windows.Forms.GroupBox
        Me.GB_MSCluster = New System.Windows.Forms.GroupBox
        Me.TB_ServerAddress = New System.Windows.Forms.TextBox
        Me.CB_IsMSCluster = New System.Windows.Forms.CheckBox
        Me.Label_Help = New System.Windows.Forms.Label
        Me.PB_Help = New System.Windows.Forms.PictureBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.TrackBar_Bandwidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.pb_TPPortsWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.TrackBar_PackageSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip.SuspendLayout()
        Me.gb_Filter.SuspendLayout()
        Me.GB_MSCluster.SuspendLayout()
        CType(Me.PB_Help, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LV_TPPorts
        '
        Me.LV_TPPorts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LV_TPPorts.CheckBoxes = True
        Me.LV_TPPorts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PortName, Me.Protocol, Me.Bandwidth, Me.PackageSize, Me.JobStatistic, Me.UseEncryption, Me.UseBilling, Me.DeleteErrJobs})
        Me.LV_TPPorts.FullRowSelect = True
        Me.LV_TPPorts.Location = New System.Drawing.Point(12, 79)
        Me.LV_TPPorts.Name = "LV_TPPorts"
        Me.LV_TPPorts.Size = New System.Drawing.Size(1037, 329)
        Me.LV_TPPorts.SmallImageList = Me.ImageList
        Me.LV_TPPorts.TabIndex = 0
        Me.LV_TPPorts.UseCompatibleStateImageBehavior = False
        Me.LV_TPPorts.View = System.Windows.Forms.View.Details
        '
        'PortName
        '
        Me.PortName.Text = "Port Name"
        Me.PortName.Width = 271
        '
        'Protocol
        '
        Me.Protocol.Text = "Protocol"
        Me.Protocol.Width = 81
        '
        'Bandwidth
        '
        Me.Bandwidth.Text = "Bandwidth"
        Me.Bandwidth.Width = 89
        '
        'PackageSize
        '
        Me.PackageSize.Text = "Package Size"
        Me.PackageSize.Width = 83
        '
        'JobStatistic
        '
        Me.JobStatistic.Text = "Job Statistic"
        Me.JobStatistic.Width = 109
        '
        'UseEncryption
        '
        Me.UseEncryption.Text = "Encryption Enabled"
        Me.UseEncryption.Width = 118
        '
        'UseBilling
        '
        Me.UseBilling.Text = "Tracking Enabled"
        Me.UseBilling.Width = 97
        '
        'DeleteErrJobs
        '
        Me.DeleteErrJobs.Text = "Delete Jobs in Error State"
        Me.DeleteErrJobs.Width = 143
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "TPPort.png")
        '
        'TB_Search
        '
        Me.TB_Search.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.TB_Search.Location = New System.Drawing.Point(6, 20)
        Me.TB_Search.Name = "TB_Search"
        Me.TB_Search.Size = New System.Drawing.Size(366, 20)
        Me.TB_Search.TabIndex = 66
        Me.TB_Search.Text = "Search for DalroTo Ports..."
        '
        'btn_Connect
        '
        Me.btn_Connect.Enabled = False
        Me.btn_Connect.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btn_Connect.Location = New System.Drawing.Point(485, 14)
        Me.btn_Connect.Name = "btn_Connect"
        Me.btn_Connect.Size = New System.Drawing.Size(139, 23)
        Me.btn_Connect.TabIndex = 67
        Me.btn_Connect.Text = "Connect to Server..."
        Me.btn_Connect.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TrackBar_Bandwidth)
        Me.GroupBox1.Controls.Add(Me.Label_BandwidthControl)
        Me.GroupBox1.Controls.Add(Me.TB_Bandwidth)
        Me.GroupBox1.Controls.Add(Me.CB_BandwidthControl)
        Me.GroupBox1.Location = New System.Drawing.Point(460, 414)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(191, 110)
        Me.GroupBox1.TabIndex = 69
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Bandwidth control"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(151, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 72
        Me.Label2.Text = "kbit/s"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Location = New System.Drawing.Point(9, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 13)
        Me.Label1.TabIndex = 71
        Me.Label1.Text = "   1k  2,5k   5k    7,5k   10k"
        '
        'TrackBar_Bandwidth
        '
        Me.TrackBar_Bandwidth.LargeChange = 8
        Me.TrackBar_Bandwidth.Location = New System.Drawing.Point(1, 63)
        Me.TrackBar_Bandwidth.Maximum = 10000
        Me.TrackBar_Bandwidth.Minimum = 1
        Me.TrackBar_Bandwidth.Name = "TrackBar_Bandwidth"
        Me.TrackBar_Bandwidth.Size = New System.Drawing.Size(144, 45)
        Me.TrackBar_Bandwidth.TabIndex = 70
        Me.TrackBar_Bandwidth.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.TrackBar_Bandwidth.Value = 256
        '
        'Label_BandwidthControl
        '
        Me.Label_BandwidthControl.AutoSize = True
        Me.Label_BandwidthControl.Location = New System.Drawing.Point(6, 40)
        Me.Label_BandwidthControl.Name = "Label_BandwidthControl"
        Me.Label_BandwidthControl.Size = New System.Drawing.Size(85, 13)
        Me.Label_BandwidthControl.TabIndex = 2
        Me.Label_BandwidthControl.Text = "Bandwidt (kb/s):"
        '
        'TB_Bandwidth
        '
        Me.TB_Bandwidth.Location = New System.Drawing.Point(142, 37)
        Me.TB_Bandwidth.Name = "TB_Bandwidth"
        Me.TB_Bandwidth.Size = New System.Drawing.Size(43, 20)
        Me.TB_Bandwidth.TabIndex = 1
        Me.TB_Bandwidth.Text = "10000"
        Me.TB_Bandwidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CB_BandwidthControl
        '
        Me.CB_BandwidthControl.AutoSize = True
        Me.CB_BandwidthControl.Location = New System.Drawing.Point(6, 19)
        Me.CB_BandwidthControl.Name = "CB_BandwidthControl"
        Me.CB_BandwidthControl.Size = New System.Drawing.Size(65, 17)
        Me.CB_BandwidthControl.TabIndex = 0
        Me.CB_BandwidthControl.Text = "Enabled"
        Me.CB_BandwidthControl.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.RB_ProtocolLPD)
        Me.GroupBox2.Controls.Add(Me.RB_ProtocolVCG)
        Me.GroupBox2.Controls.Add(Me.RB_ProtocolVCP)
        Me.GroupBox2.Controls.Add(Me.RB_ProtocolTCP)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 414)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(218, 110)
        Me.GroupBox2.TabIndex = 70
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Protocol"
        '
        'RB_ProtocolLPD
        '
        Me.RB_ProtocolLPD.AutoSize = True
        Me.RB_ProtocolLPD.Location = New System.Drawing.Point(6, 88)
        Me.RB_ProtocolLPD.Name = "RB_ProtocolLPD"
        Me.RB_ProtocolLPD.Size = New System.Drawing.Size(46, 17)
        Me.RB_ProtocolLPD.TabIndex = 3
        Me.RB_ProtocolLPD.TabStop = True
        Me.RB_ProtocolLPD.Text = "LPD"
        Me.RB_ProtocolLPD.UseVisualStyleBackColor = True
        '
        'RB_ProtocolVCG
        '
        Me.RB_ProtocolVCG.AutoSize = True
        Me.RB_ProtocolVCG.Location = New System.Drawing.Point(6, 65)
        Me.RB_ProtocolVCG.Name = "RB_ProtocolVCG"
        Me.RB_ProtocolVCG.Size = New System.Drawing.Size(141, 17)
        Me.RB_ProtocolVCG.TabIndex = 2
        Me.RB_ProtocolVCG.TabStop = True
        Me.RB_ProtocolVCG.Text = "Virtual Channel Gateway"
        Me.RB_ProtocolVCG.UseVisualStyleBackColor = True
        '
        'RB_ProtocolVCP
        '
        Me.RB_ProtocolVCP.AutoSize = True
        Me.RB_ProtocolVCP.Location = New System.Drawing.Point(6, 42)
        Me.RB_ProtocolVCP.Name = "RB_ProtocolVCP"
        Me.RB_ProtocolVCP.Size = New System.Drawing.Size(202, 17)
        Me.RB_ProtocolVCP.TabIndex = 1
        Me.RB_ProtocolVCP.TabStop = True
        Me.RB_ProtocolVCP.Text = "Virtual Channel Protocol (ICA or RDP)"
        Me.RB_ProtocolVCP.UseVisualStyleBackColor = True
        '
        'RB_ProtocolTCP
        '
        Me.RB_ProtocolTCP.AutoSize = True
        Me.RB_ProtocolTCP.Location = New System.Drawing.Point(6, 19)
        Me.RB_ProtocolTCP.Name = "RB_ProtocolTCP"
        Me.RB_ProtocolTCP.Size = New System.Drawing.Size(107, 17)
        Me.RB_ProtocolTCP.TabIndex = 0
        Me.RB_ProtocolTCP.TabStop = True
        Me.RB_ProtocolTCP.Text = "TCP/IP (sockets)"
        Me.RB_ProtocolTCP.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.CB_UseQueueManager)
        Me.GroupBox3.Controls.Add(Me.CB_UseEncryption)
        Me.GroupBox3.Location = New System.Drawing.Point(895, 414)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(154, 74)
        Me.GroupBox3.TabIndex = 71
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Port Settings"
        '
        'CB_UseQueueManager
        '
        Me.CB_UseQueueManager.AutoSize = True
        Me.CB_UseQueueManager.Location = New System.Drawing.Point(6, 43)
        Me.CB_UseQueueManager.Name = "CB_UseQueueManager"
        Me.CB_UseQueueManager.Size = New System.Drawing.Size(125, 17)
        Me.CB_UseQueueManager.TabIndex = 1
        Me.CB_UseQueueManager.Text = "Use Queue Manager"
        Me.CB_UseQueueManager.UseVisualStyleBackColor = True
        '
        'CB_UseEncryption
        '
        Me.CB_UseEncryption.AutoSize = True
        Me.CB_UseEncryption.Location = New System.Drawing.Point(6, 20)
        Me.CB_UseEncryption.Name = "CB_UseEncryption"
        Me.CB_UseEncryption.Size = New System.Drawing.Size(98, 17)
        Me.CB_UseEncryption.TabIndex = 1
        Me.CB_UseEncryption.Text = "Use Encryption"
        Me.CB_UseEncryption.UseVisualStyleBackColor = True
        '
        'label_TPPortsWarning
        '
        Me.label_TPPortsWarning.AutoSize = True
        Me.label_TPPortsWarning.BackColor = System.Drawing.Color.MistyRose
        Me.label_TPPortsWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_TPPortsWarning.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.label_TPPortsWarning.Location = New System.Drawing.Point(245, 23)
        Me.label_TPPortsWarning.Name = "label_TPPortsWarning"
        Me.label_TPPortsWarning.Size = New System.Drawing.Size(126, 13)
        Me.label_TPPortsWarning.TabIndex = 74
        Me.label_TPPortsWarning.Text = "Invalid regular expression"
        Me.label_TPPortsWarning.Visible = False
        '
        'pb_TPPortsWarning
        '
        Me.pb_TPPortsWarning.BackColor = System.Drawing.Color.MistyRose
        Me.pb_TPPortsWarning.Image = CType(resources.GetObject("pb_TPPortsWarning.Image"), System.Drawing.Image)
        Me.pb_TPPortsWarning.Location = New System.Drawing.Point(229, 21)
        Me.pb_TPPortsWarning.Name = "pb_TPPortsWarning"
        Me.pb_TPPortsWarning.Size = New System.Drawing.Size(16, 16)
        Me.pb_TPPortsWarning.TabIndex = 73
        Me.pb_TPPortsWarning.TabStop = False
        Me.pb_TPPortsWarning.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.TrackBar_PackageSize)
        Me.GroupBox4.Location = New System.Drawing.Point(236, 414)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(218, 110)
        Me.GroupBox4.TabIndex = 72
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Port Settings"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label5.Location = New System.Drawing.Point(156, 46)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 73
        Me.Label5.Text = "KByte"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label4.Location = New System.Drawing.Point(11, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(139, 13)
        Me.Label4.TabIndex = 73
        Me.Label4.Text = "32      64    128    256    512"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "Package Size:"
        '
        'TrackBar_PackageSize
        '
        Me.TrackBar_PackageSize.LargeChange = 1
        Me.TrackBar_PackageSize.Location = New System.Drawing.Point(6, 63)
        Me.TrackBar_PackageSize.Maximum = 5
        Me.TrackBar_PackageSize.Minimum = 1
        Me.TrackBar_PackageSize.Name = "TrackBar_PackageSize"
        Me.TrackBar_PackageSize.Size = New System.Drawing.Size(144, 45)
        Me.TrackBar_PackageSize.TabIndex = 73
        Me.TrackBar_PackageSize.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.TrackBar_PackageSize.Value = 2
        '
        'btn_ApplyChangestoAllPorts
        '
        Me.btn_ApplyChangestoAllPorts.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ApplyChangestoAllPorts.Location = New System.Drawing.Point(895, 502)
        Me.btn_ApplyChangestoAllPorts.Name = "btn_ApplyChangestoAllPorts"
        Me.btn_ApplyChangestoAllPorts.Size = New System.Drawing.Size(154, 23)
        Me.btn_ApplyChangestoAllPorts.TabIndex = 75
        Me.btn_ApplyChangestoAllPorts.Text = "Apply Changes to all Ports"
        Me.btn_ApplyChangestoAllPorts.UseVisualStyleBackColor = True
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1061, 24)
        Me.MenuStrip.TabIndex = 76
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshToolStripMenuItem, Me.ToolStripSeparator1, Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'RefreshToolStripMenuItem
        '
        Me.RefreshToolStripMenuItem.Image = CType(resources.GetObject("RefreshToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem"
        Me.RefreshToolStripMenuItem.ShortcutKeyDisplayString = "F5"
        Me.RefreshToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.RefreshToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.RefreshToolStripMenuItem.Text = "Refresh"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(129, 6)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'gb_Filter
        '
        Me.gb_Filter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gb_Filter.Controls.Add(Me.pb_TPPortsWarning)
        Me.gb_Filter.Controls.Add(Me.label_TPPortsWarning)
        Me.gb_Filter.Controls.Add(Me.TB_Search)
        Me.gb_Filter.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.gb_Filter.Location = New System.Drawing.Point(12, 27)
        Me.gb_Filter.Name = "gb_Filter"
        Me.gb_Filter.Size = New System.Drawing.Size(401, 46)
        Me.gb_Filter.TabIndex = 77
        Me.gb_Filter.TabStop = False
        Me.gb_Filter.Text = "Filter"
        '
        'GB_MSCluster
        '
        Me.GB_MSCluster.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GB_MSCluster.Controls.Add(Me.btn_Connect)
        Me.GB_MSCluster.Controls.Add(Me.TB_ServerAddress)
        Me.GB_MSCluster.Controls.Add(Me.CB_IsMSCluster)
        Me.GB_MSCluster.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GB_MSCluster.Location = New System.Drawing.Point(419, 27)
        Me.GB_MSCluster.Name = "GB_MSCluster"
        Me.GB_MSCluster.Size = New System.Drawing.Size(630, 46)
        Me.GB_MSCluster.TabIndex = 78
        Me.GB_MSCluster.TabStop = False
        Me.GB_MSCluster.Text = "Microsoft Cluster Support"
        '
        'TB_ServerAddress
        '
        Me.TB_ServerAddress.Enabled = False
        Me.TB_ServerAddress.Location = New System.Drawing.Point(236, 16)
        Me.TB_ServerAddress.Name = "TB_ServerAddress"
        Me.TB_ServerAddress.Size = New System.Drawing.Size(234, 20)
        Me.TB_ServerAddress.TabIndex = 72
        Me.TB_ServerAddress.Text = "Localhost"
        '
        'CB_IsMSCluster
        '
        Me.CB_IsMSCluster.AutoSize = True
        Me.CB_IsMSCluster.Location = New System.Drawing.Point(6, 19)
        Me.CB_IsMSCluster.Name = "CB_IsMSCluster"
        Me.CB_IsMSCluster.Size = New System.Drawing.Size(153, 17)
        Me.CB_IsMSCluster.TabIndex = 73
        Me.CB_IsMSCluster.Text = "Enable MS Cluster Support"
        Me.CB_IsMSCluster.UseVisualStyleBackColor = True
        '
        'Label_Help
        '
        Me.Label_Help.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Help.AutoSize = True
        Me.Label_Help.BackColor = System.Drawing.Color.White
        Me.Label_Help.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label_Help.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Help.ForeColor = System.Drawing.Color.Orange
        Me.Label_Help.Location = New System.Drawing.Point(943, 5)
        Me.Label_Help.Name = "Label_Help"
        Me.Label_Help.Size = New System.Drawing.Size(83, 15)
        Me.Label_Help.TabIndex = 79
        Me.Label_Help.Text = "Online Help"
        '
        'PB_Help
        '
        Me.PB_Help.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PB_Help.BackColor = System.Drawing.Color.White
        Me.PB_Help.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PB_Help.Image = CType(resources.GetObject("PB_Help.Image"), System.Drawing.Image)
        Me.PB_Help.Location = New System.Drawing.Point(1027, 4)
        Me.PB_Help.Name = "PB_Help"
        Me.PB_Help.Size = New System.Drawing.Size(24, 19)
        Me.PB_Help.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB_Help.TabIndex = 80
        Me.PB_Help.TabStop = False
        '
        'ShowTPPorts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1061, 536)
        Me.Controls.Add(Me.Label_Help)
        Me.Controls.Add(Me.PB_Help)
        Me.Controls.Add(Me.GB_MSCluster)
        Me.Controls.Add(Me.gb_Filter)
        Me.Controls.Add(Me.btn_ApplyChangestoAllPorts)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LV_TPPorts)
        Me.Controls.Add(Me.MenuStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "ShowTPPorts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TPPorts"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.TrackBar_Bandwidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.pb_TPPortsWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.TrackBar_PackageSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.gb_Filter.ResumeLayout(False)
        Me.gb_Filter.PerformLayout()
        Me.GB_MSCluster.ResumeLayout(False)
        Me.GB_MSCluster.PerformLayout()
        CType(Me.PB_Help, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LV_TPPorts As System.Windows.Forms.ListView
    Friend WithEvents PortName As System.Windows.Forms.ColumnHeader
    Friend WithEvents Protocol As System.Windows.Forms.ColumnHeader
    Friend WithEvents JobStatistic As System.Windows.Forms.ColumnHeader
    Friend WithEvents Bandwidth As System.Windows.Forms.ColumnHeader
    Friend WithEvents UseEncryption As System.Windows.Forms.ColumnHeader
    Friend WithEvents TB_Search As System.Windows.Forms.TextBox
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents btn_Connect As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label_BandwidthControl As System.Windows.Forms.Label
    Friend WithEvents TB_Bandwidth As System.Windows.Forms.TextBox
    Friend WithEvents CB_BandwidthControl As System.Windows.Forms.CheckBox
    Friend WithEvents TrackBar_Bandwidth As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_ProtocolLPD As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ProtocolVCG As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ProtocolVCP As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ProtocolTCP As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CB_UseQueueManager As System.Windows.Forms.CheckBox
    Friend WithEvents CB_UseEncryption As System.Windows.Forms.CheckBox
    Friend WithEvents label_TPPortsWarning As System.Windows.Forms.Label
    Friend WithEvents pb_TPPortsWarning As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TrackBar_PackageSize As System.Windows.Forms.TrackBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PackageSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents UseBilling As System.Windows.Forms.ColumnHeader
    Friend WithEvents DeleteErrJobs As System.Windows.Forms.ColumnHeader
    Friend WithEvents btn_ApplyChangestoAllPorts As System.Windows.Forms.Button
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gb_Filter As System.Windows.Forms.GroupBox
    Friend WithEvents GB_MSCluster As System.Windows.Forms.GroupBox
    Friend WithEvents TB_ServerAddress As System.Windows.Forms.TextBox
    Friend WithEvents CB_IsMSCluster As System.Windows.Forms.CheckBox
    Friend WithEvents Label_Help As System.Windows.Forms.Label
    Friend WithEvents PB_Help As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
