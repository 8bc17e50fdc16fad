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
        btnRestartService.Enabled = False

        Dim Svc As New ServiceProcess.ServiceController
        Svc.ServiceName = SelectedService.ServiceName
        ' The 64-bit registry view is used so that a 32-bit build still reads the real services
        ' key instead of the redirected one.
        If Logging.CheckIfRegKeyExist(RegistryHive.LocalMachine, "System\CurrentControlSet\services\" & Svc.ServiceName, RegistryKeyPermissionCheck.ReadSubTree, RegistryRights.ExecuteKey, RegistryView.Registry64) = True Then
            ' A Start value of 4 means the service is disabled in Windows. Any other value, or no
            ' value at all, lets the restart go ahead.
            If CType(Microsoft.Win32.RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64).OpenSubKey("System\CurrentControlSet\services\" & Svc.ServiceName, RegistryKeyPermissionCheck.ReadSubTree, RegistryRights.ExecuteKey).GetValue("Start", Nothing), Integer) <> 4 Then
                RestartSingleService = True
                bgw_RestartServices.RunWorkerAsync()
            Else
                MessageBox.Show("Service is disabled and cannot be restarted.", "Service Disabled", MessageBoxButtons.OK, MessageBoxIcon.Information)
                btnRestartService.Enabled = True
            End If
        End If
    End Sub
    Private Sub RestartServices(ByVal [Service] As System.ServiceProcess.ServiceController, Optional ByVal I As Integer = 1)
        ' This expects at least one list item. With zero items the division gives infinity, and
        ' CInt cannot convert that.
        Dim Percentage As Double = (I / LV_Services.Items.Count) * 100
        Dim x As Integer = CInt(Percentage)
        bgw_RestartServices.ReportProgress(x, "Restarting " & [Service].DisplayName)

        Try
            Dim DependentRunningServices As New List(Of ServiceController)
            ' Running dependents are recorded before the stop, because stopping a service also
            ' stops the services that depend on it.
            For Each svc In [Service].DependentServices
                If svc.Status = ServiceControllerStatus.Running Then DependentRunningServices.Add(svc)
            Next

            ' A service that is not running is only started, not stopped first.
            If [Service].Status = ServiceControllerStatus.Running Then
                LV_Services.BeginUpdate()
                [Service].Stop()
                EnumServices()
                LV_Services.Update()
                ' This has no timeout, so it blocks until the service reports Stopped.
                [Service].WaitForStatus(ServiceControllerStatus.Stopped)
                LV_Services.Update()
                LV_Services.EndUpdate()

            End If
            LV_Services.BeginUpdate()
            [Service].Start()
            EnumServices()
            LV_Services.Update()
            [Service].WaitForStatus(ServiceControllerStatus.Running)

            'start  left over services that were running before the restart
            For Each svc In DependentRunningServices
                ' Dependents that are still running are left alone. Only the ones that ended up
                ' stopped are started again.
                If svc.Status = ServiceControllerStatus.Stopped Then
                    svc.Start()
                    'some services are slow restarting and will not restart if not allowed to finsh starting
                    If svc.ServiceName = "TPAutoConnSvc" Or svc.ServiceName = "TPPrintSvc" Then
                        svc.WaitForStatus(ServiceControllerStatus.Running)
                    End If
                End If
                ' The flag is cleared for every dependent, whether or not it had to be started.
                ClearPendingServiceFlag(svc.ServiceName)
            Next

            EnumServices()
            LV_Services.Update()
            LV_Services.EndUpdate()
        Catch ex As Exception
            MsgBox("Error: [RestartServices] " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Only these two service names have a flag to clear here. Any other name is ignored.
    ''' </summary>
    Private Sub ClearPendingServiceFlag(ByVal ServiceName As String)
        If ServiceName = "TPAutoConnSvc" Then
            SvcTPAutoConnectPending = False
            EnumTPAutoConnect()
        End If
        If ServiceName = "TPPrintSvc" Then
            SvcTPPrintSvcPending = False
            EnumTPHA()
        End If
    End Sub
    ''' <summary>
    ''' The logging settings are applied first, so that the restarted services pick them up.
    ''' </summary>
    Private Sub btn_LoggingApplySvcRestart_Click(sender As Object, e As EventArgs) Handles btn_LoggingApplySvcRestart.Click
        btn_LoggingApply.PerformClick()
        btnRestartService.Enabled = False
        RestartSingleService = False
        bgw_RestartServices.RunWorkerAsync()
        TS_ProgressBar.Visible = True

    End Sub
    Private Sub bgw_RestartServices_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgw_RestartServices.DoWork
        GetDebugVaulesInvoke()
        ' One controller is reused, and its ServiceName is reassigned before each restart.
        Dim Svc As New ServiceProcess.ServiceController
        Dim I As Integer = 0
        If RestartSingleService = True Then

            Svc.ServiceName = SelectedService.ServiceName
            RestartServices(Svc, 1)
            bgw_RestartServices.ReportProgress(100, SelectedService.DisplayName & " restarted")

        Else
        ' Each pass restarts at most one pending service: the first set flag in this order, with
        ' Spooler first. Passes with no flag set do nothing. The number of restarts can never
        ' exceed the number of list items.
        For Each itm As ListViewItem In LV_Services.Items
            I += 1
            If SvcSpoolerPending = True Then
                Svc.ServiceName = "Spooler"
                RestartServices(Svc, I)
                EnumThinmon()
                EnumTPOG()
                EnumTPMG()
                EnumVLayer()
                ' The flag is cleared after the restart, so the next pass moves on to the next
                ' pending service.
                SvcSpoolerPending = False

            ElseIf SvcEzeepConnectorforPSPending = True Then
                Svc.ServiceName = "ezeepConnectorforPS"
                RestartServices(Svc, I)
                EnumEzeepConnector()
                SvcEzeepConnectorforPSPending = False

            ElseIf SvcCCLUCSPending = True Then
                Svc.ServiceName = "cclucs"
                RestartServices(Svc, I)
                EnumCCLUCS()
                SvcCCLUCSPending = False

            ElseIf SvcTPAutoConnectPending = True Then
                Svc.ServiceName = "TPAutoConnSvc"
                RestartServices(Svc, I)
                EnumTPAutoConnect()
                SvcTPAutoConnectPending = False

            ElseIf SvcTPACCloudPending = True Then
                Svc.ServiceName = "TPACCloud"
                RestartServices(Svc, I)
                EnumTPACCloudService()
                SvcTPACCloudPending = False

            ElseIf SvcTPVCGatewayPending = True Then
                Svc.ServiceName = "TPVCGateway"
                RestartServices(Svc, I)
                EnumTPVCGateway()
                SvcTPVCGatewayPending = False

            ElseIf SvcThn32SvcPending = True Then
                Svc.ServiceName = "Thn32svc"
                RestartServices(Svc, I)
                EnumDalroToClient()
                EnumConnectionProtocols()
                SvcThn32SvcPending = False

            ElseIf SvcTPLPDSrvPending = True Then
                Svc.ServiceName = "TPLPDSrv"
                RestartServices(Svc, I)
                EnumHIS()
                SvcTPLPDSrvPending = False

            ElseIf SvcTPConnectPending = True Then
                Svc.ServiceName = "TPConnect"
                RestartServices(Svc, I)
                EnumTPConnectionService()
                SvcTPConnectPending = False

            ElseIf SvcTPPrintSvcPending = True Then
                Svc.ServiceName = "TPPrintSvc"
                RestartServices(Svc, I)
                EnumTPHA()
                SvcTPPrintSvcPending = False

            ElseIf SvcTPTransportPending = True Then
                Svc.ServiceName = "TPTransport"
                RestartServices(Svc, I)
                EnumTPTransportService()
                SvcTPTransportPending = False

            ElseIf SvcTPLPDaemonPending = True Then
                Svc.ServiceName = "TPLPDaemon"
                RestartServices(Svc, I)
                EnumTPLPDaemon()
                SvcTPLPDaemonPending = False

            ElseIf SvcTPIPPGatewayPending = True Then
                Svc.ServiceName = "TPIPPGateway"
                RestartServices(Svc, I)
                EnumTPIPPGateway()
                SvcTPIPPGatewayPending = False

            End If
        Next
        bgw_RestartServices.ReportProgress(100, "Logging configured")
        End If

        ' This keeps the final status visible for a moment before the bar is hidden.
        Thread.Sleep(1000)
        TS_ProgressBar.Visible = False
    End Sub

    Private Sub bgw_RestartServices_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgw_RestartServices.ProgressChanged
        TS_ProgressBar.Value = e.ProgressPercentage
        TS_LabelStatus.Text = CType(e.UserState, String)
        ' Only a report of exactly 100 switches the label to image 19.
        If e.ProgressPercentage = 100 Then
            TS_LabelStatus.Image = ImageList.Images(19)
        Else
            TS_LabelStatus.Image = ImageList.Images(10)
        End If
    End Sub

    ''' <summary>
    ''' This runs after both modes. The flag for SelectedService is cleared even when all pending
    ''' services were restarted.
    ''' </summary>
    Private Sub bgw_RestartServices_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgw_RestartServices.RunWorkerCompleted
        btnRestartService.Enabled = True
        Dim Svc As New ServiceProcess.ServiceController
        Svc.ServiceName = SelectedService.ServiceName

        ' The pending state is refreshed before and after the selected service's flag is cleared.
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
            ' This status is read from a new controller after the restart has finished.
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
End Class
