''' <summary>
''' The main window as the program starts it on the test machine (Windows 6.3 Server with the
''' DalroTo Engine, AutoConnect, Transport, the License Server and a dalrotia Connector).
''' </summary>
Public Class ScanTests

    ''' <summary>
    ''' Shows Form1, whose Load starts the scan, and waits until the scan has completed. Its
    ''' BackgroundWorker reports to this thread, as to the program's UI thread.
    ''' </summary>
    Friend Shared Function ScannedForm1() As RenroNo.Form1
        ' Without a context on this thread, a BackgroundWorker raises its progress and completion
        ' events on pool threads, not inside the DoEvents loop below.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' The My.Forms default instance returns the same window on every call until it is
        ' disposed. Each test therefore shares one scanned window, and the scan runs again only
        ' after a test has closed it.
        Dim Form As RenroNo.Form1 = RenroNo.My.MyProject.Forms.Form1
        Form.Show()
        Dim Deadline As Date = Now.AddMinutes(2)
        ' The Rescan item is disabled while a scan runs, so its return to enabled marks the end of
        ' the scan. After two minutes the window is returned anyway, and the test's asserts report
        ' what is missing.
        Do Until Form.TSM_Rescan.Enabled Or Now > Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return Form
    End Function

    ''' <summary>
    ''' Lets this thread handle the window's messages, as the program's UI thread does, until Done
    ''' holds or a minute has passed.
    ''' </summary>
    Friend Shared Sub Pump(Done As Func(Of Boolean))
        ' Pump never fails on a timeout; the caller's next assert does.
        Dim Deadline = Date.Now.AddSeconds(60)
        Do Until Done() OrElse Date.Now > Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Shared Function Texts(List As ListView) As String()
        ' Each row becomes its columns joined by a bar. For example, a row with the columns A, B
        ' and C gives "A|B|C".
        Return List.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
    End Function

    <Fact>
    Public Sub ScanFillsSystemInformationProductsServicesAndVersions()
        Dim Form = ScannedForm1()
        Assert.Equal({"6.3", "9600", "AMD64"}, {Form.ServicePack.Text, Form.Build.Text, Form.Architecture.Text})
        Assert.EndsWith("\Windows\system32\spool\PRINTERS", Form.SpoolDirectory.Text)
        Assert.Contains(Texts(Form.LV_Products), Function(r) r.StartsWith("DalroTo Engine|64bit|13.0.4.112"))
        ' Cutting at the last bar drops the final column. For example, "X|Running|Auto" becomes
        ' "X|Running", so the test checks the name and state whatever the last column holds.
        Assert.Contains("DalroTo Transport Service|Running", Texts(Form.LV_Services).Select(Function(r) r.Substring(0, r.LastIndexOf("|"))))
        Assert.Contains(Texts(Form.LV_Version), Function(r) r.Contains("DalroTo Engine\/TPView.dll|13.0.4.112|"))
        ' The image keys are checked by position, so index 19 must hold this key.
        Assert.Equal("Checkmark.png", Form.ImageList.Images.Keys(19))
    End Sub

    <Fact>
    Public Sub RestartSelectedServiceStartsAStoppedService()
        Dim Form = ScannedForm1()
        Using Transport As New System.ServiceProcess.ServiceController With {.ServiceName = "TPTransport"}
            ' The service is stopped first, so a passing restart has to start it rather than find
            ' it already running.
            If Transport.Status = System.ServiceProcess.ServiceControllerStatus.Running Then Transport.Stop()
        End Using
        Form.TabControl1.SelectedTab = Form.DalroToLoggingTab
        Form.LV_Services.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "DalroTo Transport Service").Selected = True
        Form.btnRestartService.PerformClick()
        ' The restart finishes asynchronously; the status text marks when it is done.
        Pump(Function() Form.TS_LabelStatus.Text = "DalroTo Transport Service restarted")
        Assert.Contains("DalroTo Transport Service|Running", Texts(Form.LV_Services).Select(Function(r) r.Substring(0, r.LastIndexOf("|"))))
    End Sub

    <Fact>
    Public Sub ClosingDuringTheScanIsPutOffUntilItHasEnded()
        Dim Form = ScannedForm1()
        ' Rescan starts a new scan, so the Close right after it arrives while the scan runs.
        Form.TSM_Rescan.PerformClick()
        Form.Close()
        ' Right after Close, the window is still visible and the scan is still running, so the
        ' close has been put off.
        Assert.True(Form.Visible And Not Form.TSM_Rescan.Enabled)
        ' Once the scan ends, the put-off close goes ahead and disposes the window, and the Rescan
        ' item is enabled again.
        Pump(Function() Form.IsDisposed)
        Assert.True(Form.IsDisposed And Form.TSM_Rescan.Enabled)
    End Sub

    <Fact>
    Public Sub RecommendedUpdatesFollowTheServicingPackages()
        Dim Rows = Texts(ScannedForm1().LV_Hotfixes)
        ' Exactly two rows, in this order; each row's first two columns are fixed.
        Assert.Equal(2, Rows.Length)
        Assert.StartsWith("KB2955164|Yes|", Rows(0))
        Assert.StartsWith("KB3013769|No|", Rows(1))
    End Sub

    <Fact>
    Public Sub DalrotiaConnectorBringsTheEzeepTabAndTheBlueColour()
        Dim Form = ScannedForm1()
        Assert.Contains(Form.ezeepBlueTab, Form.TabControl1.TabPages.Cast(Of TabPage))
        Assert.Equal("3f2a9c1e-7b4d-4e8a-9f10-2c6d8e4b1a57", Form.Label_ezpUserGUIDValue.Text)
        Assert.Equal("a81c4e2f-5d3b-4c7a-8e69-1f0b2d3c4e5f", Form.Label_ezpOUGUIDValue.Text)
        Assert.Equal("Not available", Form.Label_ezeepStatusValue.Text)
        Assert.Equal(Color.FromArgb(18, 156, 194), Form.CorporateColor)
    End Sub

    <Fact>
    Public Sub PortMonitorBringsTheConfigurationTabWhoseButtonListsThePorts()
        Dim Form = ScannedForm1()
        Assert.Contains(Form.DalroToConfigurationTab, Form.TabControl1.TabPages.Cast(Of TabPage))
        Form.TabControl1.SelectedTab = Form.DalroToConfigurationTab
        Form.btn_ShowTPPorts.PerformClick()
        ' The button shows the default instance of the ports window, which is read here and closed
        ' at the end.
        Dim Ports As RenroNo.ShowTPPorts = RenroNo.My.MyProject.Forms.ShowTPPorts
        Dim Rows = Ports.LV_TPPorts.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(1).Text & "|" & i.SubItems(2).Text).ToArray()
        Assert.Equal({"ThinPort:|TCP/IP|1024", "ThinPort_LPD:|LPD|Disabled", "TPVC_Gateway:|VCG|Disabled"}, Rows)
        Ports.Close()
    End Sub

    <Fact>
    Public Sub InstalledHotfixesComeFromWMIAndAMissingRepositoryLeavesNone()
        ' GetHotFixes is shared and fills the shared HFCollection directly, without needing the
        ' window.
        RenroNo.MSHotFixes.GetHotFixes()
        Dim HF = RenroNo.MSHotFixes.HFCollection.Single(Function(h) h.HFID = "KB2493115")
        Assert.Equal({"Hotfix", "3/14/2016"}, {HF.HFDescription, HF.HFInstalledOn})
        Assert.Contains("2493115", HF.HFLink)

        Dim Repository = Environment.GetEnvironmentVariable("WMI_REPOSITORY")
        ' WMI_REPOSITORY points the test machine's WMI at a folder. The temp folder holds no
        ' repository, and the original value is put back in Finally even if the call throws.
        Environment.SetEnvironmentVariable("WMI_REPOSITORY", Path.GetTempPath())
        Try
            RenroNo.MSHotFixes.GetHotFixes()
        Finally
            Environment.SetEnvironmentVariable("WMI_REPOSITORY", Repository)
        End Try
        Assert.Empty(RenroNo.MSHotFixes.HFCollection)
        ' The failure is not thrown: it empties the collection and appears on the main window's
        ' error label with the method's name.
        Assert.StartsWith("Error: [GetHotFixes]", RenroNo.My.MyProject.Forms.Form1.TS_TPLoggingError.Text)
    End Sub

    <Fact>
    Public Sub ShowAllUpdatesListsTheInstalledHotfixes()
        Dim Link = ScannedForm1().LLabel_ShowAllUpdates
        ' An earlier test may have emptied the list the scan read.
        RenroNo.MSHotFixes.GetHotFixes()
        ' OnLinkClicked is protected, so reflection calls it with the label's first link, as a
        ' user's click would.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Link, {New LinkLabelLinkClickedEventArgs(Link.Links(0))})
        Dim Overview = RenroNo.My.MyProject.Forms.HotfixOverview
        Assert.True(Overview.Visible)
        Assert.Equal({"KB2493115|Hotfix|3/14/2016", "KB2647753|Update|3/14/2016", "KB976902|Update|11/21/2010"}, Texts(Overview.LV_HotfixOverview))
        Overview.Close()
    End Sub

    <Fact>
    Public Sub ProductAfterAnUnreadableUninstallKeyKeepsItsOwnVersion()
        Dim Form = ScannedForm1()
        ' The key is opened writable so that a subkey can be added and removed under it.
        Dim Uninstall = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall", True)
        ' The display name is stored as binary instead of a string, which makes reading it as text
        ' fail.
        Uninstall.CreateSubKey("{00000000-bad0-0000-0000-000000000000}").SetValue("DisplayName", New Byte() {68, 84}, Microsoft.Win32.RegistryValueKind.Binary)
        Try
            RenroNo.Software.GetSoftware()
            Dim Rows = Texts(Form.LV_Products)
            ' The failure is listed as a row carrying the conversion error's message, rather than
            ' stopping the pass.
            Assert.Contains(Rows, Function(r) r.StartsWith("Conversion from type 'Byte()'"))
            ' The 32-bit pass lists the engine after the 64-bit pass's error row.
            Assert.Contains(Rows, Function(r) r.StartsWith("DalroTo Engine|32bit|13.0.4.112|"))
            ' Every row, including the error row, has exactly three bars, that is four columns, so
            ' the error does not shift the columns of the rows after it.
            Assert.All(Rows, Sub(r) Assert.Equal(3, r.Count(Function(c) c = "|"c)))
        Finally
            ' The bad key is removed and the list rebuilt, so later tests see the machine's normal
            ' products.
            Uninstall.DeleteSubKeyTree("{00000000-bad0-0000-0000-000000000000}")
            RenroNo.Software.GetSoftware()
        End Try
    End Sub

    <Fact>
    Public Sub InvokeFromAWorkerReachesTheShownWindow()
        Dim Form = ScannedForm1()
        Dim ReportPath = Path.Combine(Environment.GetEnvironmentVariable("RENRONO_MACHINE"), "worker-report.mht")
        ' The list is cleared so that the rows found afterwards can only come from the worker.
        Form.LV_Products.Items.Clear()
        ' Task.Run runs both calls on a pool thread, away from the thread that shows the window.
        Dim Worker = Threading.Tasks.Task.Run(Sub()
                                                  RenroNo.Software.GetSoftwareInvoke()
                                                  RenroNo.CreateReport.CreateTPDUReportInvoke(ReportPath)
                                              End Sub)
        ' Pumping lets the calls the worker sends to the window run on this thread while the
        ' worker waits.
        Pump(Function() Worker.IsCompleted)
        Assert.True(Worker.IsCompleted)
        Assert.Contains(Texts(Form.LV_Products), Function(r) r.StartsWith("DalroTo Engine|64bit|"))
        Assert.Contains(Form.ComputerName.Text, File.ReadAllText(ReportPath))
    End Sub

    <Fact>
    Public Sub HorizonClientGroupNeedsItsOwnFolder()
        ScannedForm1()
        ' The flag is set by hand to rebuild the version groups as if the client were installed;
        ' Finally clears it and rebuilds them again.
        RenroNo.Software.IsTPClientInstalled = True
        Try
            RenroNo.VersionInfo.VersionInfo()
            Assert.Contains("DalroTo Client", RenroNo.VersionInfo.LV_VersionGroupList.Select(Function(g) g.Header))
            Assert.DoesNotContain("DalroTo Client for VMware Horizon", RenroNo.VersionInfo.LV_VersionGroupList.Select(Function(g) g.Header))
        Finally
            RenroNo.Software.IsTPClientInstalled = False
            RenroNo.VersionInfo.VersionInfo()
        End Try
    End Sub
End Class
