Public Class AboutBoxTests

    <Fact>
    Public Sub AboutBoxShowsTheProduct()
        Dim Box As New RenroNo.TPDU_AboutBox
        Box.Show()
        Assert.Equal("DalroTo Diagnostic Utility", Box.LabelProductName.Text)
        Assert.NotNull(Box.PB_Logo.Image)
        Box.Close()
    End Sub
End Class
