' Fills the form's tabs and keeps them current: services, file versions, licences and licence
' server status, the account settings of the ezeep connector, and user-mode dump settings and dump
' files. The scan worker's RunWorkerCompleted handler reads the lists and flags the scan leaves in
' VersionInfo, Licenses and User_ModeDumps, and turns them into rows, groups, labels and status
' icons, so those objects must be filled before it runs. The licence server sync runs on its own
' BackgroundWorker: the click starts it, DoWork queries WMI and rewrites the licence file,
' ProgressChanged drives the status strip, and RunWorkerCompleted restores the controls.
' EnumServices, GetEzeepConfiguration and GetDebugVaules touch controls, so their Invoke wrappers
' run them on the UI thread. The dump tab removes a process's Windows Error Reporting and page
' heap registry entries.
Imports System.ServiceProcess
Imports System.ComponentModel
Imports System.Deployment
Imports System.Management
Imports System.Text.RegularExpressions
Imports System.Threading


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Private Sub btn_ShowUsers_Click(sender As Object, e As EventArgs) Handles btn_ShowUsers.Click
        ' Show does nothing more on a form that is already open, so Activate is what brings it to
        ' the front on a repeated click.
        TPUsers.Show()
        TPUsers.Activate()
    End Sub

    Private Sub btn_LSSync_Click(sender As Object, e As EventArgs) Handles btn_LSSync.Click
        ' The button stays disabled until bgw_LSSync_RunWorkerCompleted, because RunWorkerAsync
        ' throws while the worker is still busy.
        btn_LSSync.Enabled = False
        TS_ProgressBar.Visible = True
        bgw_LSSync.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Writes the keys that the license server hands to the DalroTo engines (those without the
    ''' local flag) into the licence file, one line per key, and reports a step per key.
    ''' </summary>
    Private Sub bgw_LSSync_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgw_LSSync.DoWork
        bgw_LSSync.ReportProgress(10, "Synchronizing...")
        ' Reads from the remote WMI scope, so the sync reflects what the license server holds
        ' rather than the local machine.
        Dim Searcher As New ManagementObjectSearcher(Licenses.WMIManagementScopeRemote, New ObjectQuery("SELECT * FROM DalroTo_License WHERE IsLocal = FALSE"))
        Dim LicenseKeys = Searcher.Get()
        Dim LicenseFileLines As New List(Of String)
        For Each License As ManagementObject In LicenseKeys
            LicenseFileLines.Add(License("LicenseKey") & ";" & License("RegistrationKey") & ";" & License("ActivationKey") & ";" & License("ValidUntil"))
            ' Progress runs from 10 to 90 over the keys: with 4 keys the second gives 10 + 80 * 2
            ' / 4 = 50. With no keys the loop never runs, so there is no division by zero.
            bgw_LSSync.ReportProgress(10 + 80 * LicenseFileLines.Count / LicenseKeys.Count, "Synchronizing...")
        Next
        ' CreateDirectory does nothing when the folder exists, and it lets WriteAllLines succeed
        ' on a machine that never had a licence file.
        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(Licenses.LicenseFile))
        ' WriteAllLines replaces the whole file, so keys that the server no longer returns
        ' disappear; an empty result leaves an empty file.
        System.IO.File.WriteAllLines(Licenses.LicenseFile, LicenseFileLines)
        bgw_LSSync.ReportProgress(100, "Synchronization completed")
    End Sub

    Private Sub bgw_LSSync_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgw_LSSync.ProgressChanged
        TS_ProgressBar.Value = e.ProgressPercentage
        TS_LabelStatus.Text = e.UserState
        ' Only the final report from DoWork sends 100, so image 19 marks a finished sync and image
        ' 18 every step before it.
        If e.ProgressPercentage = 100 Then
            TS_LabelStatus.Image = ImageList.Images.Item(19)
        Else
            TS_LabelStatus.Image = ImageList.Images.Item(18)
        End If
    End Sub

    Private Sub bgw_LSSync_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgw_LSSync.RunWorkerCompleted
        TS_ProgressBar.Visible = False
        TS_ProgressBar.Value = 0
        btn_LSSync.Enabled = True
        ' On failure the error text and image 2 replace whatever the last progress report showed,
        ' while a successful run keeps the "Synchronization completed" status.
        If e.Error IsNot Nothing Then
            TS_LabelStatus.Text = "Error: [LSSync] " & e.Error.Message
            TS_LabelStatus.Image = ImageList.Images.Item(2)
        End If
        ' Runs whether or not the sync failed, so the last-sync display is refreshed either way.
        Licenses.AddLicenseFileTimestamp()
    End Sub

#Region "Background Worker Completed Sub (Reporting)"
    ''' <summary>
    ''' Runs on the UI thread when the main scan finishes, and turns the scan's results into the
    ''' contents of every tab. It first enables the scan and report controls, including restart for
    ''' administrators only.
    ''' </summary>
    Private Sub BackgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles BackgroundWorker.RunWorkerCompleted
        btn_AddProcess.Enabled = True
        btnElevatedPrivileges.Enabled = True
        btn_LicElevatedPrivileges.Enabled = True
        TSM_Rescan.Enabled = True
        TSM_SaveReport.Enabled = True
        CollectSupportInformationToolStripMenuItem.Enabled = True
        TB_Search.Enabled = True
        If UserAccountControl.IsRunAsAdmin = True Then
            btnRestartService.Enabled = True
        End If
        TS_ProgressBar.Visible = False
        TS_ProgressBar.Value = 0
        ' A close requested during the scan is carried out here, before any list is filled,
        ' because the form is going away.
        If RequestForCloseForm = True Then
            Me.Close()
            Return
        End If
        ' Called directly with Nothing arguments, as the timer's handler would be, so the sizes
        ' show at once rather than after the first tick.
        UpdateLogFileSizes(Nothing, Nothing)
        LogFileSizeTimer.Start()

        If Updater.UpdateAvailable Then
            Label_UpdateAvailable.Visible = True
            PB_UpdateAvailable.Visible = True
            ' DoEvents lets the update notice paint now, before the long list filling below.
            System.Windows.Forms.Application.DoEvents()
        End If

        LV_Version.Enabled = True
        Try
            LV_Version.Items.Clear()
            Dim h = 0
            ' FoundFileList, FileVersionList, TimestampList and LV_VersionGroupList are parallel
            ' lists read by the index h. If one is shorter, the exception ends the loop and its
            ' message becomes a row with image 2.
            For Each j In VersionInfo.FoundFileList
                Dim item = New ListViewItem(VersionInfo.FoundFileList(h))
                item.SubItems.Add(VersionInfo.FileVersionList(h))
                item.SubItems.Add(VersionInfo.TimestampList(h))
                ' And evaluates both sides, so the filter is tested even when TPGL is False; only
                ' a match with TPGL set colours the row orange.
                If VersionInfo.TPGL And Software.filter_TPGL.IsMatch(VersionInfo.FoundFileList(h)) Then
                    item.ForeColor = Color.DarkOrange
                End If
                If VersionInfo.FoundFileList(h).Contains("Warning:") Then
                    item.ImageIndex = 2
                End If
                LV_Version.Items.Add(item)
                LV_Version.Groups.Add(VersionInfo.LV_VersionGroupList(h))
                item.Group = VersionInfo.LV_VersionGroupList(h)
                h += 1
            Next
        Catch ex As Exception
            LV_Version.Items.Add(ex.Message, 2)
        End Try

        ' A port of 0 stands for no configured port, so the text says so instead of showing ": 0".
        If Licenses.LicenseServerPort = 0 Then
            Label_LSAddressValue.Text = Licenses.LicenseServer & " : " & "No port specified"
        Else
            Label_LSAddressValue.Text = Licenses.LicenseServer & " : " & Licenses.LicenseServerPort
        End If
        ' SetSyncButtonName must run first, because LSSyncButtonName is read straight after it.
        Licenses.SetSyncButtonName()
        btn_LSSync.Text = Licenses.LSSyncButtonName

        If Licenses.LicenseServer IsNot Nothing Then
            btn_ShowUsers.Visible = True
            If TabControl1.TabPages.Contains(LicensesTab) = False Then
                TabControl1.TabPages.Add(LicensesTab)
            End If
            If UserAccountControl.IsRunAsAdmin Then
                ' The warning is decided only for administrators and appears when neither the
                ' remote nor the local WMI scope connected.
                If Not Licenses.WMIManagementScopeRemote.IsConnected And Not Licenses.WMIManagementScopeLocal.IsConnected Then
                    PB_LicensesWarning.Visible = True
                    Label_LicensesWarning.Visible = True
                Else
                    PB_LicensesWarning.Visible = False
                    Label_LicensesWarning.Visible = False
                End If
            End If
        End If

        If Not Licenses.LicenseServer Is Nothing Then
            ' Status: an open port gives image 16, and "Reachable" is written only if ping also
            ' answered. Without the port: ping gives image 21 with a port hint; no ping but a
            ' connected remote WMI scope gives 21 with a firewall hint; otherwise image 17 and
            ' "Unreachable". Sync is offered only while the port is open.
            If Licenses.LSPortAvailability = True Then
                PB_LSStatus.Image = ImageList.Images(16)
                If Licenses.LSICMPAvailability = True Then
                    Label_LSStatusValue.Text = "Reachable"
                End If
                btn_LSSync.Visible = True
            Else
                'not pinging but connectable?
                If Licenses.LSICMPAvailability = True Then
                    PB_LSStatus.Image = ImageList.Images(21)
                    If Licenses.LicenseServerPort = 0 Then
                        Label_LSStatusValue.Text = "Reachable, but no port specified."
                    Else
                        Label_LSStatusValue.Text = "Reachable, however port " & Licenses.LicenseServerPort & " seems to be blocked. Please check your firewall."
                    End If
                Else
                    If Licenses.WMIManagementScopeRemote.IsConnected Then
                        PB_LSStatus.Image = ImageList.Images(21)
                        Label_LSStatusValue.Text = "Reachable, however port " & Licenses.LicenseServerPort & " and ICMP seems to be blocked. Please check your firewall."
                    Else
                        PB_LSStatus.Image = ImageList.Images(17)
                        Label_LSStatusValue.Text = "Unreachable"
                    End If
                End If
                btn_LSSync.Visible = False
            End If
            Licenses.AddLicenseFileTimestamp()
        Else
            ' Without a license server every license server field is set to a fixed "not
            ' specified" or "not applicable" state and sync is hidden.
            PB_LicensesWarning.Visible = False
            Label_LicensesWarning.Visible = False
            PB_LSStatus.Image = ImageList.Images(22)
            Label_LSAddressValue.Text = "Not specified"
            Label_LSStatusValue.Text = "Not applicable"
            Label_LastSyncValue.Text = "Not applicable"
            btn_LSSync.Visible = False
        End If

        Try
            ' A negative count means the total could not be read. Counts above 999999 are shown as
            ' "Unlimited", so 1000000 shows "Unlimited" and 999999 shows the number.
            If Licenses.LicOverallCount >= 0 Then
                If Licenses.LicOverallCount > 999999 Then
                    Label_OverallLicsValue.Text = "Unlimited"
                Else
                    Label_OverallLicsValue.Text = Licenses.LicOverallCount
                End If
            Else
                Label_OverallLicsValue.Text = "Unknown"
            End If
            If Not Licenses.LicTypeApplied Is Nothing Then
                Label_LicAppliedValue.Text = Licenses.LicTypeApplied
            Else
                Label_LicAppliedValue.Text = "Unknown"
            End If
        Catch ex As Exception
            MsgBox("Error: [AddLicenseCount] " & ex.Message)
        End Try

        Try
            If Licenses.LicBlockedCount >= 0 Then
                Label_BlockedLicsValue.Text = Licenses.LicBlockedCount
            Else
                Label_BlockedLicsValue.Text = "Unknown"
            End If
        Catch ex As Exception
            MsgBox("Error: [AddLicBlockedCount] " & ex.Message)
        End Try

        Try
            LV_Licenses.Items.Clear()
            LV_Licenses.Groups.Clear()
            ' _Temp indexes the parallel Licenses lists and advances for every key, including
            ' skipped ones, so the lists stay aligned with LicKeyList.
            Dim _Temp = 0
            Dim _iconIndex As Integer
            Dim LastItem_Group As ListViewGroup = Nothing
            ' The tab is also added here, so licences found without a configured license server
            ' still get their tab.
            If Licenses.LicKeyList.Count > 0 Then
                If TabControl1.TabPages.Contains(LicensesTab) = False Then
                    TabControl1.TabPages.Add(LicensesTab)
                End If
                For Each i In Licenses.LicKeyList
                    'adjust local and ls list, because sometimes licenses cannot be synced and are ls but check for local flag
                    If Not (Licenses.LicIsFromLSList(_Temp) = False And Licenses.LicIsLocalFlagList(_Temp) = False Or Licenses.LicIsFromLSList(_Temp) = True And Licenses.LicIsLocalFlagList(_Temp) = True) Then
                        ' Icons: subscription 11, valid and activated 12, valid but not activated
                        ' 13, not valid 14.
                        If Licenses.LicRegistrationKeyList(_Temp) = "subscription" Then
                            _iconIndex = 11
                        ElseIf Licenses.LicValidList(_Temp) = True And Licenses.LicActivatedList(_Temp) = True Then
                            _iconIndex = 12
                        ElseIf Licenses.LicValidList(_Temp) Then
                            _iconIndex = 13
                        ElseIf Licenses.LicValidList(_Temp) = False Then
                            _iconIndex = 14
                        End If
                        Dim item = New ListViewItem(Licenses.LicKeyList(_Temp), _iconIndex)
                        Select Case Licenses.LicRegistrationKeyList(_Temp)
                            ' Subscription rows get only the key column; the other columns stay
                            ' empty.
                            Case "subscription"
                                'ignore because subscription licenses can't be activated nor visualized properly by the license overview
                            Case Else
                                item.SubItems.Add(Licenses.LicRegistrationKeyList(_Temp))
                                item.SubItems.Add(Licenses.LicActivationKeyList(_Temp))
                                Select Case Licenses.LicValidList(_Temp)
                                    Case True
                                        item.SubItems.Add("Yes")
                                    Case False
                                        item.SubItems.Add("No")
                                End Select
                                ' Compares the yyyyMMdd prefix as a string, which orders like the
                                ' dates for eight digits, so any date up to "19700101" counts as
                                ' no expiry.
                                If Licenses.LicValidUntilList(_Temp).Substring(0, 8) <= "19700101" Then
                                    item.SubItems.Add("Unlimited")
                                ElseIf Not Licenses.filter_TLUS.IsMatch(Licenses.LicKeyList(_Temp)) And Licenses.LicActivatedList(_Temp) = True Then
                                    item.SubItems.Add("Unlimited")
                                Else
                                    ' The stored date is parsed, one day is subtracted for
                                    ' display, and the result is written back into
                                    ' LicValidUntilList as the shown text.
                                    Licenses.LicValidUntilList(_Temp) = DateTime.ParseExact(Licenses.LicValidUntilList(_Temp).Substring(0, 8), "yyyyMMdd", Nothing).AddDays(-1)
                                    item.SubItems.Add(Licenses.LicValidUntilList(_Temp))
                                End If
                        End Select
                        LV_Licenses.Items.Add(item)
                        If Licenses.LicenseServer IsNot Nothing Then
                            If Licenses.LicIsFromLSList(_Temp) = True Then 'check if ls or localhost, if groups are available in synced license list
                                ' Group names carry the server or Localhost suffix so that
                                ' licences with the same header from both sources get separate
                                ' groups. The lookup is by the group's name, which the constructor
                                ' below sets to the same text as the header.
                                Dim ExistingGroup = LV_Licenses.Groups(Licenses.LV_LicGroupList(_Temp).Header & "  (License Server: '" & Licenses.LicenseServer & "')")
                                If ExistingGroup Is Nothing Then 'when no group exists, add that group and last item cache
                                    Dim NewGroup As New ListViewGroup(Licenses.LV_LicGroupList(_Temp).Header & "  (License Server: '" & Licenses.LicenseServer & "')", Licenses.LV_LicGroupList(_Temp).Header & "  (License Server: '" & Licenses.LicenseServer & "')")
                                    LV_Licenses.Groups.Add(NewGroup)
                                    item.Group = NewGroup
                                    LastItem_Group = NewGroup
                                Else 'when group exists, just add to last group
                                    ' An existing group is not reused from the lookup; the item
                                    ' joins LastItem_Group, so entries of one group are expected
                                    ' to arrive one after another.
                                    item.Group = LastItem_Group
                                End If
                            ElseIf Licenses.LicIsFromLSList(_Temp) = False Then
                                Dim ExistingGroup = LV_Licenses.Groups(Licenses.LV_LicGroupList(_Temp).Header & "  (on Localhost)")
                                If ExistingGroup Is Nothing Then 'when no group exists, add that group and last item cache
                                    Dim NewGroup As New ListViewGroup(Licenses.LV_LicGroupList(_Temp).Header & "  (on Localhost)", Licenses.LV_LicGroupList(_Temp).Header & "  (on Localhost)")
                                    LV_Licenses.Groups.Add(NewGroup)
                                    LastItem_Group = NewGroup
                                    item.Group = NewGroup
                                Else 'when group exists, just add to last group
                                    item.Group = LastItem_Group
                                End If
                            End If
                        Else 'no ls group found
                            ' Without a license server the prebuilt groups from LV_LicGroupList
                            ' are used unchanged.
                            LV_Licenses.Groups.Add(Licenses.LV_LicGroupList(_Temp))
                            item.Group = Licenses.LV_LicGroupList(_Temp)
                        End If
                    End If
                    _Temp += 1
                Next
            End If
        Catch ex As Exception
            LV_Licenses.Items.Add(ex.Message, 2)
        End Try

        LV_Processes.Items.Clear()
        LV_Processes.Enabled = True
        Try
            Dim _temp = 0
            ' ProcessList and ProcessPageHeapList are parallel by _temp; when ProcessPageHeapList
            ' is empty every process shows "No" for page heap. Any exception is caught without a
            ' message, leaving the rows added so far.
            If User_ModeDumps.ProcessList.Count > 0 Then
                For Each i In User_ModeDumps.ProcessList
                    Dim item = New ListViewItem(User_ModeDumps.ProcessList(_temp), 15)
                    LV_Processes.Items.Add(item)
                    If User_ModeDumps.ProcessPageHeapList.Count > 0 Then
                        If User_ModeDumps.ProcessPageHeapList(_temp) = True Then
                            item.SubItems.Add("Yes")
                        Else
                            item.SubItems.Add("No")
                        End If
                    Else
                        item.SubItems.Add("No")
                    End If
                    _temp += 1
                Next
            End If
        Catch ex As Exception
        End Try

        LV_Dumps.Items.Clear()
        LV_Dumps.Enabled = True
        Try
            Dim _dumpCount = 0
            If User_ModeDumps.DumpFileList.Count > 0 Then
                For Each i In User_ModeDumps.DumpFileList
                    ' DumpFileList, DumpSizeList and DumpTimestampList are read by the same index;
                    ' the size is shown in megabytes.
                    Dim item = New ListViewItem(User_ModeDumps.DumpFileList(_dumpCount), 20)
                    LV_Dumps.Items.Add(item)
                    item.SubItems.Add(User_ModeDumps.DumpSizeList(_dumpCount) & " MB")
                    item.SubItems.Add(User_ModeDumps.DumpTimestampList(_dumpCount))
                    _dumpCount += 1
                Next
            End If
        Catch ex As Exception
            LV_Dumps.Items.Add(ex.Message, 2)
        End Try


    End Sub
#End Region

#Region "Find DalroTo Services"
    Private Sub EnumServicesInvoke()
        ' Invoke waits until EnumServices has finished on the UI thread, so a caller on a worker
        ' thread sees its results afterwards.
        If InvokeRequired Then
            Invoke(New EnumServicesDelegate(AddressOf EnumServices))
        Else
            EnumServices()
        End If
    End Sub

    Private Delegate Sub EnumServicesDelegate()
    Private Delegate Sub GetEzeepConfigurationDelegate()

    ''' <summary>
    ''' Marshals to the UI thread, because GetEzeepConfiguration adds the ezeep Blue tab.
    ''' </summary>
    Public Sub GetEzeepConfigurationInvoke()
        If InvokeRequired Then
            Invoke(New GetEzeepConfigurationDelegate(AddressOf GetEzeepConfiguration))
        Else
            GetEzeepConfiguration()
        End If
    End Sub

    ''' <summary>
    ''' With an ezeep component installed, the ezeep Blue tab shows the connector's account server
    ''' and whether it answers, and the claims of its access token (HKLM\SOFTWARE\ezeep). The
    ''' token's middle part is base64url coded JSON whose commas separate the claims.
    ''' </summary>
    Private Sub GetEzeepConfiguration()
        ' Nothing is shown unless at least one of the three ezeep components was detected; the tab
        ' is added only once.
        If Not (IsEZPPrintAppInstalled Or IsEZPConnectorInstalled Or IsEZPConnectorPSInstalled) Then Exit Sub
        If Not TabControl1.TabPages.Contains(ezeepBlueTab) Then TabControl1.TabPages.Add(ezeepBlueTab)
        Try
            Dim ezeepKey As Microsoft.Win32.RegistryKey = RenroNo.Architecture.HKLM.OpenSubKey("SOFTWARE\ezeep", False)
            ' Using the label's current text as the default leaves the label unchanged when
            ' AccountUrl is missing.
            Label_ezeepAccAddressValue.Text = ezeepKey.GetValue("AccountUrl", Label_ezeepAccAddressValue.Text)
            ' The token's second dot-separated part is turned from base64url into base64 by
            ' mapping - to + and _ to /. A token without a dot, or a missing key, throws and ends
            ' in the Catch below.
            Dim Payload As String = CStr(ezeepKey.GetValue("AccessToken", "")).Split("."c)(1).Replace("-"c, "+"c).Replace("_"c, "/"c)
            ' Base64 needs a length that is a multiple of 4: a length of 10 gets (4 - 2) Mod 4 = 2
            ' "=" signs, and a length of 12 gets (4 - 0) Mod 4 = 0.
            Payload = Payload.PadRight(Payload.Length + (4 - Payload.Length Mod 4) Mod 4, "="c)
            DecodedAccessToken = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(Payload))
            RTB_ezeepConf.Text = DecodedAccessToken.Replace(",", vbNewLine)
            ' The pattern captures the quoted string value of the claim; when the claim is
            ' missing, Groups(1).Value is empty and the label is cleared.
            Label_ezpUserGUIDValue.Text = Regex.Match(DecodedAccessToken, """user_guid""\s*:\s*""([^""]*)""").Groups(1).Value
            Label_ezpOUGUIDValue.Text = Regex.Match(DecodedAccessToken, """organization_guid""\s*:\s*""([^""]*)""").Groups(1).Value
        Catch ex As Exception
            ' DecodedAccessToken is emptied on failure so that no earlier token is left behind
            ' with an error showing.
            DecodedAccessToken = ""
            RTB_ezeepConf.Text = "Error: [GetEzeepConfiguration] " & ex.Message
        End Try
        ' Runs even after a failure, checking whatever URL the label holds; images 16 and 17 are
        ' the same available and unavailable icons used for the license server.
        ezeepUrlAvailable = UrlValidator.IsUrlValid(Label_ezeepAccAddressValue.Text)
        Label_ezeepStatusValue.Text = If(ezeepUrlAvailable, "Available", "Not available")
        PB_ezeepStatus.Image = ImageList.Images.Item(If(ezeepUrlAvailable, 16, 17))
    End Sub

    Private Sub btn_ShowTPPorts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ShowTPPorts.Click
        ' The ports are collected before the form opens, so it shows current data.
        TPPorts.GetTPPorts()
        ShowTPPorts.Show()
    End Sub

    Private Sub LLabel_ShowAllUpdates_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLabel_ShowAllUpdates.LinkClicked
        ' Clearing first keeps repeated clicks from adding the hotfixes twice.
        HotfixOverview.LV_HotfixOverview.Items.Clear()
        For Each hotfix As MSHotFix In MSHotFixes.HFCollection
            Dim HFItem As New ListViewItem(hotfix.HFID)
            HFItem.SubItems.Add(hotfix.HFDescription)
            HFItem.SubItems.Add(hotfix.HFInstalledOn)
            HotfixOverview.LV_HotfixOverview.Items.Add(HFItem)
        Next
        HotfixOverview.Show()
    End Sub

    Private Sub EnumServices()

        ' The pattern is unanchored and case-insensitive, so any service whose name contains one
        ' of these names is listed.
        Dim findServices As New Regex("cclucs|ezeepConnectorforPS|Spooler|Thn32svc|TPAutoConnSvc|TPACCloud|TPVCGateway|TPTrackSvc|TPVLSvc|TPLPDSrv|TPConnect|TPPrintSvc|TPTransport|TPLPDaemon|TPIPPGateway", RegexOptions.IgnoreCase)

        Try
            LV_Services.Items.Clear()

            Dim ServiceImagePath As String
            ' A new SortedList is made only when one already exists, so each enumeration starts
            ' from an empty map; Add below needs LocalServices to be non-Nothing.
            If Not LocalServices Is Nothing Then
                LocalServices = New SortedList(Of String, ServiceController)
            End If
            For Each svc As ServiceController In ServiceController.GetServices
                If findServices.IsMatch(svc.ServiceName) Then
                    ' "Not Found" is used when the ImagePath value is missing; a missing service
                    ' key makes OpenSubKey return Nothing, and the exception ends the enumeration
                    ' with a message row.
                    ServiceImagePath = Global.RenroNo.Architecture.HKLM.OpenSubKey("SYSTEM\CurrentControlSet\Services\" & svc.ServiceName, False).GetValue("ImagePath", "Not Found")
                    ' Quotes are removed so that the stored paths and the Path column hold a plain
                    ' file path.
                    ServiceImagePath = Replace(ServiceImagePath, Chr(34), "")

                    Select Case svc.ServiceName
                        Case "cclucs"
                            Software.IsCCLUCSInstalled = True
                        Case "ezeepConnectorforPS"
                            Software.IsEZPConnectorPSInstalled = True
                        Case "TPAutoConnSvc"
                            Software.IsTPACSvcInstalled = True
                        Case "TPACCloud"
                            Software.IsTPACCloudSvcInstalled = True
                        Case "TPVCGateway"
                            Software.IsTPVCGSvcInstalled = True
                        Case "Thn32svc"
                            Software.IsTPClientServiceInstalled = True
                        Case "TPVLSvc"
                            Software.IsVLayerServiceInstalled = True
                        Case "TPLPDSrv"
                            Software.IsHISSvcInstalled = True
                            Software.pathTPLPDSrv = ServiceImagePath
                        Case "TPConnect"
                            Software.IsTPConnectInstalled = True
                            Software.pathTPConnect = ServiceImagePath
                        Case "TPPrintSvc"
                            Software.IsTPPrintSvcInstalled = True
                            Software.pathTPPrintSvc = ServiceImagePath
                        Case "TPTransport"
                            Software.IsTPTransportInstalled = True
                            Software.pathTPTransportSvc = ServiceImagePath
                            ' The status of these three services is kept in separate fields
                            ' alongside their paths.
                            TPTransportSvcStatus = svc.Status
                        Case "TPLPDaemon"
                            Software.IsTPLPDaemonInstalled = True
                            Software.pathTPLPDaemonSvc = ServiceImagePath
                            TPLPDaemonSvcStatus = svc.Status
                        Case "TPIPPGateway"
                            Software.IsTPIPPGatewayInstalled = True
                            Software.pathTPIPPGatewaySvc = ServiceImagePath
                            TPIPPGatewaySvcStatus = svc.Status
                    End Select
                    ' Keyed by display name, which is the row's first column text that
                    ' UpdateUIForSelectedService looks up; a repeated display name would make Add
                    ' throw.
                    LocalServices.Add(svc.DisplayName, svc)

                    Dim item = New ListViewItem(svc.DisplayName)
                    Dim iconIndex As Integer
                    If svc.Status = ServiceControllerStatus.Running Then
                        iconIndex = 8
                    ElseIf svc.Status = ServiceControllerStatus.Stopped Then
                        iconIndex = 9
                    Else
                        iconIndex = 10
                    End If
                    LV_Services.Items.Add(item)
                    item.ImageIndex = iconIndex
                    item.SubItems.Add(svc.Status.ToString)
                    item.SubItems.Add(ServiceImagePath)
                End If
            Next

            ' Selecting the first row raises SelectedIndexChanged, which sets SelectedService;
            ' with no matching services this throws and becomes a message row.
            If SelectedService Is Nothing Then
                LV_Services.Items.Item(0).Selected = True
            End If

        Catch ex As Exception
            LV_Services.Items.Add(ex.Message, 2)
        Finally
            ' The list is enabled on success and on failure alike.
            LV_Services.Enabled = True
        End Try

    End Sub

    Private Sub ListViewServices_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LV_Services.SelectedIndexChanged
        UpdateUIForSelectedService()
    End Sub

    Private Sub UpdateUIForSelectedService()
        Try
            ' Only a single selection changes SelectedService; clearing the selection keeps the
            ' previous service.
            If LV_Services.SelectedItems.Count = 1 Then
                SelectedService = LocalServices(LV_Services.SelectedItems(0).SubItems(0).Text)
            End If
        Catch ex As Exception
            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [UpdateUIForSelectedService] " & ex.Message
        End Try
    End Sub

    Private Sub GetDebugVaulesInvoke()
        ' Marshals to the UI thread like EnumServicesInvoke, waiting for GetDebugVaules to finish.
        If InvokeRequired Then
            Invoke(New GetDebugVaulesDelegate(AddressOf GetDebugVaules))
        Else
            GetDebugVaules()
        End If
    End Sub

#End Region

#Region "User-Mode Dumps"
    ''' <summary>
    ''' SelectProcesses writes the registry keys and adds the process's row to LV_Processes itself.
    ''' </summary>
    Private Sub btn_AddProcess_Click(sender As Object, e As EventArgs) Handles btn_AddProcess.Click
        SelectProcesses.ShowDialog(Me)
    End Sub

    Private Sub LV_Processes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LV_Processes.SelectedIndexChanged
        ' Remove is enabled only while a process row is selected, which btn_RemoveProcess_Click
        ' relies on when it reads SelectedItems(0).
        btn_RemoveProcess.Enabled = LV_Processes.SelectedItems.Count > 0
    End Sub

    ''' <summary>
    ''' Undoes what SelectProcesses wrote for the selected process: its LocalDumps key and the page
    ''' heap values of its Image File Execution Options key, which may hold other options and stays.
    ''' </summary>
    Private Sub btn_RemoveProcess_Click(sender As Object, e As EventArgs) Handles btn_RemoveProcess.Click
        Try
            Dim ProcessName As String = LV_Processes.SelectedItems(0).Text
            ' throwOnMissingSubKey False lets a process without a LocalDumps key through; if the
            ' LocalDumps key itself is missing, OpenSubKey returns Nothing and the error goes to
            ' the message box.
            Global.RenroNo.Architecture.HKLM.OpenSubKey("SOFTWARE\Microsoft\Windows\Windows Error Reporting\LocalDumps", True).DeleteSubKeyTree(ProcessName, False)
            Dim PageHeap = Global.RenroNo.Architecture.HKLM.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\Image File Execution Options\" & ProcessName, True)
            If PageHeap IsNot Nothing Then
                ' throwOnMissingValue False means a process that never had page heap values set
                ' does not fail here.
                PageHeap.DeleteValue("GlobalFlag", False)
                PageHeap.DeleteValue("PageHeapFlags", False)
                PageHeap.Close()
            End If
            ' The row is removed only after both registry steps succeeded, so a failure leaves it
            ' listed.
            LV_Processes.SelectedItems(0).Remove()
        Catch ex As Exception
            ' ErrorToString without an argument returns the description of the error just caught.
            MsgBox(ErrorToString(), MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' The Open File Location menu is offered only while a row of the list is selected.
    ''' </summary>
    Private Sub FileLists_MouseUp(sender As Object, e As MouseEventArgs) Handles LV_Dumps.MouseUp, LV_Version.MouseUp
        Dim List As ListView = CType(sender, ListView)
        If List.SelectedItems.Count = 0 Then
            List.ContextMenuStrip = Nothing
        Else
            List.ContextMenuStrip = cms_OpenFileLocation
        End If
    End Sub

    ''' <summary>
    ''' The menu serves LV_Dumps and LV_Version, which sit on different tabs, so the selected tab
    ''' tells which list it was opened on. Their rows start with the file path; Explorer opens the
    ''' file's folder with the file selected. Mono opens the menu before MouseUp, while a right click
    ''' beside the rows may still clear the selection.
    ''' </summary>
    Private Sub OpenFileLocation_Click(sender As Object, e As EventArgs) Handles OpenFileLocation.Click
        ' Any tab other than the dump tab is treated as LV_Version.
        Dim SourceList As ListView = If(TabControl1.SelectedTab Is UserModeDumpsTab, LV_Dumps, LV_Version)
        If SourceList.SelectedItems.Count = 0 Then Exit Sub
        ' The path is quoted so that spaces in it stay part of the /select, argument.
        Process.Start("explorer.exe", "/select,""" & SourceList.SelectedItems(0).Text & """")
    End Sub
#End Region

End Class
