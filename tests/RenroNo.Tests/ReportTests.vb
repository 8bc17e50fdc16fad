Imports RenroNo

Public Class ReportTests

    Private Shared Sub Pump(Done As Func(Of Boolean))
        Dim Deadline = Date.Now.AddSeconds(60)
        Do Until Done() OrElse Date.Now > Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    <Fact>
    Public Sub ReportHoldsEveryTabAndEmbedsItsImages()
        Dim Form = ScanTests.ScannedForm1()
        Dim ReportPath = Path.Combine(Path.GetTempPath(), "renrono-report.mht")
        CreateReport.CreateTPDUReport(ReportPath)
        Dim Report = File.ReadAllText(ReportPath)

        Assert.Contains(Form.ComputerName.Text, Report)
        For Each List As ListView In {Form.LV_Hotfixes, Form.LV_Products, Form.LV_Services, Form.LV_Version, Form.LV_Processes, Form.LV_Dumps, Form.LV_Licenses}
            For Each Row As ListViewItem In List.Items
                Assert.Contains(Row.Text, Report)
            Next
        Next
        For Each Row As ListViewItem In Form.LV_Logging.Items
            Assert.Contains(Row.SubItems(1).Text, Report)
        Next

        ' Every image part decodes to a PNG, and every image the page shows is one of them.
        Dim Images = Report.Split({"Content-Location: file:///C:/res/"}, StringSplitOptions.None).Skip(1) _
            .Select(Function(Part) Part.Split({vbCrLf & vbCrLf}, 2, StringSplitOptions.None)) _
            .ToDictionary(Function(Part) Part(0), Function(Part) Convert.FromBase64String(Part(1).Split("-"c)(0).Trim()))
        Assert.Equal(Form.ImageList.Images.Count + 1, Images.Count)
        Assert.All(Images.Values, Sub(Png) Assert.Equal("PNG", Text.Encoding.ASCII.GetString(Png, 1, 3)))
        For Each Shown As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(Report, "IMG src=3D""file:///C:/res/([^""]+)""")
            Assert.Contains(Shown.Groups(1).Value, Images.Keys)
        Next
    End Sub

    <Fact>
    Public Sub PatternNarrowsTheVersionListAndAnInvalidOneWarns()
        Dim Form = ScanTests.ScannedForm1()
        Form.TabControl1.SelectedTab = Form.VersionTab
        Form.TB_Search.Text = "view\.dll$"
        Pump(Function() Form.LV_Version.Items.Count = 1)
        Assert.EndsWith("TPView.dll", Form.LV_Version.Items.Cast(Of ListViewItem).Single().Text)
        Assert.False(Form.label_VersionInfoWarning.Visible)

        Form.TB_Search.Text = "["
        Pump(Function() Form.label_VersionInfoWarning.Visible)
        Assert.True(Form.pb_VersionInfoWarning.Visible)
        Assert.Empty(Form.LV_Version.Items)

        Form.TB_Search.Text = ""
        Pump(Function() Form.LV_Version.Items.Count > 1)
        Assert.False(Form.label_VersionInfoWarning.Visible)
    End Sub
End Class
