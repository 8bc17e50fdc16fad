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

#Region "NEW CODE"

    ' Vars for TAB "Logging"

#Region "Logging Functions"

    ''' <summary>
    ''' Fills row 2 with the VC gateway. The row is available when its service is installed and
    ''' enabled when its log source is above zero.
    ''' </summary>
    Private Sub EnumTPVCGateway()

        ' Each Enum method uses its own fixed row number, from 2 in EnumTPVCGateway to 12 in
        ' EnumTPHA. No two methods share a number.
        Dim ItemNumb As Integer = 2

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            ' Clearing removes the item text as well. The first Add below therefore fills the
            ' first column and the second Add the status column, and repeated refreshes do not
            ' pile up columns.
            LVI.SubItems.Clear()

            If Software.IsTPVCGSvcInstalled = True Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("TPVCGateway"), CorporateColor, Color.White, Form1.DefaultFont)
                ' Positions in TPModuleList are fixed per component: 1 here, 2 to 4 for TPOG, 27
                ' to 29 for TPMG, 5 for VLayer, 6 for the client, 13 for HIS, 14 for TPConnect, 15
                ' to 19 for connection protocols, 20 for CCLUCS, 21 to 26 for the management
                ' console and 31 for TPHA. Reordering the list changes which source each row
                ' reads. An exception here comes after the name was added, so the row keeps its
                ' group and name but gets no status column.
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

            ' These methods only ever show the label and never hide it, so an earlier error text
            ' stays until something else clears it.
            TS_TPLoggingError.Visible = True
            TS_TPLoggingError.Text = "Error: [EnumTPVCGateway] " & ex.Message

        End Try

    End Sub

    ''' <summary>
    ''' Availability comes from the print driver registered for this machine's printer environment.
    ''' The row is available only if the driver value contains "tpprn".
    ''' </summary>
    Private Sub EnumTPOG()

        Dim ItemNumb As Integer = 3

        Dim TPOGDriver As String = "" 'Used for the output of the enumeration. 

        ' A failure in this block is swallowed and leaves TPOGDriver as "", which the check below
        ' treats as not installed.
        Try 'Try to get the Driver Registry value for the TPOG

            ' Any value of AR other than "64" takes the 32-bit path.
            If RenroNo.Architecture.AR = "64" Then 'Path for 64-bit systems 

                ' The existence check keeps a missing key away from OpenSubKey, which returns
                ' Nothing for an absent key. In that case the driver string stays "".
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

            ' Lowercasing makes the match below case-insensitive, so "TPPRN" in the registry
            ' matches as well.
            TPOGDriver = TPOGDriver.ToLower
            If TPOGDriver.Contains("tpprn") Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("TPOG"), CorporateColor, Color.White, Form1.DefaultFont)
                ' Or evaluates all three lookups, so a bad value at any position throws even when
                ' an earlier one is already above zero. With values 0, 0 and 3 the row shows
                ' Enabled.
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
    ''' Same approach as EnumTPOG, but the driver value must contain "tpmprn", and the sources at
    ''' positions 27 to 29 decide the status.
    ''' </summary>
    Private Sub EnumTPMG()

        Dim ItemNumb As Integer = 4

        Dim TPMGDriver As String = ""

        ' Same rule as in EnumTPOG: any failure here leaves TPMGDriver as "" and the row shows not
        ' installed.
        Try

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

            TPMGDriver = TPMGDriver.ToLower
            If TPMGDriver.Contains("tpmprn") Then

                LVI.Group = LVLogGroup_Available
                LVI.SubItems.Add(HTComponents.Item("TPMG"), CorporateColor, Color.White, Form1.DefaultFont)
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

    Private Sub EnumVLayer()

        Dim ItemNumb As Integer = 5

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()

            ' Either check alone makes the component available. Both are always evaluated because
            ' Or does not short-circuit.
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

    Private Sub EnumDalroToClient()

        Dim ItemNumb As Integer = 6

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()

            If Software.IsTPClientInstalled = True Or Software.IsVMViewClientInstalled = True Then
                LVI.Group = LVLogGroup_Available

                LVI.SubItems.Add(HTComponents.Item("TPClient"), CorporateColor, Color.White, Form1.DefaultFont)

                ' The client counts as enabled if either its own source at position 6 or the
                ' separately held ClientDebugValue_VMViewClient is above zero.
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


    Private Sub EnumConnectionProtocols()

        Dim ItemNumb As Integer = 7

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()

            ' Any one of the four products makes this row available. It counts as enabled when any
            ' of the five sources at positions 15 to 19 is above zero.
            If Software.IsTPEngineInstalled = True Or
               Software.IsTPDExtensionInstalled = True Or
               Software.IsVMViewAgentInstalled = True Or
               Software.IsEZPPrintAppInstalled = True Then

                LVI.Group = LVLogGroup_Available

                LVI.SubItems.Add(HTComponents.Item("ConnectionProtocols"), CorporateColor, Color.White, Form1.DefaultFont)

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

    Private Sub EnumHIS()

        Dim ItemNumb As Integer = 8

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()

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

    Private Sub EnumTPConnectionService()

        Dim ItemNumb As Integer = 9

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()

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
            ' The tag reads EnumTPConnect rather than the method name, so search for that text
            ' when tracing this message.
            TS_TPLoggingError.Text = "Error: [EnumTPConnect] " & ex.Message
        End Try

    End Sub

    Private Sub EnumTPManagementConsole()

        Dim ItemNumb As Integer = 10

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()

            If Software.IsTPLicSrvInstalled = True Then

                LVI.Group = LVLogGroup_Available

                LVI.SubItems.Add(HTComponents.Item("TPManagementConsole"), CorporateColor, Color.White, Form1.DefaultFont)

                ' Below version 201326597 the status comes from the six log sources at positions
                ' 21 to 26. At or above it those sources are ignored and only the NLog.config file
                ' decides.
                If Licenses.CCLUCSVersion < 201326597 And
                   (CInt(HTDebugValues.Item(TPModuleList(21))) > 0 Or CInt(HTDebugValues.Item(TPModuleList(22))) > 0 Or
                    CInt(HTDebugValues.Item(TPModuleList(23))) > 0 Or CInt(HTDebugValues.Item(TPModuleList(24))) > 0 Or
                    CInt(HTDebugValues.Item(TPModuleList(25))) > 0 Or CInt(HTDebugValues.Item(TPModuleList(26))) > 0) Then
                    LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                    LVI.Checked = True

                ElseIf Licenses.CCLUCSVersion >= 201326597 Then

                    Dim NLogNewFile As String = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\DalroTo\WebApps\NLog.config"

                    ' Only the presence of the file counts and its contents are not read, so any
                    ' NLog.config at this path shows the component as enabled.
                    If File.Exists(NLogNewFile) Then
                        LVI.SubItems.Add("Enabled", Color.DarkSeaGreen, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                        LVI.Checked = True
                    Else
                        LVI.SubItems.Add("Disabled", Color.Gray, Color.White, New Font(Form1.DefaultFont, Drawing.FontStyle.Bold))
                        LVI.Checked = False
                    End If

                Else
                    ' Reached only when the version is below 201326597 and none of the six sources
                    ' is above zero.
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

    Private Sub EnumCCLUCS()

        Dim ItemNumb As Integer = 11

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()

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


    Private Sub EnumTPHA()

        Dim ItemNumb As Integer = 12

        Try

            Dim LVI As ListViewItem = GetLoggingItem(ItemNumb)
            LVI.SubItems.Clear()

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
            ' The tag is EnumTPPrintSvc, after the component key shown, not the method name
            ' EnumTPHA.
            TS_TPLoggingError.Text = "Error: [EnumTPPrintSvc] " & ex.Message

        End Try

    End Sub

#End Region

#End Region


End Class
