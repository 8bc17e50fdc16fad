<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectToServer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConnectToServer))
        Me.btn_Connect = New System.Windows.Forms.Button()
        Me.TB_ServerAddress = New System.Windows.Forms.TextBox()
        Me.CB_IsMSCluster = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btn_Connect
        '
        Me.btn_Connect.Location = New System.Drawing.Point(257, 13)
        Me.btn_Connect.Name = "btn_Connect"
        Me.btn_Connect.Size = New System.Drawing.Size(72, 23)
        Me.btn_Connect.TabIndex = 68
        Me.btn_Connect.Text = "Connect"
        Me.btn_Connect.UseVisualStyleBackColor = True
        '
        'TB_ServerAddress
        '
        Me.TB_ServerAddress.Location = New System.Drawing.Point(12, 15)
        Me.TB_ServerAddress.Name = "TB_ServerAddress"
        Me.TB_ServerAddress.Size = New System.Drawing.Size(234, 20)
        Me.TB_ServerAddress.TabIndex = 69
        Me.TB_ServerAddress.Text = "Localhost"
        '
        'CB_IsMSCluster
        '
        Me.CB_IsMSCluster.AutoSize = True
        Me.CB_IsMSCluster.Location = New System.Drawing.Point(13, 42)
        Me.CB_IsMSCluster.Name = "CB_IsMSCluster"
        Me.CB_IsMSCluster.Size = New System.Drawing.Size(117, 17)
        Me.CB_IsMSCluster.TabIndex = 70
        Me.CB_IsMSCluster.Text = "MS Cluster Support"
        Me.CB_IsMSCluster.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Location = New System.Drawing.Point(12, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(308, 13)
        Me.Label1.TabIndex = 71
        Me.Label1.Text = "(Check this if the specified server belongs to a Microsoft Cluster)"
        '
        'ConnectToServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(341, 100)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CB_IsMSCluster)
        Me.Controls.Add(Me.TB_ServerAddress)
        Me.Controls.Add(Me.btn_Connect)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ConnectToServer"
        Me.Text = "ConnectToServer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Friend WithEvents btn_Connect As System.Windows.Forms.Button
    Friend WithEvents TB_ServerAddress As System.Windows.Forms.TextBox
    Friend WithEvents CB_IsMSCluster As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
