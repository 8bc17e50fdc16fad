''' <summary>
''' The DalroTo Logging tab of the scanned main window on the test machine, where the DalroTo
''' Engine, AutoConnect and the Transport service (NLog) are installed and the IPP gateway is not.
''' </summary>
Public Class LoggingTests

    Private Shared Function LoggingTab() As RenroNo.Form1
        Dim Form As RenroNo.Form1 = ScanTests.ScannedForm1()
        Form.TabControl1.SelectedTab = Form.DalroToLoggingTab
        Return Form
    End Function

    ''' <summary>
    ''' Single throws if no row, or more than one row, has this component in column 1. SubItems(2)
    ''' holds the state text, and the group header shows availability.
    ''' </summary>
    Private Shared Function Row(Form As RenroNo.Form1, Component As String) As ListViewItem
        Return Form.LV_Logging.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(1).Text = Component)
    End Function

    ''' <summary>
    ''' OpenSubKey returns Nothing when the key is missing, and GetValue then throws.
    ''' </summary>
    Private Shared Function DebugValue(Name As String) As Object
        Return Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\DalroTo\Debug").GetValue(Name)
    End Function

    <Fact>
    Public Sub CheckedComponentGetsItsDebugValueAndTheRestartNotice()
        Dim Form = LoggingTab()
        Row(Form, "DalroTo AutoConnect").Checked = True
        Form.btn_LoggingApply.PerformClick()
        ' The boxed registry DWORD equals the Integer 1.
        Assert.Equal(1, DebugValue("TPAutoConnSvc"))
        Assert.Equal("Enabled", Row(Form, "DalroTo AutoConnect").SubItems(2).Text)
        ' And evaluates both sides, so both conditions are read even when the first is False.
        Assert.True(Form.LabelTPLoggingInfo.Visible And Form.btn_LoggingApplySvcRestart.Enabled)

        ' Turned off outside the program: the rows read again show it disabled and unchecked.
        Dim Debug = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\DalroTo\Debug", True)
        ' Both values are cleared so that the row, read again, shows AutoConnect as off.
        Debug.SetValue("TPAutoConnect", 0)
        Debug.SetValue("TPAutoConnSvc", 0)
        Form.btn_LoggingApply.PerformClick()
        Assert.Equal("Disabled", Row(Form, "DalroTo AutoConnect").SubItems(2).Text)
        Assert.False(Row(Form, "DalroTo AutoConnect").Checked)

        ' The row is already unchecked, so this Apply must keep 0 rather than switch the value
        ' back on.
        Row(Form, "DalroTo AutoConnect").Checked = False
        Form.btn_LoggingApply.PerformClick()
        Assert.Equal(0, DebugValue("TPAutoConnSvc"))
        Assert.Equal("Disabled", Row(Form, "DalroTo AutoConnect").SubItems(2).Text)
    End Sub

    <Fact>
    Public Sub ChangedLogFolderGoesIntoTheNLogConfigAndIsSaved()
        Dim Form = LoggingTab()
        Dim NLogConfig As String = Environment.GetEnvironmentVariable("ProgramFiles") & "\DalroTo\Transport\NLog.config"
        Form.TPLogDir = Path.Combine(Environment.GetEnvironmentVariable("RENRONO_MACHINE"), "DalroToLogs")
        ' The folder is set directly together with its change flag, so Apply treats it as changed.
        Form.TPLogDirChanged = True
        Row(Form, "DalroTo Transport Service").Checked = True
        Form.btn_LoggingApply.PerformClick()
        ' The folder is written with a trailing backslash inside the value attribute.
        Assert.Contains("value=""" & Form.TPLogDir & "\""", File.ReadAllText(NLogConfig))
        ' The NLog.dll written next to the config has the same length as the embedded resource.
        Assert.Equal(RenroNo.My.Resources.NLog.Length, New FileInfo(Path.Combine(Path.GetDirectoryName(NLogConfig), "NLog.dll")).Length)
        Assert.Equal(Form.TPLogDir, Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\DalroTo").GetValue("TPDULogPath"))
        Assert.Equal("Enabled", Row(Form, "DalroTo Transport Service").SubItems(2).Text)

        Row(Form, "DalroTo Transport Service").Checked = False
        Form.btn_LoggingApply.PerformClick()
        ' With the row unchecked, the file target is gone from the config.
        Assert.DoesNotContain("PlainFile_TPTransport", File.ReadAllText(NLogConfig))
        Assert.Equal("Disabled", Row(Form, "DalroTo Transport Service").SubItems(2).Text)
    End Sub

    <Fact>
    Public Sub ApplyAndRestartAfterPortMonitorsLeavesTheSpoolerRunning()
        Dim Form = LoggingTab()
        ' Inverting the check makes Apply see a change whatever the starting state was.
        Row(Form, "DalroTo Port Monitors").Checked = Not Row(Form, "DalroTo Port Monitors").Checked
        Form.btn_LoggingApply.PerformClick()
        ' The restart worker reaches the window's controls only through Invoke.
        Control.CheckForIllegalCrossThreadCalls = True
        Try
            Form.btn_LoggingApplySvcRestart.PerformClick()
            ' While it runs, Apply leaves the button disabled and a second click starts nothing.
            Form.btn_LoggingApply.PerformClick()
            Assert.False(Form.btn_LoggingApplySvcRestart.Enabled)
            Form.btn_LoggingApplySvcRestart.PerformClick()
            ScanTests.Pump(Function() Form.btnRestartService.Enabled)
        Finally
            ' Reset in Finally so that later tests run without the cross-thread check.
            Control.CheckForIllegalCrossThreadCalls = False
        End Try
        Assert.Equal("Running", Form.LV_Services.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Print Spooler").SubItems(1).Text)
        Assert.Equal("Logging configured", Form.TS_LabelStatus.Text)
        Assert.False(Form.LabelTPLoggingInfo.Visible)
    End Sub

    <Fact>
    Public Sub SerilogSectionThatIsTheFirstKeyIsRemovedLeavingValidJson()
        Dim Json = Path.Combine(Environment.GetEnvironmentVariable("RENRONO_MACHINE"), "appsettings.json")
        ' An empty object is the case where Serilog becomes the first key.
        File.WriteAllText(Json, "{}")
        RenroNo.Logging.EnableLoggingInSerilogJsonConfig(Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\DalroTo\Logs", Json, "TPIPPGateway")
        ' Enable puts the Serilog section first in the empty object.
        Assert.StartsWith("{""Serilog"": {", File.ReadAllText(Json))
        RenroNo.Logging.DisableLoggingInSerilogJsonConfig(Json)
        ' Disable must give back exactly "{}".
        Assert.Equal("{}", File.ReadAllText(Json))

        File.WriteAllText(Json, "{" & vbCrLf & "  ""Serilog"": { ""MinimumLevel"": ""Debug"" }," & vbCrLf & "  ""AllowedHosts"": ""*""" & vbCrLf & "}")
        RenroNo.Logging.DisableLoggingInSerilogJsonConfig(Json)
        ' The section and its comma are removed, while the indentation and line break stay. This
        ' leaves "AllowedHosts" as the only key and the JSON still valid.
        Assert.Equal("{" & vbCrLf & "  " & vbCrLf & "  ""AllowedHosts"": ""*""" & vbCrLf & "}", File.ReadAllText(Json))
    End Sub

    <Fact>
    Public Sub ComponentNotInstalledIsUnavailable()
        Dim IPPGateway = Row(LoggingTab(), "DalroTo IPP Gateway")
        Assert.Equal("Not installed", IPPGateway.SubItems(2).Text)
        Assert.Equal("Unavailable", IPPGateway.Group.Header)
    End Sub

    <Fact>
    Public Sub EnableAllAndDisableAllSetEveryAvailableRow()
        Dim Form = LoggingTab()
        Dim Rows = Form.LV_Logging.Items.Cast(Of ListViewItem).ToList()
        ' The check states are saved so the loop at the end can put them back.
        Dim Shown = Rows.Select(Function(i) i.Checked).ToList()
        Form.EnableAll.PerformClick()
        ' After EnableAll, a row is checked exactly when it is in the Available group.
        Assert.All(Rows, Sub(i) Assert.Equal(i.Group.Header = "Available", i.Checked))
        Form.DisableAll.PerformClick()
        ' DisableAll unchecks every row, in every group.
        Assert.DoesNotContain(Rows, Function(i) i.Checked)
        For n As Integer = 0 To Rows.Count - 1
            Rows(n).Checked = Shown(n)
        Next
    End Sub

    <Fact>
    Public Sub LogFilesShowTheirSize()
        Dim Form = LoggingTab()
        Dim LogFile As String = Form.TPLogDir & "\TPAutoConnSvc.log"
        Directory.CreateDirectory(Form.TPLogDir)
        ' New Byte(n - 1) {} makes n zero bytes, here 2 * 1048576 = 2,097,152, which should be
        ' shown as "2 MB".
        File.WriteAllBytes(LogFile, New Byte(2 * 1048576 - 1) {})
        Dim Deadline As Date = Now.AddSeconds(30)
        ' Waits up to 30 seconds for the size column, the fourth subitem, to appear.
        Do Until Row(Form, "DalroTo AutoConnect").SubItems.Count > 3 Or Now > Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' The file is deleted before the assertion, so it is removed even when the assertion
        ' fails.
        File.Delete(LogFile)
        Assert.Equal("2 MB", Row(Form, "DalroTo AutoConnect").SubItems(3).Text)
    End Sub
End Class
