' Builds the logging tab: one LV_Logging row per product component, grouped as available or
' unavailable, showing the component name, an Enabled, Disabled or Not installed status and, when
' log files exist, their total size. GetDebugVaules must run first, because it fills TPModuleList,
' HTComponents, LogFileSizeMapping and HTDebugValues, which every Enum method and the size and
' Apply code read by position or row number. EnumComponents then calls one Enum method per row in
' row order, and each method finds its row through GetLoggingItem by that number. Apply turns the
' difference between a row's check box and its shown status into registry values or configuration
' file edits, marks affected services for a restart and then rereads everything in the same order.
' Failures are not thrown on but written to the TS_TPLoggingError status label.
Imports System.IO
Imports Microsoft.Win32
Imports System.Security.Principal
Imports System.DirectoryServices
Imports System.ServiceProcess
Imports System.Text.RegularExpressions
Imports System.IO.Compression
Imports System.Security.AccessControl
Imports System.Net.Sockets
Imports System.Net.Mail
Imports System.Net.Mime

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Logging Functions"

    ''' <summary>
    ''' Row 2. Only Software.IsTPVCGSvcInstalled decides whether the component is installed, and the
    ''' single debug value at position 1 (TPVCGateway in GetDebugVaules) decides its status. The
    ''' other Enum methods follow the same pattern: fetch the row, reset it, set group, name and
    ''' status, and report any exception in the status strip instead of throwing it.
    ''' </summary>
    Private Sub EnumTPVCGateway()

        ' The row number is also the row's key in LogFileSizeMapping and its Name in LV_Logging,
        ' and Apply and UpdateLogFileSizes find the row again through it.
        Dim ItemNumb As Integer = 2

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            ' Clearing removes the item text as well. The first Add below therefore fills the
            ' first column and the second Add the status column, and repeated refreshes do not
            ' pile up columns. The check box is cleared too, so only the Enabled branch checks the
            ' row and a refresh shows a disabled or removed component unchecked.
            LVI.SubItems.Clear()
            LVI.Checked = False

            ' An installed component goes to the Available group, which is the only group that
            ' Enable All, Disable All and Apply act on.
            If Software.IsTPVCGSvcInstalled = True Then

                LVI.Group = LVLogGroup_Available
                ' The name is drawn in CorporateColor here and in gray for an unavailable row.
                ' These per-sub-item colours only take effect because GetLoggingItem turns off
                ' UseItemStyleForSubItems.
                LVI.SubItems.Add(HTComponents.Item("TPVCGateway"), CorporateColor, Color.White, Form1.DefaultFont)
                ' Any value above zero counts as enabled, so a stored 2 or 3 shows the same as 1.
                ' Apply writes 1 when enabling and 0 when disabling.
                If CInt(HTDebugValues.Item(TPModuleList(1))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If

            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("TPVCGateway"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            ' Nothing in this file hides the label again, so it keeps the last error even after
            ' later refreshes succeed.
            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumTPVCGateway] " & ex.Message

        End Try

    End Sub

    ''' <summary>
    ''' Row 3. Installation is judged from the spooler rather than from Software: the printer driver
    ''' registered under the name TP Output Gateway must name a driver file containing tpprn. The
    ''' status is Enabled when any of positions 2 to 4 (TPPrn, TPPrnUI, TPPrnView) is above zero.
    ''' </summary>
    Private Sub EnumTPOG()

        Dim ItemNumb As Integer = 3

        Dim TPOGDriver As String = "" 'Used for the output of the enumeration. 

        Try 'Try to get the Driver Registry value for the TPOG

            ' The driver key sits under the spooler environment that matches the machine's
            ' architecture, Windows x64 on 64-bit and Windows NT x86 otherwise, within the
            ' Version-3 driver branch.
            If RenroNo.Architecture.AR = "64" Then 'Path for 64-bit systems 

                ' The key is checked first, so the chained OpenSubKey and GetValue run only when
                ' the key exists. Any exception in this block is swallowed, and the driver name
                ' keeps its empty start value.
                If Logging.CheckIfRegKeyExist(RegistryHive.LocalMachine, "SYSTEM\CurrentControlSet\Control\Print\Environments\Windows x64\Drivers\Version-3\TP Output Gateway",
                                    RegistryKeyPermissionCheck.Default, RegistryRights.ReadPermissions, RegistryView.Default) = True Then

                    TPOGDriver = RenroNo.Architecture.HKLM.OpenSubKey("SYSTEM\CurrentControlSet\Control\Print\Environments\Windows x64\Drivers\Version-3\TP Output Gateway").GetValue("Driver", Nothing)

                End If

            Else 'Path for 32-bit systems 

                If Logging.CheckIfRegKeyExist(RegistryHive.LocalMachine, "SYSTEM\CurrentControlSet\Control\Print\Environments\Windows NT x86\Drivers\Version-3\TP Output Gateway",
                                    RegistryKeyPermissionCheck.Default, RegistryRights.ReadPermissions, RegistryView.Default) = True Then

                    TPOGDriver = RenroNo.Architecture.HKLM.OpenSubKey("SYSTEM\CurrentControlSet\Control\Print\Environments\Windows NT x86\Drivers\Version-3\TP Output Gateway").GetValue("Driver", Nothing)

                End If

            End If

        Catch ex As Exception

        End Try


        '####################

        Try
            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            ' If the key was missing or the registry block threw before assigning, TPOGDriver is
            ' still the empty string, Contains fails and the row shows Not installed.
            TPOGDriver = TPOGDriver.ToLower
            ' Lower-casing makes the match case-insensitive, so a Driver value of TPPrn.dll
            ' becomes tpprn.dll and matches. A Mobile Gateway driver name such as tpmprn.dll does
            ' not contain tpprn, so this check and the one in EnumTPMG never match each other's
            ' driver.
            If TPOGDriver.Contains("tpprn") Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("TPOG"), CorporateColor, Color.White, Form1.DefaultFont)
                ' One of the three driver modules above zero is enough. Apply, by contrast, writes
                ' the same value to all three through row 3 of LogFileSizeMapping.
                If CInt(HTDebugValues.Item(TPModuleList(2))) > 0 Or CInt(HTDebugValues.Item(TPModuleList(3))) > 0 Or CInt(HTDebugValues.Item(TPModuleList(4))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If
            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("TPOG"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumTPOG] " & ex.Message

        End Try

    End Sub

    ''' <summary>
    ''' Row 4 is the mobile counterpart of EnumTPOG. The TP Mobile Gateway printer driver must name
    ''' a file containing tpmprn, and positions 27 to 29 (TPMPrn, TPMPrnUI, TPMPrnView) decide the
    ''' status.
    ''' </summary>
    Private Sub EnumTPMG()

        Dim ItemNumb As Integer = 4

        Dim TPMGDriver As String = ""

        Try

            ' The architecture split is the same as in EnumTPOG. A failure in this block is
            ' swallowed and only leaves the driver name empty.
            If RenroNo.Architecture.AR = "64" Then 'Path for 64-bit systems 

                If Logging.CheckIfRegKeyExist(RegistryHive.LocalMachine, "SYSTEM\CurrentControlSet\Control\Print\Environments\Windows x64\Drivers\Version-3\TP Mobile Gateway",
                                    RegistryKeyPermissionCheck.Default, RegistryRights.ReadPermissions, RegistryView.Default) = True Then

                    TPMGDriver = RenroNo.Architecture.HKLM.OpenSubKey("SYSTEM\CurrentControlSet\Control\Print\Environments\Windows x64\Drivers\Version-3\TP Mobile Gateway").GetValue("Driver")

                End If

            Else 'Path for 32-bit systems 

                If Logging.CheckIfRegKeyExist(RegistryHive.LocalMachine, "SYSTEM\CurrentControlSet\Control\Print\Environments\Windows NT x86\Drivers\Version-3\TP Mobile Gateway",
                                    RegistryKeyPermissionCheck.Default, RegistryRights.ReadPermissions, RegistryView.Default) = True Then

                    TPMGDriver = RenroNo.Architecture.HKLM.OpenSubKey("SYSTEM\CurrentControlSet\Control\Print\Environments\Windows NT x86\Drivers\Version-3\TP Mobile Gateway").GetValue("Driver")

                End If

            End If

        Catch ex As Exception

        End Try

        '####################

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            TPMGDriver = TPMGDriver.ToLower
            ' The match uses the lower-cased name, so TPMPrn.dll becomes tpmprn.dll and matches.
            If TPMGDriver.Contains("tpmprn") Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("TPMG"), CorporateColor, Color.White, Form1.DefaultFont)
                ' Positions 27 to 29 are the three modules that Apply writes together for row 4.
                If CInt(HTDebugValues.Item(TPModuleList(27))) > 0 Or CInt(HTDebugValues.Item(TPModuleList(28))) > 0 Or CInt(HTDebugValues.Item(TPModuleList(29))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If

            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("TPMG"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumTPMG] " & ex.Message

        End Try


    End Sub

    ''' <summary>
    ''' Row 5. Either the TPSE product or the V-Layer service alone makes V-Layer available, and
    ''' only position 5 (TPVLayer) decides the status.
    ''' </summary>
    Private Sub EnumVLayer()

        Dim ItemNumb As Integer = 5

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            If Software.IsTPSEInstalled = True Or Software.IsVLayerServiceInstalled = True Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("VLayer"), CorporateColor, Color.White, Form1.DefaultFont)

                If CInt(HTDebugValues.Item(TPModuleList(5))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If

            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("VLayer"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumVLayer] " & ex.Message

        End Try

    End Sub ' end of Enum_VLayer

    ''' <summary>
    ''' Row 6. The client counts as installed when either the DalroTo client or the VMware Horizon
    ''' client is present. Its status combines position 6 with the separate value that
    ''' GetDebugVaules reads from the VMware Virtual Printing key.
    ''' </summary>
    Private Sub EnumDalroToClient()

        Dim ItemNumb As Integer = 6

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            If Software.IsTPClientInstalled = True Or Software.IsVMViewClientInstalled = True Then
                LVI.Group = LVLogGroup_Available

                LVI.SubItems.Add(HTComponents.Item("TPClient"), CorporateColor, Color.White, Form1.DefaultFont)

                ' Either source above zero gives Enabled, so the row can show Enabled while the
                ' DalroTo value itself is 0. When the VMware client is installed, Apply writes the
                ' same value to both places for row 6.
                If CInt(HTDebugValues.Item(TPModuleList(6))) > 0 Or ClientDebugValue_VMViewClient > 0 Then

                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True

                Else

                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))

                End If
            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("TPClient"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumDalroToClient] " & ex.Message

        End Try

    End Sub ' end of Enum_DalroToClient


    ''' <summary>
    ''' Row 7 groups the five protocol modules at positions 15 to 19 (TPTCP, TPRDP, TPICA, TPPCoIP,
    ''' TPBlast) under one row.
    ''' </summary>
    Private Sub EnumConnectionProtocols()

        Dim ItemNumb As Integer = 7

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            ' Any one of these four installations makes the protocols available. None of them is
            ' required on its own.
            If Software.IsTPEngineInstalled = True Or
               Software.IsTPDExtensionInstalled = True Or
               Software.IsVMViewAgentInstalled = True Or
               Software.IsEZPPrintAppInstalled = True Then

                LVI.Group = LVLogGroup_Available

                LVI.SubItems.Add(HTComponents.Item("ConnectionProtocols"), CorporateColor, Color.White, Form1.DefaultFont)

                ' One protocol above zero is enough for Enabled. Whenever Apply writes this row,
                ' it gives all five modules the same value, so a row with only TPICA at 1 ends up
                ' with all five at 1 or all at 0.
                If CInt(HTDebugValues.Item(TPModuleList(15))) > 0 Or
                        CInt(HTDebugValues.Item(TPModuleList(16))) > 0 Or
                        CInt(HTDebugValues.Item(TPModuleList(17))) > 0 Or
                        CInt(HTDebugValues.Item(TPModuleList(18))) > 0 Or
                        CInt(HTDebugValues.Item(TPModuleList(19))) > 0 Then

                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True

                Else

                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))

                End If

            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("ConnectionProtocols"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumConnectionProtocols] " & ex.Message

        End Try

    End Sub

    ''' <summary>
    ''' Row 8. The Host Integration Service reads position 13, whose module name is TPLPDSrv, and
    ''' after a change Apply marks the TPLPDSrv service for a restart.
    ''' </summary>
    Private Sub EnumHIS()

        Dim ItemNumb As Integer = 8

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            If Software.IsHISSvcInstalled = True Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("HIS"), CorporateColor, Color.White, Form1.DefaultFont)
                If CInt(HTDebugValues.Item(TPModuleList(13))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If

            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("HIS"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumHIS] " & ex.Message

        End Try

    End Sub ' end of Enum_HIS

    ''' <summary>
    ''' Row 9, the connection service. Software.IsTPConnectInstalled decides installation, position
    ''' 14 (TPConnect) decides the status, and Apply marks the TPConnect service.
    ''' </summary>
    Private Sub EnumTPConnectionService()

        Dim ItemNumb As Integer = 9

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            If Software.IsTPConnectInstalled = True Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("TPConnect"), CorporateColor, Color.White, Form1.DefaultFont)

                If CInt(HTDebugValues.Item(TPModuleList(14))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If

            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("TPConnect"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumTPConnect] " & ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Row 10. Licenses.CCLUCSVersion, compared with the fixed threshold 201326597, picks one of
    ''' two logging schemes: below it, the six registry modules at positions 21 to 26; from it on, a
    ''' shared NLog.config under ALLUSERSPROFILE. btn_LoggingApply_Click compares with the same
    ''' threshold to decide what it writes.
    ''' </summary>
    Private Sub EnumTPManagementConsole()

        Dim ItemNumb As Integer = 10

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            If Software.IsTPLicSrvInstalled = True Then

                LVI.Group = LVLogGroup_Available

                LVI.SubItems.Add(HTComponents.Item("TPManagementConsole"), CorporateColor, Color.White, Form1.DefaultFont)

                ' Below the threshold, any of the six values above zero means Enabled. Below the
                ' threshold with all six at zero, neither this branch nor the ElseIf matches, so
                ' the last branch shows Disabled.
                If Licenses.CCLUCSVersion < 201326597 And
                   (CInt(HTDebugValues.Item(TPModuleList(21))) > 0 Or CInt(HTDebugValues.Item(TPModuleList(22))) > 0 Or
                    CInt(HTDebugValues.Item(TPModuleList(23))) > 0 Or CInt(HTDebugValues.Item(TPModuleList(24))) > 0 Or
                    CInt(HTDebugValues.Item(TPModuleList(25))) > 0 Or CInt(HTDebugValues.Item(TPModuleList(26))) > 0) Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True

                ElseIf Licenses.CCLUCSVersion >= 201326597 Then

                    ' From the threshold on, the status only checks that this file exists, not
                    ' what it holds.
                    Dim NLogNewFile As String = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\DalroTo\WebApps\NLog.config"

                    If File.Exists(NLogNewFile) Then
                        LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                        LVI.Checked = True
                    Else
                        LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                        LVI.Checked = False
                    End If

                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = False
                End If

            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("TPManagementConsole"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumTPManagementConsole] " & ex.Message

        End Try

    End Sub

    ''' <summary>
    ''' Row 11, the license server. Position 20 (cclucs) decides the status, and Apply marks the
    ''' cclucs service for a restart.
    ''' </summary>
    Private Sub EnumCCLUCS()

        Dim ItemNumb As Integer = 11

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            If Software.IsCCLUCSInstalled = True Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("CCLUCS"), CorporateColor, Color.White, Form1.DefaultFont)

                If CInt(HTDebugValues.Item(TPModuleList(20))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If
            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("CCLUCS"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumCCLUCS] " & ex.Message

        End Try

    End Sub ' end of Enum_CCLUCS


    ''' <summary>
    ''' Row 12, the print service. Software.IsTPPrintSvcInstalled decides installation and position
    ''' 31 (TPPrintSvc) the status.
    ''' </summary>
    Private Sub EnumTPHA()

        Dim ItemNumb As Integer = 12

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            If Software.IsTPPrintSvcInstalled = True Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("TPPrintSvc"), CorporateColor, Color.White, Form1.DefaultFont)

                If CInt(HTDebugValues.Item(TPModuleList(31))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If
            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("TPPrintSvc"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumTPPrintSvc] " & ex.Message

        End Try

    End Sub

    ''' <summary>
    ''' Fills row 0 with the port monitors. A monitor counts as installed when one of the print
    ''' monitors registered with the spooler names its DLL as Driver. Any installed monitor makes
    ''' the row available, and the sources at positions 0 and 7 to 9 decide the status.
    ''' </summary>
    Private Sub EnumThinmon()

        ' Row 0. Installation is read here rather than from Software: the loop scans every print
        ' monitor registered with the spooler and sets the four flags from the DLL named in each
        ' monitor's Driver value.
        Dim ItemNumb As Integer = 0

        Try

            ' The flags are only ever set to True here, like the component flags of Software.
            Dim MonitorsKey As RegistryKey = RenroNo.Architecture.HKLM.OpenSubKey("SYSTEM\CurrentControlSet\Control\Print\Monitors")
            ' A missing Monitors key skips the scan and leaves the four flags at whatever earlier
            ' refreshes set.
            If MonitorsKey IsNot Nothing Then
                For Each MonitorName As String In MonitorsKey.GetSubKeyNames
                    ' A monitor without a Driver value yields the empty default and matches
                    ' nothing. Lower-casing lets ThinMon.DLL match thinmon.dll, and Contains also
                    ' accepts a longer value that includes the DLL name.
                    Dim MonitorDriver As String = CStr(MonitorsKey.OpenSubKey(MonitorName).GetValue("Driver", "")).ToLower
                    If MonitorDriver.Contains("thinmon.dll") Then IsThinmonInstalled = True
                    If MonitorDriver.Contains("tpwpmon.dll") Then IsTPWPMonInstalled = True
                    If MonitorDriver.Contains("tpvmmon.dll") Then IsTPVMMonInstalled = True
                    If MonitorDriver.Contains("tpfmsmon.dll") Then IsTPFMSMonInstalled = True
                Next
            End If

            ' The row is fetched only after the scan, so an exception during the scan leaves the
            ' row as the previous refresh drew it.
            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            If IsThinmonInstalled = True Or IsTPWPMonInstalled = True Or IsTPVMMonInstalled = True Or IsTPFMSMonInstalled = True Then

                ' The ports that ShowTPPorts lists belong to this monitor, so its tab comes back.
                If Not TabControl1.TabPages.Contains(DalroToConfigurationTab) Then TabControl1.TabPages.Add(DalroToConfigurationTab)
                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("Thinmon"), CorporateColor, Color.White, Form1.DefaultFont)
                ' Positions 0 and 7 to 9 are Thinmon, TPWPMon, TPVMMon and TPFMSMon. Any one of
                ' them above zero shows Enabled, whichever monitor is actually installed.
                If CInt(HTDebugValues.Item(TPModuleList(0))) > 0 Or CInt(HTDebugValues.Item(TPModuleList(7))) > 0 Or
                   CInt(HTDebugValues.Item(TPModuleList(8))) > 0 Or CInt(HTDebugValues.Item(TPModuleList(9))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If

            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("Thinmon"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumThinmon] " & ex.Message

        End Try

    End Sub

    Private Sub EnumTPAutoConnect()

        ' Row 1. Software.IsTPACSvcInstalled alone decides installation, and Apply marks the
        ' TPAutoConnSvc service after a change.
        Dim ItemNumb As Integer = 1

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            If Software.IsTPACSvcInstalled = True Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("TPAutoConnect"), CorporateColor, Color.White, Form1.DefaultFont)
                ' Position 10 is the AutoConnect program in the session and 11 its service.
                If CInt(HTDebugValues.Item(TPModuleList(10))) > 0 Or CInt(HTDebugValues.Item(TPModuleList(11))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If

            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("TPAutoConnect"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumTPAutoConnect] " & ex.Message

        End Try

    End Sub

    ''' <summary>
    ''' Row 13, the AutoConnect cloud service. Position 12 (TPACCloud) decides the status, and Apply
    ''' marks the TPACCloud service.
    ''' </summary>
    Private Sub EnumTPACCloudService()

        Dim ItemNumb As Integer = 13

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            If Software.IsTPACCloudSvcInstalled = True Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("TPACCloud"), CorporateColor, Color.White, Form1.DefaultFont)
                If CInt(HTDebugValues.Item(TPModuleList(12))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If

            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("TPACCloud"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumTPACCloudService] " & ex.Message

        End Try

    End Sub

    Private Sub EnumEzeepConnector()

        ' Row 14. Apply marks a restart only for the print-server connector service,
        ' ezeepConnectorforPS, and only when that variant is installed.
        Dim ItemNumb As Integer = 14

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            ' The connector on a workstation and the one for print servers log through the same
            ' source at position 30.
            If Software.IsEZPConnectorInstalled = True Or Software.IsEZPConnectorPSInstalled = True Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("EzeepConnector"), CorporateColor, Color.White, Form1.DefaultFont)
                ' Position 30 holds the ezeepConnector module.
                If CInt(HTDebugValues.Item(TPModuleList(30))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If

            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("EzeepConnector"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumEzeepConnector] " & ex.Message

        End Try

    End Sub

    ''' <summary>
    ''' The transport service logs through NLog. GetDebugVaules sets position 32 to 1 when the
    ''' NLog.config next to the service holds the component's target.
    ''' </summary>
    Private Sub EnumTPTransportService()

        ' Row 15. Apply edits the NLog.config for this row instead of the registry, and marks
        ' TPTransport for a restart only while TPTransportSvcStatus reports Running.
        Dim ItemNumb As Integer = 15

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            If Software.IsTPTransportInstalled = True Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("TPTransport"), CorporateColor, Color.White, Form1.DefaultFont)
                ' The test is above zero, but when the service is installed GetDebugVaules stores
                ' only 0 or 1 here.
                If CInt(HTDebugValues.Item(TPModuleList(32))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If

            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("TPTransport"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumTPTransportService] " & ex.Message

        End Try

    End Sub

    ''' <summary>
    ''' The LPD daemon logs through Serilog, set in the appSettings of its .exe.config. Position 33
    ''' is 1 when that file holds them.
    ''' </summary>
    Private Sub EnumTPLPDaemon()

        ' Row 16. Apply edits the daemon's Serilog configuration for this row and never touches
        ' the registry.
        Dim ItemNumb As Integer = 16

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            If Software.IsTPLPDaemonInstalled = True Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("TPLPDaemon"), CorporateColor, Color.White, Form1.DefaultFont)
                If CInt(HTDebugValues.Item(TPModuleList(33))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If

            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("TPLPDaemon"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumTPLPDaemon] " & ex.Message

        End Try

    End Sub

    ''' <summary>
    ''' The IPP gateway logs through Serilog, set in the appsettings.json next to the service.
    ''' Position 34 is 1 when that file holds a Serilog section.
    ''' </summary>
    Private Sub EnumTPIPPGateway()

        ' Row 17. Apply edits appsettings.json for this row. Disabling passes only the file path,
        ' while enabling also passes the log folder and the module name at position 34.
        Dim ItemNumb As Integer = 17

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()
            LVI.Checked = False

            If Software.IsTPIPPGatewayInstalled = True Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("TPIPPGateway"), CorporateColor, Color.White, Form1.DefaultFont)
                If CInt(HTDebugValues.Item(TPModuleList(34))) > 0 Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True
                Else
                    LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                End If

            Else
                LVI.Group = LVLogGroup_Unavailable
                LVI.SubItems.Add(HTComponents.Item("TPIPPGateway"), Color.Gray, Color.White, Form1.DefaultFont)
                LVI.SubItems.Add("Not installed", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
            End If

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumTPIPPGateway] " & ex.Message

        End Try

    End Sub

    ''' <summary>
    ''' Returns the LV_Logging row with this number and adds it on first use. The number is kept
    ''' as the row's Name, so every refresh of a component finds the same row again. Sub-items
    ''' keep their own colours.
    ''' </summary>
    Private Function GetLoggingItem(ByVal ItemNumb As Integer) As ListViewItem

        ' Rows are created in the order they are first requested, and EnumComponents requests rows
        ' 0 to 17 in ascending order, so the list keeps that order. If the size timer asks first,
        ' it creates an empty row that the Enum method fills later.
        If LV_Logging.Items.ContainsKey(CStr(ItemNumb)) = False Then
            ' Without UseItemStyleForSubItems set to False, every sub-item would take the row's
            ' colours and font, and the green, gray and size colours would be lost.
            LV_Logging.Items.Add(New ListViewItem With {.Name = CStr(ItemNumb), .UseItemStyleForSubItems = False})
        End If
        ' Only this method adds rows, and only after the key check, so each number maps to exactly
        ' one row.
        Return LV_Logging.Items(CStr(ItemNumb))

    End Function

    ''' <summary>
    ''' Parameterless delegates for Invoke. EnumComponentsInvoke uses the second one to run
    ''' EnumComponents on the UI thread.
    ''' </summary>
    Private Delegate Sub GetDebugVaulesDelegate()
    Private Delegate Sub EnumComponentsDelegate()

    ''' <summary>
    ''' Reads the current debug value of every module into HTDebugValues and the log folder into
    ''' TPLogDir. Modules with registry logging take the DWORD of their name under
    ''' SOFTWARE\DalroTo\Debug. The NLog and Serilog components (positions 32 to 34) get 1 when
    ''' their configuration holds logging and 0 otherwise, so every Enum method reads alike.
    ''' Runs on the UI thread because it shows the folder in TB_TPLogDir.
    ''' </summary>
    Private Sub GetDebugVaules()

        ' Positions are fixed per component, see EnumTPVCGateway. Besides those: 0 and 7 to 9 for
        ' the port monitors, 10 and 11 for AutoConnect, 12 for its cloud service, 30 for the
        ' dalrotia Connector and 32 to 34 for the transport, LPD and IPP services. 35 to 52 are free.
        Dim TPModules() As String = {"Thinmon", "TPVCGateway", "TPPrn", "TPPrnUI", "TPPrnView", "TPVLayer", "TPClient",
                                     "TPWPMon", "TPVMMon", "TPFMSMon", "TPAutoConnect", "TPAutoConnSvc", "TPACCloud",
                                     "TPLPDSrv", "TPConnect", "TPTCP", "TPRDP", "TPICA", "TPPCoIP", "TPBlast", "cclucs",
                                     "TPMMC", "TPLicMMC", "TPPPMMC", "TPGenLic", "TPPortMMC", "TPTemplateMMC",
                                     "TPMPrn", "TPMPrnUI", "TPMPrnView", "ezeepConnector", "TPPrintSvc",
                                     "TPTransport", "TPLPDaemon", "TPIPPGateway"}
        ' The array's order fixes the positions that every other method uses, so a new module must
        ' be appended, not inserted, or every row, mapping and Apply case shifts. CopyTo needs
        ' TPModuleList to hold at least these 35 entries and leaves the later positions untouched.
        TPModules.CopyTo(TPModuleList, 0)

        ' These are the display names of the rows, keyed by the component key each Enum method
        ' passes to HTComponents; those keys differ from the module names in TPModules.
        HTComponents.Item("Thinmon") = "DalroTo Port Monitors"
        HTComponents.Item("TPAutoConnect") = "DalroTo AutoConnect"
        HTComponents.Item("TPVCGateway") = "DalroTo VirtualChannel Gateway"
        HTComponents.Item("TPOG") = "DalroTo Output Gateway"
        HTComponents.Item("TPMG") = "DalroTo Mobile Gateway"
        HTComponents.Item("VLayer") = "DalroTo V-Layer"
        HTComponents.Item("TPClient") = "DalroTo Client"
        HTComponents.Item("ConnectionProtocols") = "DalroTo Connection Protocols"
        HTComponents.Item("HIS") = "DalroTo Host Integration Service"
        HTComponents.Item("TPConnect") = "DalroTo Connection Service"
        HTComponents.Item("TPManagementConsole") = "DalroTo Management Console"
        HTComponents.Item("CCLUCS") = "DalroTo License Server (cclucs)"
        HTComponents.Item("TPPrintSvc") = "DalroTo Print Service (High Availability)"
        HTComponents.Item("TPACCloud") = "DalroTo AutoConnect Cloud Service"
        HTComponents.Item("EzeepConnector") = "dalrotia Connector"
        HTComponents.Item("TPTransport") = "DalroTo Transport Service"
        HTComponents.Item("TPLPDaemon") = "DalroTo LPD Daemon"
        HTComponents.Item("TPIPPGateway") = "DalroTo IPP Gateway"

        ' Row number to the positions of its modules. Apply writes these modules and each one logs
        ' to its name plus ".log" in TPLogDir.
        LogFileSizeMapping.Item(0) = {0, 7, 8, 9}
        ' Example: row 1 covers positions 10 and 11, so its size column sums TPAutoConnect.log and
        ' TPAutoConnSvc.log, and Apply writes both debug values. Each list matches the positions
        ' its Enum method checks, except that row 6 also reads the VMware value and row 10 may
        ' switch to NLog.
        LogFileSizeMapping.Item(1) = {10, 11}
        LogFileSizeMapping.Item(2) = {1}
        LogFileSizeMapping.Item(3) = {2, 3, 4}
        LogFileSizeMapping.Item(4) = {27, 28, 29}
        LogFileSizeMapping.Item(5) = {5}
        LogFileSizeMapping.Item(6) = {6}
        LogFileSizeMapping.Item(7) = {15, 16, 17, 18, 19}
        LogFileSizeMapping.Item(8) = {13}
        LogFileSizeMapping.Item(9) = {14}
        LogFileSizeMapping.Item(10) = {21, 22, 23, 24, 25, 26}
        LogFileSizeMapping.Item(11) = {20}
        LogFileSizeMapping.Item(12) = {31}
        LogFileSizeMapping.Item(13) = {12}
        LogFileSizeMapping.Item(14) = {30}
        LogFileSizeMapping.Item(15) = {32}
        LogFileSizeMapping.Item(16) = {33}
        LogFileSizeMapping.Item(17) = {34}

        ' Everything below reads the registry. On an exception, the values not yet read keep what
        ' an earlier call left in them, and the log folder box is not updated.
        Try

            ' TPKey is stored on Logging. In this file it is only read for the saved log folder.
            Logging.TPKey = RenroNo.Architecture.HKLM.OpenSubKey("SOFTWARE\DalroTo")
            Dim DebugKey As RegistryKey = RenroNo.Architecture.HKLM.OpenSubKey("SOFTWARE\DalroTo\Debug")
            For Each TPModule As String In TPModules
                ' A missing Debug key or missing value gives 0, so a module that was never
                ' configured shows Disabled instead of failing.
                HTDebugValues.Item(TPModule) = If(DebugKey Is Nothing, 0, DebugKey.GetValue(TPModule, 0))
            Next

            ' These three checks overwrite the registry value just read with 1 or 0 derived from
            ' the configuration file, but only when the product is installed. Otherwise the
            ' registry value stays.
            If Software.IsTPTransportInstalled = True Then
                HTDebugValues.Item(TPModuleList(32)) = If(Logging.CheckLoggingInNlogConfig(IO.Path.GetDirectoryName(Software.pathTPTransportSvc) & "\NLog.config", TPModuleList(32)), 1, 0)
            End If
            If Software.IsTPLPDaemonInstalled = True Then
                ' The extension of the service executable is replaced by .exe.config, so a service
                ' file named x.exe gives x.exe.config.
                HTDebugValues.Item(TPModuleList(33)) = If(Logging.CheckLoggingInSerilogConfig(IO.Path.ChangeExtension(Software.pathTPLPDaemonSvc, ".exe.config")), 1, 0)
            End If
            If Software.IsTPIPPGatewayInstalled = True Then
                HTDebugValues.Item(TPModuleList(34)) = If(Logging.CheckLoggingInSerilogJsonConfig(IO.Path.GetDirectoryName(Software.pathTPIPPGatewaySvc) & "\appsettings.json"), 1, 0)
            End If

            ' The DalroTo client inside the VMware Horizon client keeps its own value, which
            ' EnumDalroToClient reads besides position 6.
            Dim VMViewClientKey As RegistryKey = RenroNo.Architecture.HKLM.OpenSubKey("SOFTWARE\VMware, Inc.\VMware Virtual Printing\Debug")
            ' The value is read under the same module name as position 6. A missing key or value
            ' gives 0.
            ClientDebugValue_VMViewClient = If(VMViewClientKey Is Nothing, 0, VMViewClientKey.GetValue(TPModuleList(6), 0))

            ' A folder picked with Browse but not yet applied is kept.
            If TPLogDirChanged = False Then
                ' The default folder is replaced by the saved TPDULogPath value when the
                ' SOFTWARE\DalroTo key exists and holds one.
                TPLogDir = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\DalroTo\Logs"
                If Logging.TPKey IsNot Nothing Then TPLogDir = Logging.TPKey.GetValue("TPDULogPath", TPLogDir)
            End If
            ' The box is refreshed even when a Browse pick was kept, so it always shows the folder
            ' that Apply would use.
            TB_TPLogDir.Text = TPLogDir

        Catch ex As Exception

            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [GetDebugVaules] " & ex.Message

        End Try

    End Sub

    ''' <summary>
    ''' Called by the scan worker. EnumComponents fills LV_Logging, so it runs on the UI thread.
    ''' </summary>
    Private Sub EnumComponentsInvoke()
        If InvokeRequired Then
            ' Invoke blocks the scan worker until EnumComponents has finished on the UI thread.
            Invoke(New EnumComponentsDelegate(AddressOf EnumComponents))
        Else
            EnumComponents()
        End If
    End Sub

    ''' <summary>
    ''' Fills every logging row from the values GetDebugVaules read, in the order of the row
    ''' numbers, and enables Apply for administrators.
    ''' </summary>
    Private Sub EnumComponents()

        ' Both groups are added together, on the first call only, so checking one of them is
        ' enough and later refreshes do not add them a second time.
        If LV_Logging.Groups.Contains(LVLogGroup_Available) = False Then
            LV_Logging.Groups.Add(LVLogGroup_Available)
            LV_Logging.Groups.Add(LVLogGroup_Unavailable)
        End If

        ' The call order follows the row numbers 0 to 17, which on the first run also sets the
        ' order of the rows in the list.
        EnumThinmon()
        EnumTPAutoConnect()
        EnumTPVCGateway()
        EnumTPOG()
        EnumTPMG()
        EnumVLayer()
        EnumDalroToClient()
        EnumConnectionProtocols()
        EnumHIS()
        EnumTPConnectionService()
        EnumTPManagementConsole()
        EnumCCLUCS()
        EnumTPHA()
        EnumTPACCloudService()
        EnumEzeepConnector()
        EnumTPTransportService()
        EnumTPLPDaemon()
        EnumTPIPPGateway()

        ' Apply is only ever switched on here, never off, and only when the process runs elevated,
        ' because Apply writes under HKLM.
        If UserAccountControl.IsRunAsAdmin = True Then
            btn_LoggingApply.Enabled = True
        End If
        ' This runs after the rows are drawn, so the notice reflects any restart that Apply has
        ' just marked.
        PendingServiceRestart()

    End Sub

    ''' <summary>
    ''' The restart notice, its picture and Apply and Restart Service(s) show while any service
    ''' still waits for its restart. The button stays disabled while a restart runs.
    ''' </summary>
    Private Sub PendingServiceRestart()
        PBTPLoggingInfo.Visible = IsPendingSvcRestart
        LabelTPLoggingInfo.Visible = IsPendingSvcRestart
        ' VB's And evaluates both sides. The button needs a pending restart and an idle restart
        ' worker.
        btn_LoggingApplySvcRestart.Enabled = IsPendingSvcRestart And Not bgw_RestartServices.IsBusy
    End Sub

    ''' <summary>
    ''' Shows in each row's size column the total size of its modules' log files in TPLogDir. A
    ''' row without any log file has no size column. From 100 MB on the size is marked gold and
    ''' from 1 GB on red, which the report takes over. LogFileSizeTimer calls this every three
    ''' seconds.
    ''' </summary>
    Private Sub UpdateLogFileSizes(ByVal sender As Object, ByVal e As EventArgs)

        Try

            ' This runs on every timer tick, so the loop touches only the size column and leaves
            ' name, status and check box alone.
            For Each Row As KeyValuePair(Of Integer, Integer()) In LogFileSizeMapping
                Dim LVI As ListViewItem = GetLoggingItem(Row.Key)
                ' -1 means no log file found yet. The first existing file turns it into 0 plus its
                ' length, so a row with only an empty log file still shows 0 KB.
                Dim LogSize As Long = -1
                For Each Position As Integer In Row.Value
                    ' File names are the module names at the row's positions plus .log, for
                    ' example TPPrn.log, TPPrnUI.log and TPPrnView.log for row 3. TPLogDir may be
                    ' a Browse pick that has not been applied yet.
                    Dim LogFile As New FileInfo(TPLogDir & "\" & TPModuleList(Position) & ".log")
                    If LogFile.Exists Then LogSize = Math.Max(LogSize, 0) + LogFile.Length
                Next

                ' Rows whose status could not be shown have fewer than three columns and get no size.
                If LogSize < 0 Or LVI.SubItems.Count < 3 Then
                    ' Only index 3 is removed, so a row that has just lost its log files drops the
                    ' size column and keeps its name and status.
                    If LVI.SubItems.Count > 3 Then LVI.SubItems.RemoveAt(3)
                Else
                    ' The size sub-item is added once, and later ticks only rewrite its text and
                    ' colour.
                    If LVI.SubItems.Count = 3 Then LVI.SubItems.Add("")
                    If LogSize < 1048576 Then
                        ' Below 1 MB the size is rounded up to whole KB: 1500 bytes gives 2 KB,
                        ' and 1 byte gives 1 KB.
                        LVI.SubItems(3).Text = Math.Ceiling(LogSize / 1024) & " KB"
                    Else
                        ' From 1 MB on, one decimal is kept: 1331200 bytes is 1.2695 MB and shows
                        ' as 1.3 MB. Math.Round rounds halves to even, so exactly 1310720 bytes
                        ' (1.25 MB) shows as 1.2 MB.
                        LVI.SubItems(3).Text = Math.Round(LogSize / 1048576, 1) & " MB"
                    End If
                    ' Red is tested first because every size from 1 GB on is also above the gold
                    ' limit.
                    If LogSize >= 1073741824 Then
                        LVI.SubItems(3).BackColor = Color.Red
                    ElseIf LogSize >= 104857600 Then
                        LVI.SubItems(3).BackColor = Color.Gold
                    Else
                        LVI.SubItems(3).BackColor = Color.White
                    End If
                End If
            Next

        Catch ex As Exception

            ' One failing row ends the pass for all rows after it until the next tick.
            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [UpdateLogFileSizes] " & ex.Message

        End Try

    End Sub


#End Region

#Region "Logging Handlers"

    Private Sub CB_EnableAll_CheckedChanged(sender As Object, e As EventArgs) Handles CB_EnableAll.CheckedChanged
        For Each LVI As ListViewItem In LV_Logging.Items
            ' Only available rows follow the box. Checking rows changes nothing on disk until
            ' Apply.
            If LVI.Group Is LVLogGroup_Available Then LVI.Checked = CB_EnableAll.Checked
        Next
    End Sub

    ''' <summary>
    ''' Enable All and Disable All of cms_Logging check or uncheck every available row, like the
    ''' check box above the list. Rows of components that are not installed stay as they are.
    ''' </summary>
    Private Sub EnableOrDisableAll_Click(sender As Object, e As EventArgs) Handles EnableAll.Click, DisableAll.Click
        For Each LVI As ListViewItem In LV_Logging.Items
            ' The sender tells the two menu items apart: EnableAll checks and DisableAll unchecks.
            If LVI.Group Is LVLogGroup_Available Then LVI.Checked = (sender Is EnableAll)
        Next
    End Sub

    ''' <summary>
    ''' The picked folder is only shown here. The next Apply writes it for every checked row and
    ''' saves it.
    ''' </summary>
    Private Sub btnTPLogBrowse_Click(sender As Object, e As EventArgs) Handles btnTPLogBrowse.Click
        ' The dialog opens at the current folder, which may itself be an earlier pick that has not
        ' been applied.
        TPLogBrowse.SelectedPath = TPLogDir
        If TPLogBrowse.ShowDialog() = DialogResult.OK Then
            TPLogDir = TPLogBrowse.SelectedPath
            TB_TPLogDir.Text = TPLogDir
            ' The flag stops GetDebugVaules from replacing the pick with the saved folder, and it
            ' makes Apply rewrite every checked row.
            TPLogDirChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Writes the logging setting of each available row whose check box differs from its state,
    ''' and of each checked row when the log folder changed: debug values under
    ''' SOFTWARE\DalroTo\Debug for registry modules, the configuration file for NLog and Serilog
    ''' components. The service that loads a changed component is marked for a restart. The log
    ''' folder is saved and the rows are read again. btn_LoggingApplySvcRestart_Click calls this
    ''' through PerformClick.
    ''' </summary>
    Private Sub btn_LoggingApply_Click(sender As Object, e As EventArgs) Handles btn_LoggingApply.Click

        ' The folder is created and saved before any row is written. A failure here is shown, but
        ' the rows below are still processed.
        Try
            Directory.CreateDirectory(TPLogDir)
            RenroNo.Architecture.HKLM.CreateSubKey("SOFTWARE\DalroTo").SetValue("TPDULogPath", TPLogDir, RegistryValueKind.String)
        Catch ex As Exception
            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [LoggingApply] " & ex.Message
        End Try

        ' Each row has its own Try, so a failing row still lets the other rows be written.
        For Each Row As KeyValuePair(Of Integer, Integer()) In LogFileSizeMapping
            Try
                Dim LVI As ListViewItem = GetLoggingItem(Row.Key)
                ' Two cases write a row. In the first, the box differs from the shown status: a
                ' Disabled row that was checked writes 1, and an Enabled row that was unchecked
                ' writes 0. In the second, the row is checked and the folder has changed. An
                ' unchecked Disabled row is left alone even after a folder change. If the row has
                ' no status sub-item, reading it throws and only this row is reported.
                If LVI.Group Is LVLogGroup_Available AndAlso
                   (LVI.Checked <> (LVI.SubItems(2).Text = "Enabled") Or (LVI.Checked And TPLogDirChanged)) Then

                    ' 1 for checked and 0 for unchecked; these are the values the Enum methods
                    ' later test with a greater-than-zero check.
                    Dim DebugValue As Integer = If(LVI.Checked, 1, 0)
                    ' Rows 15 to 17 edit configuration files. All other rows use the registry,
                    ' except row 10 from the version threshold on.
                    Select Case Row.Key
                        Case 15
                            ' This is the NLog.config next to the service executable, the same
                            ' file GetDebugVaules checks for position 32.
                            Dim NLogConfig As String = IO.Path.GetDirectoryName(Software.pathTPTransportSvc) & "\NLog.config"
                            If LVI.Checked Then
                                Logging.EnableLoggingInNLogConfig(TPModuleList(32), TPLogDir, NLogConfig)
                            Else
                                ' The service's own settings in the file are kept.
                                Logging.DisableLoggingInNLogConfig(NLogConfig, True, False, TPModuleList(32))
                            End If
                        Case 16
                            ' The folder keeps a trailing backslash, and the name drops its
                            ' extension, so a service file named x.exe gives x.
                            Dim ComponentPath As String = IO.Path.GetDirectoryName(Software.pathTPLPDaemonSvc) & "\"
                            Dim ComponentName As String = IO.Path.GetFileNameWithoutExtension(Software.pathTPLPDaemonSvc)
                            If LVI.Checked Then
                                Logging.EnableLoggingInSerilogConfig(TPLogDir, ComponentPath, ComponentName)
                            Else
                                Logging.DisableLoggingInSerilogConfig(TPLogDir, ComponentPath, ComponentName)
                            End If
                        Case 17
                            ' This is the same appsettings.json that GetDebugVaules checks for
                            ' position 34.
                            Dim JsonConfig As String = IO.Path.GetDirectoryName(Software.pathTPIPPGatewaySvc) & "\appsettings.json"
                            If LVI.Checked Then
                                Logging.EnableLoggingInSerilogJsonConfig(TPLogDir, JsonConfig, TPModuleList(34))
                            Else
                                Logging.DisableLoggingInSerilogJsonConfig(JsonConfig)
                            End If
                        Case Else
                            ' From this version on the management console logs through the NLog.config
                            ' that EnumTPManagementConsole looks for.
                            If Row.Key = 10 And Licenses.CCLUCSVersion >= 201326597 Then
                                ' This is the same file that EnumTPManagementConsole tests for.
                                ' Enabling passes the TPMMC module name from position 21.
                                Dim NLogNewFile As String = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\DalroTo\WebApps\NLog.config"
                                If LVI.Checked Then
                                    Logging.EnableLoggingInNLogConfig(TPModuleList(21), TPLogDir, NLogNewFile)
                                Else
                                    Logging.DisableLoggingInNLogConfig(NLogNewFile)
                                End If
                            Else
                                ' CreateSubKey opens the Debug key, or creates it when missing,
                                ' and every module of the row gets the same DWORD. For row 10
                                ' below the threshold these are the six console modules at
                                ' positions 21 to 26.
                                Dim DebugKey As RegistryKey = RenroNo.Architecture.HKLM.CreateSubKey("SOFTWARE\DalroTo\Debug")
                                For Each Position As Integer In Row.Value
                                    DebugKey.SetValue(TPModuleList(Position), DebugValue, RegistryValueKind.DWord)
                                Next
                            End If
                            ' This runs after either branch, so the VMware client copy of position
                            ' 6 follows the row too and keeps the two sources EnumDalroToClient
                            ' combines in step.
                            If Row.Key = 6 And Software.IsVMViewClientInstalled = True Then
                                RenroNo.Architecture.HKLM.CreateSubKey("SOFTWARE\VMware, Inc.\VMware Virtual Printing\Debug").SetValue(TPModuleList(6), DebugValue, RegistryValueKind.DWord)
                            End If
                    End Select

                    ' The service that loads the component. A stopped transport, LPD or IPP service
                    ' reads its configuration when it next starts, and the management console runs in
                    ' no service, so neither needs a restart. A disabled service is not marked, as
                    ' Restart Selected Service refuses it.
                    Select Case Row.Key
                        ' Rows 0, 3, 4 and 5 (the port monitors, the output and mobile gateway
                        ' drivers and V-Layer) are all marked against the Spooler service.
                        Case 0, 3, 4, 5
                            ' The flag is assigned rather than only set to True, so a service that
                            ' has been disabled since an earlier Apply loses its pending mark.
                            SvcSpoolerPending = Not IsServiceDisabled("Spooler")
                        Case 1
                            SvcTPAutoConnectPending = Not IsServiceDisabled("TPAutoConnSvc")
                        Case 2
                            SvcTPVCGatewayPending = Not IsServiceDisabled("TPVCGateway")
                        Case 6, 7
                            ' Rows 6 and 7 both mark Thn32svc, but only when the client service is
                            ' installed.
                            If Software.IsTPClientServiceInstalled = True Then SvcThn32SvcPending = Not IsServiceDisabled("Thn32svc")
                            ' The protocols row also marks the spooler when the engine is
                            ' installed.
                            If Row.Key = 7 And Software.IsTPEngineInstalled = True Then SvcSpoolerPending = Not IsServiceDisabled("Spooler")
                        Case 8
                            SvcTPLPDSrvPending = Not IsServiceDisabled("TPLPDSrv")
                        Case 9
                            SvcTPConnectPending = Not IsServiceDisabled("TPConnect")
                        Case 11
                            SvcCCLUCSPending = Not IsServiceDisabled("cclucs")
                        Case 12
                            SvcTPPrintSvcPending = Not IsServiceDisabled("TPPrintSvc")
                        Case 13
                            SvcTPACCloudPending = Not IsServiceDisabled("TPACCloud")
                        Case 14
                            If Software.IsEZPConnectorPSInstalled = True Then SvcEzeepConnectorforPSPending = Not IsServiceDisabled("ezeepConnectorforPS")
                        Case 15
                            If TPTransportSvcStatus = ServiceControllerStatus.Running Then SvcTPTransportPending = Not IsServiceDisabled("TPTransport")
                        Case 16
                            If TPLPDaemonSvcStatus = ServiceControllerStatus.Running Then SvcTPLPDaemonPending = Not IsServiceDisabled("TPLPDaemon")
                        Case 17
                            If TPIPPGatewaySvcStatus = ServiceControllerStatus.Running Then SvcTPIPPGatewayPending = Not IsServiceDisabled("TPIPPGateway")
                    End Select

                End If
            Catch ex As Exception
                TS_TPLoggingError.Visible = True
                TS_TPLoggingError.Text = "Error: [LoggingApply] " & ex.Message
            End Try
        Next

        ' The flag is reset before GetDebugVaules, so the folder reloads from the TPDULogPath
        ' value just written. If that write failed, the box falls back to the saved or default
        ' folder.
        TPLogDirChanged = False
        ' The values are reread before the rows are redrawn, so each row's status shows what was
        ' actually written. The size pass then uses the reread folder.
        GetDebugVaules()
        EnumComponents()
        UpdateLogFileSizes(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' A Start value of 4 in the service's key (64-bit view) means the service is disabled in
    ''' Windows. A service without a key is not disabled.
    ''' </summary>
    Private Function IsServiceDisabled(ByVal ServiceName As String) As Boolean
        ' The 64-bit registry view is opened explicitly, so a 32-bit process still reads the real
        ' services key. A missing key makes the ?. operator yield Nothing, which CType turns into
        ' 0, so the result is False.
        Return CType(Microsoft.Win32.RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64).OpenSubKey("System\CurrentControlSet\services\" & ServiceName, RegistryKeyPermissionCheck.ReadSubTree, RegistryRights.ExecuteKey)?.GetValue("Start", Nothing), Integer) = 4
    End Function

    Private Sub OpenLogFileLocation_Click(sender As Object, e As EventArgs) Handles OpenLogFileLocation.Click
        ' The folder is quoted so that a path with spaces reaches Explorer as one argument.
        ' Explorer opens TPLogDir as it is now, which may be a Browse pick that has not been
        ' applied.
        Process.Start("explorer.exe", """" & TPLogDir & """")
    End Sub

#End Region


End Class
