''' <summary>
''' Other half of this form; its controls and layout are in TPDU_AboutBox.Designer.vb. The texts
''' come from the assembly information.
''' </summary>
Public Class TPDU_AboutBox

    Private Sub TPDU_AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & My.Application.Info.Title
        LabelProductName.Text = My.Application.Info.ProductName
        LabelVersion.Text = "Version " & My.Application.Info.Version.ToString
        LabelCopyright.Text = My.Application.Info.Copyright
    End Sub
End Class
