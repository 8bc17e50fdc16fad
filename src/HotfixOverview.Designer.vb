<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HotfixOverview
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LV_HotfixOverview = New ListViewDoubleBuffered()
        Me.ColumnHotfixID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnInstalledOn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'LV_HotfixOverview
        '
        Me.LV_HotfixOverview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHotfixID, Me.ColumnDescription, Me.ColumnInstalledOn})
        Me.LV_HotfixOverview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_HotfixOverview.FullRowSelect = True
        Me.LV_HotfixOverview.Name = "LV_HotfixOverview"
        Me.LV_HotfixOverview.TabIndex = 0
        Me.LV_HotfixOverview.View = System.Windows.Forms.View.Details
        '
        'ColumnHotfixID
        '
        Me.ColumnHotfixID.Text = "Hotfix"
        Me.ColumnHotfixID.Width = 100
        '
        'ColumnDescription
        '
        Me.ColumnDescription.Text = "Description"
        Me.ColumnDescription.Width = 150
        '
        'ColumnInstalledOn
        '
        Me.ColumnInstalledOn.Text = "Installed On"
        Me.ColumnInstalledOn.Width = 100
        '
        'HotfixOverview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 361)
        Me.Controls.Add(Me.LV_HotfixOverview)
        Me.Name = "HotfixOverview"
        Me.Text = "Installed Updates"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LV_HotfixOverview As ListViewDoubleBuffered
    Friend WithEvents ColumnHotfixID As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnInstalledOn As System.Windows.Forms.ColumnHeader
End Class
