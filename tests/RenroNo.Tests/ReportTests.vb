Imports RenroNo

''' <summary>
''' The main window's tests run alone: Mono's Windows Forms is not safe with two threads showing
''' forms at once.
''' </summary>
<CollectionDefinition("Main window", DisableParallelization:=True)>
Public Class MainWindowCollection
End Class

<Collection("Main window")>
Public Class ReportTests

    ''' <summary>
    ''' Posts to the thread that shows the form, as Application.Run's synchronization context does
    ''' (Mono's WindowsFormsSynchronizationContext posts to the first thread that made a control,
    ''' which may be another test's).
    ''' </summary>
    Private Class FormThreadContext
        Inherits Threading.SynchronizationContext
        Public Form As Form1
        Public Overrides Sub Post(d As Threading.SendOrPostCallback, state As Object)
            Form.BeginInvoke(d, state)
        End Sub
    End Class

    ''' <summary>
    ''' Shows the main window as the program starts it and waits for its scan. Before the first scan
    ''' two DalroTo files are laid into the machine's common files folder for the version list.
    ''' </summary>
    Private Shared Function ScannedForm1() As Form1
        Dim Form As Form1 = RenroNo.My.MyProject.Forms.Form1
        If Not Form.Visible Then
            Dim Folder = Path.Combine(Environment.GetEnvironmentVariable("CommonProgramW6432"), "DalroTo")
            Directory.CreateDirectory(Folder)
            For Each Name In {"TPSearchSample1.dll", "TPSearchSample2.dll"}
                File.Copy(GetType(Form1).Assembly.Location, Path.Combine(Folder, Name), True)
            Next
            Threading.SynchronizationContext.SetSynchronizationContext(New FormThreadContext With {.Form = Form})
            Form.Show()
        End If
        Pump(Function() Form.TSM_SaveReport.Enabled)
        Return Form
    End Function

    Private Shared Sub Pump(Done As Func(Of Boolean))
        Dim Deadline = Date.Now.AddSeconds(60)
        Do Until Done() OrElse Date.Now > Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    <Fact>
    Public Sub ReportHoldsEveryTabAndEmbedsItsImages()
        Dim Form = ScannedForm1()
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
        Dim Form = ScannedForm1()
        Form.TabControl1.SelectedTab = Form.VersionTab
        Assert.Equal(2, Form.LV_Version.Items.Cast(Of ListViewItem).Count(Function(Row) Row.Text.Contains("TPSearchSample")))

        Form.TB_Search.Text = "sample1\.dll$"
        Pump(Function() Form.LV_Version.Items.Count = 1)
        Assert.EndsWith("TPSearchSample1.dll", Form.LV_Version.Items.Cast(Of ListViewItem).Single().Text)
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
