<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectProcesses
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectProcesses))
        Me.LV_SelectProcess = New RenroNo.ListViewDoubleBuffered()
        Me.SelectProcess_ProcessName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btn_SelectProcessAdd = New System.Windows.Forms.Button()
        Me.btn_SelectProcessCancel = New System.Windows.Forms.Button()
        Me.LabelComputerName_ListView = New System.Windows.Forms.Label()
        Me.CB_IncludePageHeap = New System.Windows.Forms.CheckBox()
        Me.Recommended = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.GBPageHeapInfo = New System.Windows.Forms.GroupBox()
        Me.LableInfo = New System.Windows.Forms.Label()
        Me.TB_ProcessName = New System.Windows.Forms.TextBox()
        Me.LabelProcessName = New System.Windows.Forms.Label()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBPageHeapInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'LV_SelectProcess
        '
        Me.LV_SelectProcess.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.SelectProcess_ProcessName})
        Me.LV_SelectProcess.DoubleBufferedPublic = True
        Me.LV_SelectProcess.HideSelection = False
        Me.LV_SelectProcess.Location = New System.Drawing.Point(12, 25)
        Me.LV_SelectProcess.MultiSelect = False
        Me.LV_SelectProcess.Name = "LV_SelectProcess"
        Me.LV_SelectProcess.Size = New System.Drawing.Size(396, 161)
        Me.LV_SelectProcess.TabIndex = 0
        Me.LV_SelectProcess.UseCompatibleStateImageBehavior = False
        Me.LV_SelectProcess.View = System.Windows.Forms.View.Details
        '
        'SelectProcess_ProcessName
        '
        Me.SelectProcess_ProcessName.Text = "Process Name"
        Me.SelectProcess_ProcessName.Width = 370
        '
        'btn_SelectProcessAdd
        '
        Me.btn_SelectProcessAdd.Enabled = False
        Me.btn_SelectProcessAdd.Location = New System.Drawing.Point(252, 205)
        Me.btn_SelectProcessAdd.Name = "btn_SelectProcessAdd"
        Me.btn_SelectProcessAdd.Size = New System.Drawing.Size(75, 23)
        Me.btn_SelectProcessAdd.TabIndex = 1
        Me.btn_SelectProcessAdd.Text = "Add"
        Me.btn_SelectProcessAdd.UseVisualStyleBackColor = True
        '
        'btn_SelectProcessCancel
        '
        Me.btn_SelectProcessCancel.Location = New System.Drawing.Point(333, 205)
        Me.btn_SelectProcessCancel.Name = "btn_SelectProcessCancel"
        Me.btn_SelectProcessCancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_SelectProcessCancel.TabIndex = 2
        Me.btn_SelectProcessCancel.Text = "Cancel"
        Me.btn_SelectProcessCancel.UseVisualStyleBackColor = True
        '
        'LabelComputerName_ListView
        '
        Me.LabelComputerName_ListView.AutoSize = True
        Me.LabelComputerName_ListView.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LabelComputerName_ListView.Location = New System.Drawing.Point(9, 9)
        Me.LabelComputerName_ListView.Name = "LabelComputerName_ListView"
        Me.LabelComputerName_ListView.Size = New System.Drawing.Size(201, 13)
        Me.LabelComputerName_ListView.TabIndex = 7
        Me.LabelComputerName_ListView.Text = "Select a process or service for monitoring"
        '
        'CB_IncludePageHeap
        '
        Me.CB_IncludePageHeap.AutoSize = True
        Me.CB_IncludePageHeap.Checked = True
        Me.CB_IncludePageHeap.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_IncludePageHeap.Location = New System.Drawing.Point(12, 233)
        Me.CB_IncludePageHeap.Name = "CB_IncludePageHeap"
        Me.CB_IncludePageHeap.Size = New System.Drawing.Size(118, 17)
        Me.CB_IncludePageHeap.TabIndex = 8
        Me.CB_IncludePageHeap.Text = "Include Page Heap"
        Me.CB_IncludePageHeap.UseVisualStyleBackColor = True
        '
        'Recommended
        '
        Me.Recommended.AutoSize = True
        Me.Recommended.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Recommended.Location = New System.Drawing.Point(128, 234)
        Me.Recommended.Name = "Recommended"
        Me.Recommended.Size = New System.Drawing.Size(85, 13)
        Me.Recommended.TabIndex = 9
        Me.Recommended.Text = "(Recommended)"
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
        'GBPageHeapInfo
        '
        Me.GBPageHeapInfo.Controls.Add(Me.PictureBox6)
        Me.GBPageHeapInfo.Controls.Add(Me.LableInfo)
        Me.GBPageHeapInfo.Location = New System.Drawing.Point(12, 256)
        Me.GBPageHeapInfo.Name = "GBPageHeapInfo"
        Me.GBPageHeapInfo.Size = New System.Drawing.Size(396, 47)
        Me.GBPageHeapInfo.TabIndex = 59
        Me.GBPageHeapInfo.TabStop = False
        '
        'LableInfo
        '
        Me.LableInfo.AutoSize = True
        Me.LableInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LableInfo.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LableInfo.Location = New System.Drawing.Point(39, 14)
        Me.LableInfo.Name = "LableInfo"
        Me.LableInfo.Size = New System.Drawing.Size(325, 26)
        Me.LableInfo.TabIndex = 1
        Me.LableInfo.Text = "Full heap verification uses a full page of memory for each allocation," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "its widespread use ca" & _
    "n cause system memory shortages."
        '
        'TB_ProcessName
        '
        Me.TB_ProcessName.Location = New System.Drawing.Point(12, 207)
        Me.TB_ProcessName.Name = "TB_ProcessName"
        Me.TB_ProcessName.Size = New System.Drawing.Size(234, 20)
        Me.TB_ProcessName.TabIndex = 60
        '
        'LabelProcessName
        '
        Me.LabelProcessName.AutoSize = True
        Me.LabelProcessName.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LabelProcessName.Location = New System.Drawing.Point(9, 191)
        Me.LabelProcessName.Name = "LabelProcessName"
        Me.LabelProcessName.Size = New System.Drawing.Size(76, 13)
        Me.LabelProcessName.TabIndex = 61
        Me.LabelProcessName.Text = "Process Name"
        '
        'SelectProcesses
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 315)
        Me.Controls.Add(Me.LabelProcessName)
        Me.Controls.Add(Me.TB_ProcessName)
        Me.Controls.Add(Me.GBPageHeapInfo)
        Me.Controls.Add(Me.Recommended)
        Me.Controls.Add(Me.CB_IncludePageHeap)
        Me.Controls.Add(Me.LabelComputerName_ListView)
        Me.Controls.Add(Me.btn_SelectProcessCancel)
        Me.Controls.Add(Me.btn_SelectProcessAdd)
        Me.Controls.Add(Me.LV_SelectProcess)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SelectProcesses"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Process"
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBPageHeapInfo.ResumeLayout(False)
        Me.GBPageHeapInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_SelectProcessAdd As System.Windows.Forms.Button
    Friend WithEvents btn_SelectProcessCancel As System.Windows.Forms.Button
    Friend WithEvents LabelComputerName_ListView As System.Windows.Forms.Label
    Friend WithEvents LV_SelectProcess As ListViewDoubleBuffered
    Friend WithEvents SelectProcess_ProcessName As System.Windows.Forms.ColumnHeader
    Friend WithEvents CB_IncludePageHeap As System.Windows.Forms.CheckBox
    Friend WithEvents Recommended As System.Windows.Forms.Label
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents GBPageHeapInfo As System.Windows.Forms.GroupBox
    Friend WithEvents LableInfo As System.Windows.Forms.Label
    Friend WithEvents TB_ProcessName As System.Windows.Forms.TextBox
    Friend WithEvents LabelProcessName As System.Windows.Forms.Label
End Class
