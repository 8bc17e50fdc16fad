<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TPUsersReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TPUsersReport))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LableInfo = New System.Windows.Forms.Label()
        Me.rbtn_FilteredUsers = New System.Windows.Forms.RadioButton()
        Me.rbtn_CompleteUserList = New System.Windows.Forms.RadioButton()
        Me.btn_TPUsersReportChoose = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label_Size = New System.Windows.Forms.Label()
        Me.Label_Height = New System.Windows.Forms.Label()
        Me.CB_AutoSize = New System.Windows.Forms.CheckBox()
        Me.Label_WidthValue = New System.Windows.Forms.Label()
        Me.Label_Width = New System.Windows.Forms.Label()
        Me.Label_HeightValue = New System.Windows.Forms.Label()
        Me.btn_SaveUserList = New System.Windows.Forms.Button()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rbtn_AnonymousUserNames = New System.Windows.Forms.RadioButton()
        Me.rbtn_ShowUserNames = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.PB_TPUserReport = New System.Windows.Forms.PictureBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PB_TPUserReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.LableInfo)
        Me.GroupBox2.Controls.Add(Me.rbtn_FilteredUsers)
        Me.GroupBox2.Controls.Add(Me.rbtn_CompleteUserList)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GroupBox2.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(276, 92)
        Me.GroupBox2.TabIndex = 63
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "User List"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Location = New System.Drawing.Point(23, 76)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(218, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Creates a report based on your current filters."
        '
        'LableInfo
        '
        Me.LableInfo.AutoSize = True
        Me.LableInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LableInfo.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LableInfo.Location = New System.Drawing.Point(23, 39)
        Me.LableInfo.Name = "LableInfo"
        Me.LableInfo.Size = New System.Drawing.Size(138, 13)
        Me.LableInfo.TabIndex = 7
        Me.LableInfo.Text = "Creates a report of all users."
        '
        'rbtn_FilteredUsers
        '
        Me.rbtn_FilteredUsers.AutoSize = True
        Me.rbtn_FilteredUsers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbtn_FilteredUsers.Location = New System.Drawing.Point(6, 56)
        Me.rbtn_FilteredUsers.Name = "rbtn_FilteredUsers"
        Me.rbtn_FilteredUsers.Size = New System.Drawing.Size(87, 17)
        Me.rbtn_FilteredUsers.TabIndex = 6
        Me.rbtn_FilteredUsers.Text = "Filtered users"
        Me.rbtn_FilteredUsers.UseVisualStyleBackColor = True
        '
        'rbtn_CompleteUserList
        '
        Me.rbtn_CompleteUserList.AutoSize = True
        Me.rbtn_CompleteUserList.Checked = True
        Me.rbtn_CompleteUserList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbtn_CompleteUserList.Location = New System.Drawing.Point(6, 19)
        Me.rbtn_CompleteUserList.Name = "rbtn_CompleteUserList"
        Me.rbtn_CompleteUserList.Size = New System.Drawing.Size(107, 17)
        Me.rbtn_CompleteUserList.TabIndex = 5
        Me.rbtn_CompleteUserList.TabStop = True
        Me.rbtn_CompleteUserList.Text = "Complete user list"
        Me.rbtn_CompleteUserList.UseVisualStyleBackColor = True
        '
        'btn_TPUsersReportChoose
        '
        Me.btn_TPUsersReportChoose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn_TPUsersReportChoose.Location = New System.Drawing.Point(12, 31)
        Me.btn_TPUsersReportChoose.Name = "btn_TPUsersReportChoose"
        Me.btn_TPUsersReportChoose.Size = New System.Drawing.Size(87, 23)
        Me.btn_TPUsersReportChoose.TabIndex = 64
        Me.btn_TPUsersReportChoose.Text = "Choose Logo..."
        Me.btn_TPUsersReportChoose.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label_Size)
        Me.GroupBox1.Controls.Add(Me.Label_Height)
        Me.GroupBox1.Controls.Add(Me.CB_AutoSize)
        Me.GroupBox1.Controls.Add(Me.Label_WidthValue)
        Me.GroupBox1.Controls.Add(Me.btn_TPUsersReportChoose)
        Me.GroupBox1.Controls.Add(Me.Label_Width)
        Me.GroupBox1.Controls.Add(Me.Label_HeightValue)
        Me.GroupBox1.ForeColor = System.Drawing.Color.DarkOrange
        Me.GroupBox1.Location = New System.Drawing.Point(12, 135)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(387, 78)
        Me.GroupBox1.TabIndex = 65
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Custom Logo"
        '
        'Label_Size
        '
        Me.Label_Size.AutoSize = True
        Me.Label_Size.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label_Size.Location = New System.Drawing.Point(110, 16)
        Me.Label_Size.Name = "Label_Size"
        Me.Label_Size.Size = New System.Drawing.Size(30, 13)
        Me.Label_Size.TabIndex = 73
        Me.Label_Size.Text = "Size:"
        '
        'Label_Height
        '
        Me.Label_Height.AutoSize = True
        Me.Label_Height.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label_Height.Location = New System.Drawing.Point(135, 31)
        Me.Label_Height.Name = "Label_Height"
        Me.Label_Height.Size = New System.Drawing.Size(41, 13)
        Me.Label_Height.TabIndex = 69
        Me.Label_Height.Text = "Height:"
        '
        'CB_AutoSize
        '
        Me.CB_AutoSize.AutoSize = True
        Me.CB_AutoSize.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CB_AutoSize.Location = New System.Drawing.Point(232, 47)
        Me.CB_AutoSize.Name = "CB_AutoSize"
        Me.CB_AutoSize.Size = New System.Drawing.Size(66, 17)
        Me.CB_AutoSize.TabIndex = 68
        Me.CB_AutoSize.Text = "Autosize"
        Me.CB_AutoSize.UseVisualStyleBackColor = True
        Me.CB_AutoSize.Visible = False
        '
        'Label_WidthValue
        '
        Me.Label_WidthValue.AutoSize = True
        Me.Label_WidthValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_WidthValue.Location = New System.Drawing.Point(182, 48)
        Me.Label_WidthValue.Name = "Label_WidthValue"
        Me.Label_WidthValue.Size = New System.Drawing.Size(25, 13)
        Me.Label_WidthValue.TabIndex = 72
        Me.Label_WidthValue.Text = "128"
        '
        'Label_Width
        '
        Me.Label_Width.AutoSize = True
        Me.Label_Width.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label_Width.Location = New System.Drawing.Point(135, 48)
        Me.Label_Width.Name = "Label_Width"
        Me.Label_Width.Size = New System.Drawing.Size(38, 13)
        Me.Label_Width.TabIndex = 70
        Me.Label_Width.Text = "Width:"
        '
        'Label_HeightValue
        '
        Me.Label_HeightValue.AutoSize = True
        Me.Label_HeightValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_HeightValue.Location = New System.Drawing.Point(182, 31)
        Me.Label_HeightValue.Name = "Label_HeightValue"
        Me.Label_HeightValue.Size = New System.Drawing.Size(25, 13)
        Me.Label_HeightValue.TabIndex = 71
        Me.Label_HeightValue.Text = "128"
        '
        'btn_SaveUserList
        '
        Me.btn_SaveUserList.Location = New System.Drawing.Point(514, 219)
        Me.btn_SaveUserList.Name = "btn_SaveUserList"
        Me.btn_SaveUserList.Size = New System.Drawing.Size(87, 23)
        Me.btn_SaveUserList.TabIndex = 66
        Me.btn_SaveUserList.Text = "Save As..."
        Me.btn_SaveUserList.UseVisualStyleBackColor = True
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.Filter = "DalroTo User Report|*.mht|CSV|*.csv"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.rbtn_AnonymousUserNames)
        Me.GroupBox3.Controls.Add(Me.rbtn_ShowUserNames)
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GroupBox3.Location = New System.Drawing.Point(288, 19)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(295, 92)
        Me.GroupBox3.TabIndex = 67
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "User Names"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label3.Location = New System.Drawing.Point(23, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(265, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Hides any user related information exept the users SID,"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(23, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(229, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Include users Display- and SAMAccount name."
        '
        'rbtn_AnonymousUserNames
        '
        Me.rbtn_AnonymousUserNames.AutoSize = True
        Me.rbtn_AnonymousUserNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbtn_AnonymousUserNames.Location = New System.Drawing.Point(6, 56)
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
        Me.rbtn_ShowUserNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbtn_ShowUserNames.Location = New System.Drawing.Point(6, 19)
        Me.rbtn_ShowUserNames.Name = "rbtn_ShowUserNames"
        Me.rbtn_ShowUserNames.Size = New System.Drawing.Size(109, 17)
        Me.rbtn_ShowUserNames.TabIndex = 3
        Me.rbtn_ShowUserNames.TabStop = True
        Me.rbtn_ShowUserNames.Text = "Show user names"
        Me.rbtn_ShowUserNames.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GroupBox3)
        Me.GroupBox4.Controls.Add(Me.GroupBox2)
        Me.GroupBox4.ForeColor = System.Drawing.Color.DarkOrange
        Me.GroupBox4.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(589, 117)
        Me.GroupBox4.TabIndex = 64
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Report Options"
        '
        'PB_TPUserReport
        '
        Me.PB_TPUserReport.Image = CType(resources.GetObject("PB_TPUserReport.Image"), System.Drawing.Image)
        Me.PB_TPUserReport.Location = New System.Drawing.Point(6, 19)
        Me.PB_TPUserReport.Name = "PB_TPUserReport"
        Me.PB_TPUserReport.Size = New System.Drawing.Size(184, 53)
        Me.PB_TPUserReport.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PB_TPUserReport.TabIndex = 67
        Me.PB_TPUserReport.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.PB_TPUserReport)
        Me.GroupBox5.ForeColor = System.Drawing.Color.DarkOrange
        Me.GroupBox5.Location = New System.Drawing.Point(405, 135)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(196, 78)
        Me.GroupBox5.TabIndex = 66
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Preview"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog"
        '
        'TPUsersReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(613, 253)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.btn_SaveUserList)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "TPUsersReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Save User Report"
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.GroupBox3.ResumeLayout(false)
        Me.GroupBox3.PerformLayout
        Me.GroupBox4.ResumeLayout(false)
        CType(Me.PB_TPUserReport,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBox5.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents btn_TPUsersReportChoose As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btn_SaveUserList As Button
    Friend WithEvents rbtn_FilteredUsers As RadioButton
    Friend WithEvents rbtn_CompleteUserList As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents LableInfo As Label
    Friend WithEvents SaveFileDialog As SaveFileDialog
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents rbtn_AnonymousUserNames As RadioButton
    Friend WithEvents rbtn_ShowUserNames As RadioButton
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents PB_TPUserReport As PictureBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents OpenFileDialog As OpenFileDialog
    Friend WithEvents CB_AutoSize As CheckBox
    Friend WithEvents Label_WidthValue As Label
    Friend WithEvents Label_HeightValue As Label
    Friend WithEvents Label_Width As Label
    Friend WithEvents Label_Height As Label
    Friend WithEvents Label_Size As Label
End Class
