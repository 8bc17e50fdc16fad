' Restarts Windows services from a background worker and handles the File, About, version search,
' online help and elevation controls of the main form. A restart begins in one of two click
' handlers, which set RestartSingleService and start bgw_RestartServices. DoWork then either
' restarts the selected service or walks the pending flags, calling RestartServices for each one.
' ProgressChanged and RunWorkerCompleted update the status strip and clear flags on the UI thread.
' The version search rebuilds LV_Version from the parallel lists in VersionInfo after a 500 ms
' typing pause.
Imports System.ComponentModel
Imports System.ServiceProcess
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.Devices
Imports System.Security.Permissions
Imports System.Management
Imports System.Threading
Imports Microsoft.Win32
Imports System.Security.AccessControl

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Service Restart flags

    Private Sub btnRestartService_Click(sender As Object, e As EventArgs) Handles btnRestartService.Click
        ' Both buttons that start bgw_RestartServices are disabled first, because RunWorkerAsync
        ' throws InvalidOperationException while the worker is still busy.
        btnRestartService.Enabled = False

        Dim Svc As New ServiceProcess.ServiceController
        Svc.ServiceName = SelectedService.ServiceName
        ' The restart is offered only when the service's key exists under the 64-bit registry
        ' view.
        If Logging.CheckIfRegKeyExist(RegistryHive.LocalMachine, "System\CurrentControlSet\services\" & Svc.ServiceName, RegistryKeyPermissionCheck.ReadSubTree, RegistryRights.ExecuteKey, RegistryView.Registry64) = True Then
            If Not IsServiceDisabled(Svc.ServiceName) Then
                ' True makes DoWork restart only SelectedService and skip the pending-flag loop.
                RestartSingleService = True
                btn_LoggingApplySvcRestart.Enabled = False
                bgw_RestartServices.RunWorkerAsync()
            Else
                MessageBox.Show("Service is disabled and cannot be restarted.", "Service Disabled", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' No worker was started on this path, so the button is enabled again here rather
                ' than in RunWorkerCompleted.
                btnRestartService.Enabled = True
            End If
        End If
    End Sub
    Private Sub RestartServices(ByVal [Service] As System.ServiceProcess.ServiceController, Optional ByVal I As Integer = 1)
        ' Progress is item position over list length. For example, I = 3 with 12 items in
        ' LV_Services gives 25.
        Dim Percentage As Double = (I / LV_Services.Items.Count) * 100
        bgw_RestartServices.ReportProgress(CInt(Percentage), "Restarting " & [Service].DisplayName)

        Try
            ' ServiceController.Stop also stops the services that depend on this one, so the
            ' dependents running beforehand are recorded now and restarted after the main service.
            Dim DependentRunningServices As New List(Of ServiceController)
            For Each svc In [Service].DependentServices
                If svc.Status = ServiceControllerStatus.Running Then DependentRunningServices.Add(svc)
            Next

            ' A service that is not running is only started, not stopped first. This runs on the
            ' worker thread, so the list view is reached through Invoke.
            If [Service].Status = ServiceControllerStatus.Running Then
                Invoke(New MethodInvoker(AddressOf LV_Services.BeginUpdate))
                [Service].Stop()
                EnumServicesInvoke()
                Invoke(New MethodInvoker(AddressOf LV_Services.Update))
                ' With no timeout, WaitForStatus waits until the service reports Stopped.
                [Service].WaitForStatus(ServiceControllerStatus.Stopped)
                Invoke(New MethodInvoker(AddressOf LV_Services.Update))
                Invoke(New MethodInvoker(AddressOf LV_Services.EndUpdate))

            End If
            Invoke(New MethodInvoker(AddressOf LV_Services.BeginUpdate))
            [Service].Start()
            EnumServicesInvoke()
            Invoke(New MethodInvoker(AddressOf LV_Services.Update))
            ' A service that fails while starting never reports Running, so the wait ends with a
            ' TimeoutException after two minutes.
            [Service].WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromMinutes(2))

            'start  left over services that were running before the restart
            For Each svc In DependentRunningServices
                ' Only dependents that are now Stopped are started. A dependent in any other state
                ' is left as it is.
                If svc.Status = ServiceControllerStatus.Stopped Then
                    svc.Start()
                    'some services are slow restarting and will not restart if not allowed to finsh starting
                    If svc.ServiceName = "TPAutoConnSvc" Or svc.ServiceName = "TPPrintSvc" Then
                        svc.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromMinutes(2))
                    End If
                End If
                ' The flag is cleared for each dependent that was running, whether it needed a
                ' start or not.
                ClearPendingServiceFlag(svc.ServiceName)
            Next

            EnumServicesInvoke()
            Invoke(New MethodInvoker(AddressOf LV_Services.Update))
            Invoke(New MethodInvoker(AddressOf LV_Services.EndUpdate))
        Catch ex As Exception
            ' A failure after BeginUpdate would leave the list view without redrawing, so it is
            ' released here.
            Invoke(New MethodInvoker(AddressOf LV_Services.EndUpdate))
            ' The message names this method, so an error here can be told apart from one raised
            ' elsewhere.
            MsgBox("Error: [RestartServices] " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Only these two service names have a flag to clear here. Any other name is ignored. Called
    ''' on the worker thread, so the rows are refreshed through Invoke.
    ''' </summary>
    Private Sub ClearPendingServiceFlag(ByVal ServiceName As String)
        If ServiceName = "TPAutoConnSvc" Then
            SvcTPAutoConnectPending = False
            Invoke(New MethodInvoker(AddressOf EnumTPAutoConnect))
        End If
        If ServiceName = "TPPrintSvc" Then
            SvcTPPrintSvcPending = False
            Invoke(New MethodInvoker(AddressOf EnumTPHA))
        End If
    End Sub
    Private Sub btn_LoggingApplySvcRestart_Click(sender As Object, e As EventArgs) Handles btn_LoggingApplySvcRestart.Click
        ' PerformClick runs the Apply handler synchronously, so the logging settings are written
        ' before any service is restarted.
        btn_LoggingApply.PerformClick()
        btnRestartService.Enabled = False
        ' The worker runs until RunWorkerCompleted, whose PendingServiceRestart enables this again.
        btn_LoggingApplySvcRestart.Enabled = False
        ' False selects the loop in DoWork that restarts every service whose pending flag is set.
        RestartSingleService = False
        bgw_RestartServices.RunWorkerAsync()
        ' The bar is hidden again at the end of DoWork and in RunWorkerCompleted.
        TS_ProgressBar.Visible = True

    End Sub
    Private Sub bgw_RestartServices_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgw_RestartServices.DoWork
        GetDebugVaulesInvoke()
        Dim Svc As New ServiceProcess.ServiceController
        Dim I As Integer = 0
        ' RestartSingleService, set by the click handler, chooses between the one selected service
        ' and the pending flags.
        If RestartSingleService = True Then

            Svc.ServiceName = SelectedService.ServiceName
            RestartServices(Svc, 1)
            ' A single restart jumps straight to 100, which also switches the status image in
            ' ProgressChanged.
            bgw_RestartServices.ReportProgress(100, SelectedService.DisplayName & " restarted")

        Else
        ' Each pass restarts at most one service: the first flag in this chain that is still set.
        ' It then clears that flag, so later passes move on. With three flags set and 12 items,
        ' passes 1 to 3 restart them at about 8, 17 and 25 percent, and the other passes do
        ' nothing.
        For Each itm As ListViewItem In LV_Services.Items
            I += 1
            If SvcSpoolerPending = True Then
                Svc.ServiceName = "Spooler"
                RestartServices(Svc, I)
                ' The list views are refreshed through Invoke because this code runs on the worker
                ' thread.
                Invoke(New MethodInvoker(AddressOf EnumThinmon))
                Invoke(New MethodInvoker(AddressOf EnumTPOG))
                Invoke(New MethodInvoker(AddressOf EnumTPMG))
                Invoke(New MethodInvoker(AddressOf EnumVLayer))
                SvcSpoolerPending = False

            ElseIf SvcEzeepConnectorforPSPending = True Then
                Svc.ServiceName = "ezeepConnectorforPS"
                RestartServices(Svc, I)
                Invoke(New MethodInvoker(AddressOf EnumEzeepConnector))
                SvcEzeepConnectorforPSPending = False

            ElseIf SvcCCLUCSPending = True Then
                Svc.ServiceName = "cclucs"
                RestartServices(Svc, I)
                Invoke(New MethodInvoker(AddressOf EnumCCLUCS))
                SvcCCLUCSPending = False

            ElseIf SvcTPAutoConnectPending = True Then
                Svc.ServiceName = "TPAutoConnSvc"
                RestartServices(Svc, I)
                Invoke(New MethodInvoker(AddressOf EnumTPAutoConnect))
                SvcTPAutoConnectPending = False

            ElseIf SvcTPACCloudPending = True Then
                Svc.ServiceName = "TPACCloud"
                RestartServices(Svc, I)
                Invoke(New MethodInvoker(AddressOf EnumTPACCloudService))
                SvcTPACCloudPending = False

            ElseIf SvcTPVCGatewayPending = True Then
                Svc.ServiceName = "TPVCGateway"
                RestartServices(Svc, I)
                Invoke(New MethodInvoker(AddressOf EnumTPVCGateway))
                SvcTPVCGatewayPending = False

            ElseIf SvcThn32SvcPending = True Then
                Svc.ServiceName = "Thn32svc"
                RestartServices(Svc, I)
                ' This service feeds two views, so both are refreshed.
                Invoke(New MethodInvoker(AddressOf EnumDalroToClient))
                Invoke(New MethodInvoker(AddressOf EnumConnectionProtocols))
                SvcThn32SvcPending = False

            ElseIf SvcTPLPDSrvPending = True Then
                Svc.ServiceName = "TPLPDSrv"
                RestartServices(Svc, I)
                Invoke(New MethodInvoker(AddressOf EnumHIS))
                SvcTPLPDSrvPending = False

            ElseIf SvcTPConnectPending = True Then
                Svc.ServiceName = "TPConnect"
                RestartServices(Svc, I)
                Invoke(New MethodInvoker(AddressOf EnumTPConnectionService))
                SvcTPConnectPending = False

            ElseIf SvcTPPrintSvcPending = True Then
                Svc.ServiceName = "TPPrintSvc"
                RestartServices(Svc, I)
                Invoke(New MethodInvoker(AddressOf EnumTPHA))
                SvcTPPrintSvcPending = False

            ElseIf SvcTPTransportPending = True Then
                Svc.ServiceName = "TPTransport"
                RestartServices(Svc, I)
                Invoke(New MethodInvoker(AddressOf EnumTPTransportService))
                SvcTPTransportPending = False

            ElseIf SvcTPLPDaemonPending = True Then
                Svc.ServiceName = "TPLPDaemon"
                RestartServices(Svc, I)
                Invoke(New MethodInvoker(AddressOf EnumTPLPDaemon))
                SvcTPLPDaemonPending = False

            ElseIf SvcTPIPPGatewayPending = True Then
                Svc.ServiceName = "TPIPPGateway"
                RestartServices(Svc, I)
                Invoke(New MethodInvoker(AddressOf EnumTPIPPGateway))
                SvcTPIPPGatewayPending = False

            End If
        Next
        ' The final message is reported after the loop, however many flags were set.
        bgw_RestartServices.ReportProgress(100, "Logging configured")
        End If

        ' The one-second pause keeps the finished status on screen before the bar is hidden on the
        ' UI thread.
        Thread.Sleep(1000)
        Invoke(New MethodInvoker(Sub() TS_ProgressBar.Visible = False))
    End Sub

    Private Sub bgw_RestartServices_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgw_RestartServices.ProgressChanged
        ' BackgroundWorker raises this event on the UI thread, so the status strip is set
        ' directly. The percentages stay between 0 and 100.
        TS_ProgressBar.Value = e.ProgressPercentage
        TS_LabelStatus.Text = CType(e.UserState, String)
        If e.ProgressPercentage = 100 Then
            ' Image 19 marks completion and image 10 marks a restart still in progress.
            TS_LabelStatus.Image = ImageList.Images(19)
        Else
            TS_LabelStatus.Image = ImageList.Images(10)
        End If
    End Sub

    ''' <summary>
    ''' RunWorkerCompleted runs on the UI thread, so the Enum methods are called directly here.
    ''' </summary>
    Private Sub bgw_RestartServices_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgw_RestartServices.RunWorkerCompleted
        btnRestartService.Enabled = True
        ' The name comes from SelectedService in both modes, so after a multi-service run only the
        ' selected service's flag and views are handled here.
        Dim Svc As New ServiceProcess.ServiceController
        Svc.ServiceName = SelectedService.ServiceName

        ' PendingServiceRestart runs both before and after the flags below are cleared.
        PendingServiceRestart()
        GetDebugVaules()
        If Svc.ServiceName = "Spooler" Then
            SvcSpoolerPending = False
            EnumThinmon()
            EnumTPOG()
            EnumTPMG()
            EnumVLayer()

        ElseIf Svc.ServiceName = "ezeepConnectorforPS" Then
            SvcEzeepConnectorforPSPending = False
            EnumEzeepConnector()

        ElseIf Svc.ServiceName = "TPAutoConnSvc" Then
            SvcTPAutoConnectPending = False
            EnumTPAutoConnect()

        ElseIf Svc.ServiceName = "TPACCloud" Then
            SvcTPACCloudPending = False
            EnumTPACCloudService()

        ElseIf Svc.ServiceName = "TPVCGateway" Then
            SvcTPVCGatewayPending = False
            EnumTPVCGateway()

        ElseIf Svc.ServiceName = "Thn32svc" Then
            SvcThn32SvcPending = False
            EnumDalroToClient()
            EnumConnectionProtocols()

        ElseIf Svc.ServiceName = "TPLPDSrv" Then
            SvcTPLPDSrvPending = False
            EnumHIS()

        ElseIf Svc.ServiceName = "TPConnect" Then
            SvcTPConnectPending = False
            EnumTPConnectionService()

        ElseIf Svc.ServiceName = "cclucs" Then
            SvcCCLUCSPending = False
            EnumCCLUCS()

        ElseIf Svc.ServiceName = "TPPrintSvc" Then
            SvcTPPrintSvcPending = False
            EnumTPHA()

        ElseIf Svc.ServiceName = "TPTransport" Then
            SvcTPTransportPending = False
            ' Status is read again when the service completes, and the result is stored for the
            ' refresh that follows.
            TPTransportSvcStatus = Svc.Status
            EnumTPTransportService()

        ElseIf Svc.ServiceName = "TPLPDaemon" Then
            SvcTPLPDaemonPending = False
            TPLPDaemonSvcStatus = Svc.Status
            EnumTPLPDaemon()

        ElseIf Svc.ServiceName = "TPIPPGateway" Then
            SvcTPIPPGatewayPending = False
            TPIPPGatewaySvcStatus = Svc.Status
            EnumTPIPPGateway()

        End If

        PendingServiceRestart()
        TS_ProgressBar.Visible = False

    End Sub

#Region "File and About menus"
    Private Sub TSM_SaveReport_Click(sender As Object, e As EventArgs) Handles TSM_SaveReport.Click
        ' No report is written unless the user confirms a file name.
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            CreateReport.CreateTPDUReport(SaveFileDialog1.FileName)
        End If
    End Sub

    Private Sub CollectSupportInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CollectSupportInformationToolStripMenuItem.Click
        ' ShowDialog keeps the main form blocked until the collection dialog closes.
        CollectSupportInformation.ShowDialog()
    End Sub

    Private Sub TSM_Close_Click(sender As Object, e As EventArgs) Handles TSM_Close.Click
        ' Close raises FormClosing, which may put off closing while the scan worker runs.
        Me.Close()
    End Sub

    Private Sub TSM_About_Click(sender As Object, e As EventArgs) Handles TSM_About.Click
        TPDU_AboutBox.ShowDialog()
    End Sub
#End Region

#Region "Version Information search"
    ' Emulates placeholder text on Enter and Leave, as ShowTPPorts and TPUsers do.
    Private Sub TB_Search_Enter(sender As Object, e As EventArgs) Handles TB_Search.Enter
        ' Only the placeholder is cleared. Text the user typed stays when the box is entered
        ' again.
        If TB_Search.Text = VersionInformationDefaultSearchText Then
            TB_Search.Text = ""
            TB_Search.ForeColor = Color.Black
        End If
    End Sub

    Private Sub TB_Search_Leave(sender As Object, e As EventArgs) Handles TB_Search.Leave
        ' An empty box gets the grey placeholder back, and BeginSearch ignores that text.
        If TB_Search.Text = "" Then
            TB_Search.Text = VersionInformationDefaultSearchText
            TB_Search.ForeColor = Color.DimGray
        End If
    End Sub

    Private Sub TB_Search_TextChanged(sender As Object, e As EventArgs) Handles TB_Search.TextChanged
        ' Each keystroke restarts the one-shot timer, so the search runs 500 ms after the last
        ' change.
        TypeTimer.Interval = 500
        ' AutoReset False makes the timer fire once per pause, not repeatedly.
        TypeTimer.AutoReset = False
        ' Stop followed by Start restarts the full interval, even when the timer is already
        ' running.
        TypeTimer.Stop()
        TypeTimer.Start()
    End Sub

    Private Sub TypeTimer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles TypeTimer.Elapsed
        If Me.InvokeRequired Then
            ' Elapsed is raised on a thread-pool thread, so the search is marshalled to the UI thread.
            Me.Invoke(New BeginSearchDelegate(AddressOf BeginSearch))
        Else
            ' If the event already runs on the UI thread, the search is called directly.
            BeginSearch()
        End If
    End Sub

    ''' <summary>
    ''' The delegate gives Invoke a typed target for BeginSearch.
    ''' </summary>
    Public Delegate Sub BeginSearchDelegate()

    ''' <summary>
    ''' Rebuilds LV_Version from the parallel version lists with the rows whose path matches the
    ''' search text as a regular expression; an empty text matches every row. The placeholder that
    ''' Leave puts back starts no search.
    ''' </summary>
    Private Sub BeginSearch()
        If TB_Search.Text <> VersionInformationDefaultSearchText Then
            ' Redrawing stays suspended while the list is cleared and refilled, until EndUpdate
            ' below.
            LV_Version.BeginUpdate()
            LV_Version.Items.Clear()
            ' The error colour and warning from an earlier invalid pattern are cleared before the
            ' new pattern is tried.
            TB_Search.BackColor = Color.White
            pb_VersionInfoWarning.Visible = False
            label_VersionInfoWarning.Visible = False
            Try
                ' Matching ignores case. For example, the pattern dll$ keeps every path that ends
                ' in dll or DLL.
                Dim regexObj As New System.Text.RegularExpressions.Regex(TB_Search.Text, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                ' The four VersionInfo lists are read by the same index h, so they must stay equal
                ' in length and order.
                For h As Integer = 0 To VersionInfo.FoundFileList.Count - 1
                    If regexObj.IsMatch(VersionInfo.FoundFileList(h)) Then
                        Dim item = New ListViewItem(VersionInfo.FoundFileList(h))
                        item.SubItems.Add(VersionInfo.FileVersionList(h))
                        item.SubItems.Add(VersionInfo.TimestampList(h))
                        ' Rows are coloured orange only when VersionInfo.TPGL is set and the path
                        ' also matches Software.filter_TPGL.
                        If VersionInfo.TPGL And Software.filter_TPGL.IsMatch(VersionInfo.FoundFileList(h)) Then
                            item.ForeColor = Color.DarkOrange
                        End If
                        If VersionInfo.FoundFileList(h).Contains("Warning:") Then
                            ' Rows whose text contains Warning: show image 2 from the list view's
                            ' image list.
                            item.ImageIndex = 2
                        End If
                        LV_Version.Items.Add(item)
                        ' The group is looked up by the same index as the row.
                        item.Group = VersionInfo.LV_VersionGroupList(h)
                    End If
                Next
            Catch ex As ArgumentException
                ' The Regex constructor throws on an invalid pattern; the list stays empty while
                ' the warning is shown.
                TB_Search.BackColor = Color.MistyRose
                pb_VersionInfoWarning.Visible = True
                label_VersionInfoWarning.Visible = True
            End Try
            ' EndUpdate sits outside the Try, so redrawing resumes after an invalid pattern too.
            LV_Version.EndUpdate()
        End If
    End Sub
#End Region

#Region "Online Help"
    Private Sub PB_Help_Click(sender As Object, e As EventArgs) Handles PB_Help.Click
        ' The picture and the label share one handler body, so both open the same help page.
        Call OpenOnlineHelp()
    End Sub

    Private Sub Label_Help_Click(sender As Object, e As EventArgs) Handles Label_Help.Click
        Call OpenOnlineHelp()
    End Sub

    Private Sub OpenOnlineHelp()
        ' Process.Start with an address hands it to the shell, which opens it in the default
        ' browser.
        Process.Start("https://help.example/diagnostic-utility")
    End Sub
#End Region

#Region "Elevated Privileges"
    Private Sub btnElevatedPrivileges_Click(sender As Object, e As EventArgs) Handles btnElevatedPrivileges.Click
        ' The argument names the tab that the new instance opens.
        RunElevated("Logging")
    End Sub

    Private Sub btn_LicElevatedPrivileges_Click(sender As Object, e As EventArgs) Handles btn_LicElevatedPrivileges.Click
        RunElevated("Licenses")
    End Sub

    ''' <summary>
    ''' Starts the program again as administrator with the switch of the tab the button is on, so
    ''' the new instance opens that tab, and quits this one.
    ''' </summary>
    Private Sub RunElevated(ByVal TabSwitch As String)
        Dim proc As New ProcessStartInfo
        ' The runas verb only works through the shell, so UseShellExecute must be True.
        proc.UseShellExecute = True
        proc.WorkingDirectory = Environment.CurrentDirectory
        ' The new instance starts the same executable from the same working directory.
        proc.FileName = Application.ExecutablePath
        proc.Arguments = TabSwitch
        proc.Verb = "runas"
        Try
            Process.Start(proc)
        Catch ex As Win32Exception
            ' The user refused the elevation, so this instance stays.
            Return
        End Try
        ' The program exits only after the elevated process has started.
        Application.Exit()
    End Sub
#End Region

    ''' <summary>
    ''' A close during the scan is put off: the flag tells the worker, and RunWorkerCompleted closes
    ''' the form again once the worker has finished.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only the first close request is checked. When RunWorkerCompleted closes the form again,
        ' the flag is already True and the close goes ahead.
        If RequestForCloseForm = False Then
            RequestForCloseForm = True
            ' If the scan worker is idle, the form closes at once. Otherwise cancellation is
            ' requested and this close is cancelled.
            If BackgroundWorker.IsBusy Then
                BackgroundWorker.CancelAsync()
                e.Cancel = True
            End If
        End If
    End Sub
End Class
