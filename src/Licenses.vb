''' <summary>
''' The licences of the DalroTo License Server and the state of the license server that the
''' installed DalroTo products use. The keys come from the License Server's WMI provider (namespace
''' root\DalroTo), once from the license server and once from this machine; EnumLicenses fills
''' everything here for the Licenses tab, the report and TPUsers.
''' </summary>
Module Licenses

    ''' <summary>
    ''' The license server the DalroTo products on this machine use, from the value LicenseServer
    ''' of HKLM\SOFTWARE\DalroTo\Licensing. Nothing when none is set.
    ''' </summary>
    Public LicenseServer As String
    ''' <summary>
    ''' The port of the license server (value LicenseServerPort). 0 when no port is set.
    ''' </summary>
    Public LicenseServerPort As Integer
    ''' <summary>
    ''' The version of the License Server's cclucs installed here (value Version of
    ''' HKLM\SOFTWARE\DalroTo\CCLUCS) as MSI packs it: major * 2^24 + minor * 2^16 +
    ''' build, so 12.0.5 is 201326597. 0 when cclucs is not installed.
    ''' </summary>
    Public CCLUCSVersion As Integer
    ''' <summary>
    ''' True when the license server accepts a TCP connection on its port.
    ''' </summary>
    Public LSPortAvailability As Boolean
    ''' <summary>
    ''' True when the license server answers a ping.
    ''' </summary>
    Public LSICMPAvailability As Boolean
    Public WMIManagementScopeLocal As New System.Management.ManagementScope("\\.\root\DalroTo")
    ''' <summary>
    ''' The License Server's WMI namespace on the license server. It stays unconnected when no
    ''' license server is set or the connection fails.
    ''' </summary>
    Public WMIManagementScopeRemote As New System.Management.ManagementScope()
    ''' <summary>
    ''' True when at least one of the two scopes connected.
    ''' </summary>
    Public WMIAvailability As Boolean

    ''' <summary>
    ''' These lists are parallel: each key adds one entry to every one of them, so index n in all
    ''' of them describes the same key. The keys the license server hands to the engines come
    ''' first, then the keys kept on this machine only (LicIsLocalFlagList, the key's own flag),
    ''' each sorted by product so that the keys of one group follow each other. This machine's
    ''' copies of the license server's keys are left out, so index n is row n of the Licenses tab.
    ''' LicValidUntilList holds the WMI date text, whose first 8 characters are yyyyMMdd.
    ''' </summary>
    Public LicKeyList As New List(Of String)
    Public LicRegistrationKeyList As New List(Of String)
    Public LicActivationKeyList As New List(Of String)
    Public LicValidList As New List(Of Boolean)
    Public LicActivatedList As New List(Of Boolean)
    Public LicValidUntilList As New List(Of String)
    Public LicIsFromLSList As New List(Of Boolean)
    Public LicIsLocalFlagList As New List(Of Boolean)
    ''' <summary>
    ''' The group of each key, one ListViewGroup per product shared by its keys.
    ''' </summary>
    Public LV_LicGroupList As New List(Of System.Windows.Forms.ListViewGroup)

    ''' <summary>
    ''' The licences the license server grants, -1 when unknown.
    ''' </summary>
    Public LicOverallCount As Integer = -1
    ''' <summary>
    ''' The licences still bound to disabled users, -1 when unknown.
    ''' </summary>
    Public LicBlockedCount As Integer = -1
    ''' <summary>
    ''' The license type the license server applies, Nothing when unknown.
    ''' </summary>
    Public LicTypeApplied As String
    ''' <summary>
    ''' The licences in use, counted by TPUsers over the users it fetches.
    ''' </summary>
    Public LicUsedCount As Integer

    ''' <summary>
    ''' Keys of time-limited user subscriptions begin with TLUS-. They keep their expiry date when
    ''' activated, while activating any other key removes it.
    ''' </summary>
    Public filter_TLUS As New System.Text.RegularExpressions.Regex("^TLUS-", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

    Public LSSyncButtonName As String
    ''' <summary>
    ''' The licence file in which the DalroTo engines of this machine keep the keys of the license
    ''' server. It is written by each synchronization, so its time is the last one.
    ''' </summary>
    Public LicenseFile As String = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\DalroTo\Licenses\Licenses.lic"

    Public Delegate Sub EnumLicensesDelegate()

    Sub EnumLicensesInvoke()
        ' Invoke blocks the calling thread until EnumLicenses has finished on the UI thread.
        If Form1.InvokeRequired Then
            Form1.Invoke(New EnumLicensesDelegate(AddressOf EnumLicenses))
            Exit Sub
        End If
        EnumLicenses()
    End Sub

    ''' <summary>
    ''' Reads the license server setting, checks the server's port and ping, connects both WMI
    ''' scopes and rebuilds the key lists and the counts.
    ''' </summary>
    Sub EnumLicenses()
        LicKeyList.Clear()
        LicRegistrationKeyList.Clear()
        LicActivationKeyList.Clear()
        LicValidList.Clear()
        LicActivatedList.Clear()
        LicValidUntilList.Clear()
        LicIsFromLSList.Clear()
        LicIsLocalFlagList.Clear()
        LV_LicGroupList.Clear()

        LicenseServer = Nothing
        LicenseServerPort = 0
        CCLUCSVersion = 0
        ' The 64-bit view is read so that a 32-bit process still finds the keys under the 64-bit
        ' hive.
        If Logging.CheckIfRegKeyExist(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\DalroTo\Licensing", Microsoft.Win32.RegistryKeyPermissionCheck.Default, System.Security.AccessControl.RegistryRights.ExecuteKey, Microsoft.Win32.RegistryView.Registry64) Then
            Dim RegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64) _
                .OpenSubKey("SOFTWARE\DalroTo\Licensing", Microsoft.Win32.RegistryKeyPermissionCheck.Default, System.Security.AccessControl.RegistryRights.ExecuteKey)
            LicenseServer = RegKey.GetValue("LicenseServer", Nothing)
            LicenseServerPort = RegKey.GetValue("LicenseServerPort", 0)
        End If
        If Logging.CheckIfRegKeyExist(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\DalroTo\CCLUCS", Microsoft.Win32.RegistryKeyPermissionCheck.Default, System.Security.AccessControl.RegistryRights.ExecuteKey, Microsoft.Win32.RegistryView.Registry64) Then
            CCLUCSVersion = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64) _
                .OpenSubKey("SOFTWARE\DalroTo\CCLUCS", Microsoft.Win32.RegistryKeyPermissionCheck.Default, System.Security.AccessControl.RegistryRights.ExecuteKey).GetValue("Version", 0)
        End If

        LSPortAvailability = False
        LSICMPAvailability = False
        If LicenseServer IsNot Nothing Then
            If LicenseServerPort <> 0 Then
                Using Client As New System.Net.Sockets.TcpClient
                    Try
                        ' Wait gives False when the server does not answer within 3 seconds and
                        ' throws when it refuses the connection.
                        LSPortAvailability = Client.ConnectAsync(LicenseServer, LicenseServerPort).Wait(3000)
                    Catch ex As Exception
                        LSPortAvailability = False
                    End Try
                End Using
            End If
            Try
                LSICMPAvailability = New System.Net.NetworkInformation.Ping().Send(LicenseServer, 3000).Status = System.Net.NetworkInformation.IPStatus.Success
            Catch ex As Exception
                ' An unknown host name ends here.
                LSICMPAvailability = False
            End Try
            ' A failed connection leaves a scope unconnected, which the Licenses tab shows as its
            ' warning when both fail.
            WMIManagementScopeRemote = New System.Management.ManagementScope("\\" & LicenseServer & "\root\DalroTo")
            Try
                WMIManagementScopeRemote.Connect()
            Catch ex As Exception
            End Try
        Else
            WMIManagementScopeRemote = New System.Management.ManagementScope()
        End If
        WMIManagementScopeLocal = New System.Management.ManagementScope("\\.\root\DalroTo")
        Try
            WMIManagementScopeLocal.Connect()
        Catch ex As Exception
        End Try
        WMIAvailability = WMIManagementScopeRemote.IsConnected Or WMIManagementScopeLocal.IsConnected

        Try
            If WMIManagementScopeRemote.IsConnected Then AddLicenses(WMIManagementScopeRemote, True)
            If WMIManagementScopeLocal.IsConnected Then AddLicenses(WMIManagementScopeLocal, False)
        Catch ex As Exception
            MsgBox("Error: [EnumLicenses] " & ex.Message)
        End Try

        GetOverallLicCount()
        GetLicBlockedCount()
    End Sub

    ''' <summary>
    ''' Adds the keys of one scope to the parallel lists, sorted by product: from the license
    ''' server those without the local flag, from this machine those with it.
    ''' </summary>
    Private Sub AddLicenses(ByVal Scope As System.Management.ManagementScope, ByVal IsFromLS As Boolean)
        Dim Searcher As New System.Management.ManagementObjectSearcher(Scope, New System.Management.ObjectQuery("SELECT * FROM DalroTo_License WHERE IsLocal = " & Not IsFromLS))
        For Each License As System.Management.ManagementObject In Searcher.Get().Cast(Of System.Management.ManagementObject).OrderBy(Function(l) CStr(l("ProductName")))
            Dim ProductName As String = License("ProductName")
            Dim LVGroup As ListViewGroup = LV_LicGroupList.Find(Function(g) g.Header = ProductName)
            If LVGroup Is Nothing Then LVGroup = New ListViewGroup(ProductName)
            ' Every property is read before the first list grows, so a failing read keeps the
            ' lists parallel.
            Dim Key As String = License("LicenseKey")
            Dim RegistrationKey As String = License("RegistrationKey")
            Dim ActivationKey As String = License("ActivationKey")
            Dim IsValid As Boolean = License("IsValid")
            Dim IsActivated As Boolean = License("IsActivated")
            Dim ValidUntil As String = License("ValidUntil")
            Dim IsLocal As Boolean = License("IsLocal")
            LicKeyList.Add(Key)
            LicRegistrationKeyList.Add(RegistrationKey)
            LicActivationKeyList.Add(ActivationKey)
            LicValidList.Add(IsValid)
            LicActivatedList.Add(IsActivated)
            LicValidUntilList.Add(ValidUntil)
            LicIsFromLSList.Add(IsFromLS)
            LicIsLocalFlagList.Add(IsLocal)
            LV_LicGroupList.Add(LVGroup)
        Next
    End Sub

    ''' <summary>
    ''' Reads the overall licence count and the applied license type from the license server, or
    ''' from this machine when the license server is not connected. Both stay unknown when neither
    ''' answers.
    ''' </summary>
    Sub GetOverallLicCount()
        LicOverallCount = -1
        LicTypeApplied = Nothing
        Try
            Dim Searcher As New System.Management.ManagementObjectSearcher(If(WMIManagementScopeRemote.IsConnected, WMIManagementScopeRemote, WMIManagementScopeLocal), New System.Management.ObjectQuery("SELECT OverallLicenses, LicenseType FROM DalroTo_LicenseUsage"))
            For Each Usage As System.Management.ManagementObject In Searcher.Get()
                LicOverallCount = Usage("OverallLicenses")
                LicTypeApplied = Usage("LicenseType")
            Next
        Catch ex As Exception
            LicOverallCount = -1
        End Try
    End Sub

    ''' <summary>
    ''' Reads the blocked licence count as GetOverallLicCount reads the overall one.
    ''' </summary>
    Sub GetLicBlockedCount()
        LicBlockedCount = -1
        Try
            Dim Searcher As New System.Management.ManagementObjectSearcher(If(WMIManagementScopeRemote.IsConnected, WMIManagementScopeRemote, WMIManagementScopeLocal), New System.Management.ObjectQuery("SELECT BlockedLicenses FROM DalroTo_LicenseUsage"))
            For Each Usage As System.Management.ManagementObject In Searcher.Get()
                LicBlockedCount = Usage("BlockedLicenses")
            Next
        Catch ex As Exception
            LicBlockedCount = -1
        End Try
    End Sub

    ''' <summary>
    ''' On the license server itself, where cclucs runs, the synchronization hands its keys to the
    ''' DalroTo engines; on any other machine it takes them from the license server.
    ''' </summary>
    Sub SetSyncButtonName()
        If CCLUCSVersion > 0 Then
            LSSyncButtonName = "Sync with DalroTo Engines Now"
        Else
            LSSyncButtonName = "Sync with License Server Now"
        End If
    End Sub

    ''' <summary>
    ''' Shows the time of the licence file as the last synchronization.
    ''' </summary>
    Sub AddLicenseFileTimestamp()
        If System.IO.File.Exists(LicenseFile) Then
            Form1.Label_LastSyncValue.Text = System.IO.File.GetLastWriteTime(LicenseFile)
        Else
            Form1.Label_LastSyncValue.Text = "Never"
        End If
    End Sub

End Module
