''' <summary>
''' Checks what Licenses.EnumLicenses collects into its parallel lists and counts, what the license
''' sync on the main window writes to the license file, and how the license server's port is judged
''' reachable. Licenses keeps its results in shared state, so each test calls EnumLicenses again
''' before reading it. The port test changes a machine-wide registry value and puts the old value
''' back in Finally.
''' </summary>
Public Class LicensesTests

    <Fact>
    Public Sub KeysAreGroupedBySourceWithTheirState()
        Licenses.EnumLicenses()
        ' The keys of the license server without the local flag, then those of this machine with it.
        Dim Shown As New List(Of String)
        For i = 0 To Licenses.LicKeyList.Count - 1
            ' The lists are read by the same index i, so they must all be as long as LicKeyList.
            ' Substring(0, 8) keeps the date part of the validity: "20270301000000.000000+000"
            ' gives "20270301".
            Shown.Add(String.Join(" ", If(Licenses.LicIsFromLSList(i), "LS", "local"), Licenses.LicIsLocalFlagList(i), Licenses.LV_LicGroupList(i).Header, Licenses.LicKeyList(i),
                                  Licenses.LicRegistrationKeyList(i), Licenses.LicValidList(i), Licenses.LicActivatedList(i), Licenses.LicValidUntilList(i).Substring(0, 8)))
        Next
        ' The license server's keys come first and carry False as the local flag. The local keys
        ' follow and carry True. The Header column is the group name, which contains a space.
        Assert.Equal({"LS False DalroTo Engine DTE-50U-7KQ2M-R8XW4-HN3PV R-4471-2290-8815 True True 19700101",
                      "LS False DalroTo Engine DTE-25U-3MZ8P-Q1VB6-WT5KD R-4471-2290-9032 True False 20270301",
                      "LS False DalroTo Engine TLUS-25U-8HF2K-L0PQ3-ZX7NB R-5120-0034-1177 True True 20271001",
                      "LS False DalroTo Engine TLUS-10U-2BN7C-KD4RS-9QW1E R-5120-0034-0561 False True 20260701",
                      "LS False DalroTo Mobile Print DMP-SUB-6YT3R-E2WQ9-P0LK8 subscription True False 20280101",
                      "local True DalroTo Engine DTE-5U-9ZX1C-V3BN5-M7LK2 R-4471-2291-0048 True False 20270115",
                      "local True DalroTo Mobile Print DMP-10U-4RT6Y-U8IO2-P5AS7 R-6032-1187-2204 True True 19700101"}, Shown)
        ' Index 2 is the first TLUS key in the grouped order.
        Assert.True(Licenses.filter_TLUS.IsMatch(Licenses.LicKeyList(2)))
    End Sub

    <Fact>
    Public Sub CountsComeFromTheLicenseServer()
        Licenses.EnumLicenses()
        Assert.Equal(100, Licenses.LicOverallCount)
        Assert.Equal(12, Licenses.LicBlockedCount)
        Assert.Equal("Named User", Licenses.LicTypeApplied)
    End Sub

    <Fact>
    Public Sub SyncWritesTheLicenseServersKeysAndShowsTheirTime()
        ' Selects the licenses tab before clicking Sync, since the button sits on that tab.
        Dim Form = ScanTests.ScannedForm1()
        Form.TabControl1.SelectedTab = Form.LicensesTab
        Form.btn_LSSync.PerformClick()
        ' Pump gets the condition that the Sync button is enabled again, so the file below is read
        ' only after the sync has finished.
        ScanTests.Pump(Function() Form.btn_LSSync.Enabled)
        ' Each line holds key;registration;activation;validity, and the activation is empty when
        ' there is none. The file keeps the server's order, so TLUS comes after the subscription
        ' key, unlike the grouped list in the first test.
        Assert.Equal({"DTE-50U-7KQ2M-R8XW4-HN3PV;R-4471-2290-8815;A-93KD-22LX-71QP;19700101000000.000000+000",
                      "DTE-25U-3MZ8P-Q1VB6-WT5KD;R-4471-2290-9032;;20270301000000.000000+000",
                      "DMP-SUB-6YT3R-E2WQ9-P0LK8;subscription;;20280101000000.000000+000",
                      "TLUS-25U-8HF2K-L0PQ3-ZX7NB;R-5120-0034-1177;A-77HG-10PL-39XC;20271001000000.000000+000",
                      "TLUS-10U-2BN7C-KD4RS-9QW1E;R-5120-0034-0561;A-12JK-88ZU-40MN;20260701000000.000000+000"}, File.ReadAllLines(Licenses.LicenseFile))
        ' CStr formats the Date in the current culture, so the label must use the same formatting.
        Assert.Equal(CStr(File.GetLastWriteTime(Licenses.LicenseFile)), Form.Label_LastSyncValue.Text)
    End Sub

    <Fact>
    Public Sub OnlyAnOpenPortMakesTheLicenseServerReachable()
        Dim Key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\DalroTo\Licensing")
        ' The old port is saved so that Finally can restore it.
        Dim Port = Key.GetValue("LicenseServerPort")
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        Try
            Key.SetValue("LicenseServerPort", CType(Listener.LocalEndpoint, Net.IPEndPoint).Port)
            Licenses.EnumLicenses()
            Assert.Equal("127.0.0.1", Licenses.LicenseServer)
            Assert.True(Licenses.LSPortAvailability)
            Assert.True(Licenses.LSICMPAvailability)
            ' Stopping the listener closes the port, so the second EnumLicenses must find the port
            ' unavailable.
            Listener.Stop()
            Licenses.EnumLicenses()
            Assert.False(Licenses.LSPortAvailability)
        Finally
            Listener.Stop()
            Key.SetValue("LicenseServerPort", Port)
        End Try
    End Sub
End Class
