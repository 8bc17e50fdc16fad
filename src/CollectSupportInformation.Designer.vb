<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CollectSupportInformation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CollectSupportInformation))
        Me.CB_TPLogs = New System.Windows.Forms.CheckBox()
        Me.Btn_Collect = New System.Windows.Forms.Button()
        Me.CB_EventLogs = New System.Windows.Forms.CheckBox()
        Me.CB_TPDUReport = New System.Windows.Forms.CheckBox()
        Me.GB_SelectSupportInfo = New System.Windows.Forms.GroupBox()
        Me.PB_EventLogs = New System.Windows.Forms.PictureBox()
        Me.PB_TPLogs = New System.Windows.Forms.PictureBox()
        Me.PB_TPDUReport = New System.Windows.Forms.PictureBox()
        Me.GBPageHeapInfo = New System.Windows.Forms.GroupBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.LableInfo = New System.Windows.Forms.Label()
        Me.Progressbar_CollectSupportInfo = New System.Windows.Forms.ProgressBar()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.BackgroundWorker_Collect = New System.ComponentModel.BackgroundWorker()
        Me.GB_SelectSupportInfo.SuspendLayout()
        CType(Me.PB_EventLogs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_TPLogs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_TPDUReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBPageHeapInfo.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CB_TPLogs
        '
        Me.CB_TPLogs.AutoSize = True
        Me.CB_TPLogs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CB_TPLogs.Location = New System.Drawing.Point(10, 42)
        Me.CB_TPLogs.Name = "CB_TPLogs"
        Me.CB_TPLogs.Size = New System.Drawing.Size(113, 17)
        Me.CB_TPLogs.TabIndex = 0
        Me.CB_TPLogs.Text = "DalroTo Log Files"
        Me.CB_TPLogs.UseVisualStyleBackColor = True
        '
        'Btn_Collect
        '
        Me.Btn_Collect.Location = New System.Drawing.Point(333, 103)
        Me.Btn_Collect.Name = "Btn_Collect"
        Me.Btn_Collect.Size = New System.Drawing.Size(75, 23)
        Me.Btn_Collect.TabIndex = 1
        Me.Btn_Collect.Text = "Collect"
        Me.Btn_Collect.UseVisualStyleBackColor = True
        '
        'CB_EventLogs
        '
        Me.CB_EventLogs.AutoSize = True
        Me.CB_EventLogs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CB_EventLogs.Location = New System.Drawing.Point(10, 65)
        Me.CB_EventLogs.Name = "CB_EventLogs"
        Me.CB_EventLogs.Size = New System.Drawing.Size(189, 17)
        Me.CB_EventLogs.TabIndex = 2
        Me.CB_EventLogs.Text = "Event Logs (DalroTo Diagnostics)"
        Me.CB_EventLogs.UseVisualStyleBackColor = True
        '
        'CB_TPDUReport
        '
        Me.CB_TPDUReport.AutoSize = True
        Me.CB_TPDUReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CB_TPDUReport.Location = New System.Drawing.Point(10, 19)
        Me.CB_TPDUReport.Name = "CB_TPDUReport"
        Me.CB_TPDUReport.Size = New System.Drawing.Size(184, 17)
        Me.CB_TPDUReport.TabIndex = 3
        Me.CB_TPDUReport.Text = "DalroTo Diagnostic Utility Report"
        Me.CB_TPDUReport.UseVisualStyleBackColor = True
        '
        'GB_SelectSupportInfo
        '
        Me.GB_SelectSupportInfo.Controls.Add(Me.PB_EventLogs)
        Me.GB_SelectSupportInfo.Controls.Add(Me.PB_TPLogs)
        Me.GB_SelectSupportInfo.Controls.Add(Me.PB_TPDUReport)
        Me.GB_SelectSupportInfo.Controls.Add(Me.CB_TPDUReport)
        Me.GB_SelectSupportInfo.Controls.Add(Me.CB_TPLogs)
        Me.GB_SelectSupportInfo.Controls.Add(Me.CB_EventLogs)
        Me.GB_SelectSupportInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GB_SelectSupportInfo.Location = New System.Drawing.Point(12, 12)
        Me.GB_SelectSupportInfo.Name = "GB_SelectSupportInfo"
        Me.GB_SelectSupportInfo.Size = New System.Drawing.Size(285, 85)
        Me.GB_SelectSupportInfo.TabIndex = 4
        Me.GB_SelectSupportInfo.TabStop = False
        Me.GB_SelectSupportInfo.Text = "Include the following information"
        '
        'PB_EventLogs
        '
        Me.PB_EventLogs.Image = CType(resources.GetObject("PB_EventLogs.Image"), System.Drawing.Image)
        Me.PB_EventLogs.Location = New System.Drawing.Point(205, 66)
        Me.PB_EventLogs.Name = "PB_EventLogs"
        Me.PB_EventLogs.Size = New System.Drawing.Size(16, 16)
        Me.PB_EventLogs.TabIndex = 6
        Me.PB_EventLogs.TabStop = False
        Me.PB_EventLogs.Visible = False
        '
        'PB_TPLogs
        '
        Me.PB_TPLogs.Image = CType(resources.GetObject("PB_TPLogs.Image"), System.Drawing.Image)
        Me.PB_TPLogs.Location = New System.Drawing.Point(129, 43)
        Me.PB_TPLogs.Name = "PB_TPLogs"
        Me.PB_TPLogs.Size = New System.Drawing.Size(16, 16)
        Me.PB_TPLogs.TabIndex = 5
        Me.PB_TPLogs.TabStop = False
        Me.PB_TPLogs.Visible = False
        '
        'PB_TPDUReport
        '
        Me.PB_TPDUReport.Image = CType(resources.GetObject("PB_TPDUReport.Image"), System.Drawing.Image)
        Me.PB_TPDUReport.Location = New System.Drawing.Point(200, 19)
        Me.PB_TPDUReport.Name = "PB_TPDUReport"
        Me.PB_TPDUReport.Size = New System.Drawing.Size(16, 16)
        Me.PB_TPDUReport.TabIndex = 4
        Me.PB_TPDUReport.TabStop = False
        Me.PB_TPDUReport.Visible = False
        '
        'GBPageHeapInfo
        '
        Me.GBPageHeapInfo.Controls.Add(Me.PictureBox6)
        Me.GBPageHeapInfo.Controls.Add(Me.LableInfo)
        Me.GBPageHeapInfo.Location = New System.Drawing.Point(12, 145)
        Me.GBPageHeapInfo.Name = "GBPageHeapInfo"
        Me.GBPageHeapInfo.Size = New System.Drawing.Size(396, 48)
        Me.GBPageHeapInfo.TabIndex = 60
        Me.GBPageHeapInfo.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(9, 14)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox6.TabIndex = 58
        Me.PictureBox6.TabStop = False
        '
        'LableInfo
        '
        Me.LableInfo.AutoSize = True
        Me.LableInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LableInfo.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LableInfo.Location = New System.Drawing.Point(39, 20)
        Me.LableInfo.Name = "LableInfo"
        Me.LableInfo.Size = New System.Drawing.Size(341, 13)
        Me.LableInfo.TabIndex = 1
        Me.LableInfo.Text = "Support information will be saved as ZIP-Archive in the specified folder."
        '
        'Progressbar_CollectSupportInfo
        '
        Me.Progressbar_CollectSupportInfo.Location = New System.Drawing.Point(12, 103)
        Me.Progressbar_CollectSupportInfo.Name = "Progressbar_CollectSupportInfo"
        Me.Progressbar_CollectSupportInfo.Size = New System.Drawing.Size(285, 23)
        Me.Progressbar_CollectSupportInfo.TabIndex = 61
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(344, 31)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox2.TabIndex = 63
        Me.PictureBox2.TabStop = False
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.Filter = "Zip|*.zip"
        '
        'BackgroundWorker_Collect
        '
        Me.BackgroundWorker_Collect.WorkerReportsProgress = True
        '
        'CollectSupportInformation
        '
        Me.AcceptButton = Me.Btn_Collect
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(422, 205)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Progressbar_CollectSupportInfo)
        Me.Controls.Add(Me.GBPageHeapInfo)
        Me.Controls.Add(Me.GB_SelectSupportInfo)
        Me.Controls.Add(Me.Btn_Collect)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CollectSupportInformation"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Collect Support Information"
        Me.GB_SelectSupportInfo.ResumeLayout(False)
        Me.GB_SelectSupportInfo.PerformLayout()
        CType(Me.PB_EventLogs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_TPLogs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_TPDUReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBPageHeapInfo.ResumeLayout(False)
        Me.GBPageHeapInfo.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CB_TPLogs As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_Collect As System.Windows.Forms.Button
    Friend WithEvents CB_EventLogs As System.Windows.Forms.CheckBox
    Friend WithEvents CB_TPDUReport As System.Windows.Forms.CheckBox
    Friend WithEvents GB_SelectSupportInfo As System.Windows.Forms.GroupBox
    Friend WithEvents GBPageHeapInfo As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents LableInfo As System.Windows.Forms.Label
    Friend WithEvents Progressbar_CollectSupportInfo As System.Windows.Forms.ProgressBar
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PB_TPDUReport As System.Windows.Forms.PictureBox
    Friend WithEvents PB_EventLogs As System.Windows.Forms.PictureBox
    Friend WithEvents PB_TPLogs As System.Windows.Forms.PictureBox
    Friend WithEvents BackgroundWorker_Collect As System.ComponentModel.BackgroundWorker
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
End Class
