Imports RenroNo

''' <summary>
''' Tests that reuse the scanned main window from ScanTests. They cover the exported report, the
''' search box of the version tab and the Collect Support Information dialog. Each one presses
''' controls and lets this thread handle window messages until the expected state appears.
''' </summary>
Public Class ReportTests

    <Fact>
    Public Sub ReportHoldsEveryTabAndEmbedsItsImages()
        Dim Form = ScanTests.ScannedForm1()
        ' The report is written into the folder that the RENRONO_MACHINE variable names, so the
        ' test reads back exactly the file the call just produced.
        Dim ReportPath = Path.Combine(Environment.GetEnvironmentVariable("RENRONO_MACHINE"), "renrono-report.mht")
        CreateReport.CreateTPDUReport(ReportPath)
        Dim Report = File.ReadAllText(ReportPath)
        ' UTF-8 as the HTML part declares, and the MIME header first.
        Assert.Equal(AscW("M"c), File.ReadAllBytes(ReportPath)(0))
        Assert.Contains("charset=""utf-8""", Report)

        ' Only each row's Text is checked, which is its first column, so later columns of these
        ' lists may be missing from the report without failing the test.
        Assert.Contains(Form.ComputerName.Text, Report)
        For Each List As ListView In {Form.LV_Hotfixes, Form.LV_Products, Form.LV_Services, Form.LV_Version, Form.LV_Processes, Form.LV_Dumps, Form.LV_Licenses}
            For Each Row As ListViewItem In List.Items
                Assert.Contains(Row.Text, Report)
            Next
        Next
        ' Logging rows are matched on their second column rather than their first.
        For Each Row As ListViewItem In Form.LV_Logging.Items
            Assert.Contains(Row.SubItems(1).Text, Report)
        Next

        ' Every image part decodes to a PNG, and every image the page shows is one of them.
        Dim Images = Report.Split({"Content-Location: file:///C:/res/"}, StringSplitOptions.None).Skip(1) _
            .Select(Function(Part) Part.Split({vbCrLf & vbCrLf}, 2, StringSplitOptions.None)) _
            .ToDictionary(Function(Part) Part(0), Function(Part) Convert.FromBase64String(Part(1).Split("-"c)(0).Trim()))
        Assert.Equal(Form.ImageList.Images.Count + 1, Images.Count)
        ' A PNG signature begins with one non-ASCII byte followed by the letters P, N and G, so
        ' bytes 1 to 3 are read and byte 0 is skipped.
        Assert.All(Images.Values, Sub(Png) Assert.Equal("PNG", Text.Encoding.ASCII.GetString(Png, 1, 3)))
        ' The page body is quoted-printable, so each equals sign in src= appears as =3D. Every
        ' image the page refers to must have a part in Images.
        For Each Shown As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(Report, "IMG src=3D""file:///C:/res/([^""]+)""")
            Assert.Contains(Shown.Groups(1).Value, Images.Keys)
        Next
    End Sub

    <Fact>
    Public Sub PatternNarrowsTheVersionListAndAnInvalidOneWarns()
        Dim Form = ScanTests.ScannedForm1()
        ' The version tab is selected first so that the search box filters the version list.
        Form.TabControl1.SelectedTab = Form.VersionTab
        ' The search text is a regular expression: the escaped dot matches a literal dot, and $
        ' anchors the match at the end of the row text.
        Form.TB_Search.Text = "view\.dll$"
        ' Filtering does not finish synchronously, so messages are pumped until exactly one row
        ' remains; Single below fails if any other count is left.
        ScanTests.Pump(Function() Form.LV_Version.Items.Count = 1)
        Assert.EndsWith("TPView.dll", Form.LV_Version.Items.Cast(Of ListViewItem).Single().Text)
        Assert.False(Form.label_VersionInfoWarning.Visible)

        ' An unclosed bracket is not a valid regular expression. It must show the warning label
        ' and its picture box and leave the list empty, not throw.
        Form.TB_Search.Text = "["
        ScanTests.Pump(Function() Form.label_VersionInfoWarning.Visible)
        Assert.True(Form.pb_VersionInfoWarning.Visible)
        Assert.Empty(Form.LV_Version.Items)

        ' Clearing the pattern must bring back more than one row and hide the warning again.
        Form.TB_Search.Text = ""
        ScanTests.Pump(Function() Form.LV_Version.Items.Count > 1)
        Assert.False(Form.label_VersionInfoWarning.Visible)
    End Sub

    <Fact>
    Public Sub SupportInformationWithItsDefaultChoicesHoldsTheReportAndTheLogFiles()
        Dim Form = ScanTests.ScannedForm1()
        ' The test machine's log folder, which another test may have moved.
        Form.TPLogDir = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\DalroTo\Logs"
        ' The new random folder holds nothing else, so the Single call further down finds only the
        ' ZIP that was saved there.
        Dim Folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim Dialog As CollectSupportInformation = RenroNo.My.MyProject.Forms.CollectSupportInformation
        Dialog.SaveFileDialog.InitialDirectory = Folder
        ' Presses Collect once, then Save in the dialog that asks where the ZIP goes.
        Dim Collected = False
        ' The timer fires on this thread while the dialog runs. The Collected flag makes sure
        ' Collect is pressed only once, while a save dialog is answered on every tick that finds
        ' one.
        Dim Clicker As New Timer With {.Interval = 200, .Enabled = True}
        AddHandler Clicker.Tick, Sub()
                                     If Dialog.Visible And Not Collected Then Collected = True : Dialog.Btn_Collect.PerformClick()
                                     ' The save dialog is found by its type name, and its
                                     ' AcceptButton is pressed, which means Save.
                                     Dim SaveAs = Application.OpenForms.Cast(Of Windows.Forms.Form).FirstOrDefault(Function(F) F.GetType().Name = "DialogForm")
                                     If SaveAs IsNot Nothing Then SaveAs.AcceptButton.PerformClick()
                                 End Sub
        ' A box toggled while the worker runs leaves Collect disabled.
        Dim CollectEnabled As Boolean = True
        ' When progress reaches 100, the handler unticks and reticks a log box, then records
        ' whether Collect became enabled again.
        AddHandler Dialog.BackgroundWorker_Collect.ProgressChanged, Sub(Sender, e)
                                                                        If e.ProgressPercentage < 100 Then Return
                                                                        Dialog.CB_TPLogs.Checked = False
                                                                        Dialog.CB_TPLogs.Checked = True
                                                                        CollectEnabled = Dialog.Btn_Collect.Enabled
                                                                    End Sub
        ' The timer and progress handlers do their work while this click runs. The timer is
        ' disposed once the click returns.
        Form.CollectSupportInformationToolStripMenuItem.PerformClick()
        Clicker.Dispose()
        Assert.False(CollectEnabled)

        Using Zip As New IO.Compression.ZipArchive(File.OpenRead(Directory.GetFiles(Folder).Single()))
            Dim Names = Zip.Entries.Select(Function(Entry) Entry.Name).OrderBy(Function(Name) Name).ToList()
            Dim Report = Names.Single(Function(Name) Name.EndsWith(".mht"))
            Assert.Contains(Form.ComputerName.Text, New StreamReader(Zip.GetEntry(Report).Open()).ReadToEnd())
            ' Apart from the report, the ZIP must hold exactly the files of the log folder by
            ' name. Both sides are sorted the same way so that the order of entries does not
            ' matter.
            Assert.Equal(Directory.GetFiles(Form.TPLogDir).Select(Function(F) Path.GetFileName(F)).OrderBy(Function(Name) Name), Names.Where(Function(Name) Name <> Report))
        End Using
    End Sub

    ''' <summary>
    ''' Runs Collect Support Information: presses Collect, closes each message box and cancels a
    ''' save dialog. Returns the titles of the message boxes and whether a save dialog was offered.
    ''' </summary>
    Private Shared Function CollectWithMessages(Form As RenroNo.Form1, ByRef SaveOffered As Boolean) As List(Of String)
        Dim Dialog As CollectSupportInformation = RenroNo.My.MyProject.Forms.CollectSupportInformation
        Dim Messages As New List(Of String)
        Dim Offered = False
        Dim Collected = False
        ' Polls every 200 ms on this thread. Collect is pressed once; each message box is read and
        ' closed, and each save dialog is cancelled.
        Dim Clicker As New Timer With {.Interval = 200, .Enabled = True}
        AddHandler Clicker.Tick, Sub()
                                     If Dialog.Visible And Not Collected Then Collected = True : Dialog.Btn_Collect.PerformClick()
                                     ' The open forms are copied to a list first, because closing
                                     ' a form while walking Application.OpenForms would change the
                                     ' collection being enumerated.
                                     For Each Shown In Application.OpenForms.Cast(Of Windows.Forms.Form).ToList()
                                         If Shown.GetType().Name = "MessageBoxForm" Then Messages.Add(Shown.Text) : Shown.Close()
                                         If Shown.GetType().Name = "DialogForm" Then Offered = True : Shown.CancelButton.PerformClick()
                                     Next
                                 End Sub
        Form.CollectSupportInformationToolStripMenuItem.PerformClick()
        Clicker.Dispose()
        ' A Visual Basic lambda cannot capture a ByRef parameter, so the timer sets the local
        ' Offered, which is copied out after the click returns.
        SaveOffered = Offered
        Return Messages
    End Function

    <Fact>
    Public Sub FailedCollectionIsReportedAndOffersNoZip()
        Dim Form = ScanTests.ScannedForm1()
        ' A log folder that does not exist makes the collection fail.
        Form.TPLogDir = Path.Combine(Environment.GetEnvironmentVariable("RENRONO_MACHINE"), "NoSuchLogFolder")
        Dim SaveOffered As Boolean
        Dim Messages = CollectWithMessages(Form, SaveOffered)
        ' The real log folder is restored before the asserts, so a failing assert does not leave
        ' the shared window pointing at the missing folder.
        Form.TPLogDir = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\DalroTo\Logs"
        Assert.False(SaveOffered)
        Assert.Single(Messages)
        ' No ZIP named in the program's date pattern may remain in the Temp folder after a failed
        ' run.
        Assert.Empty(Directory.GetFiles(My.Computer.FileSystem.SpecialDirectories.Temp, "*(Date_*.zip"))
    End Sub

    <Fact>
    Public Sub LogFileThatCannotEvenBeCopiedIsReportedAndTheCollectionGoesOn()
        Dim Form = ScanTests.ScannedForm1()
        Form.TPLogDir = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\DalroTo\Logs"
        Dim SaveOffered As Boolean
        Dim Messages As List(Of String)
        ' Held open by a program that shares it with no one.
        Using Logger As New FileStream(Path.Combine(Form.TPLogDir, "TPRDP.log"), FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Messages = CollectWithMessages(Form, SaveOffered)
        End Using
        ' Exactly one message reports the locked file, and a save dialog is still offered because
        ' the collection went on.
        Assert.Single(Messages)
        Assert.True(SaveOffered)
    End Sub
End Class
