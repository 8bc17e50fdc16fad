' Builds a list of installed component files with their file versions and last-write times,
' grouped for display in a Windows Forms list view. VersionInfo runs on the form's UI thread when
' entered through VersionInfoInvoke. It clears four parallel lists, reads folder paths from
' environment variables, and then goes through one section per component that Software reports as
' installed. Each section adds a ListViewGroup to Form1.LV_Version and scans that component's
' folders with getFiles or Directory.GetFiles. Accepted files are handed to GetTPFilesCustom,
' GetTPFilesSystem32 or an inline regex loop, and each of these appends one row per file to all
' four lists. The module-level fields TPFiles, I, UTC, FileVer and FileInfo are scratch state that
' every section reuses in turn, so the sections must run one after another and never overlap.
Imports System.Management
Imports System.ServiceProcess
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices

''' <summary>
''' Module members are shared across the whole process. The public path strings and the four lists
''' hold whatever the most recent VersionInfo call left in them, so read them only after that call
''' has returned.
''' </summary>
Module VersionInfo

    ''' <summary>
    ''' Filled only by GetTPFilesSystem32 with the top-level TP*.dll and Thin*.dll matches from the
    ''' system folder, and replaced on each call.
    ''' </summary>
    Private System32Files As Array
    ''' <summary>
    ''' Scratch holder for the inline loops in VersionInfo; GetTPFilesCustom and GetTPFilesSystem32
    ''' declare locals with the same name that hide this field.
    ''' </summary>
    Private FileVer As System.Diagnostics.FileVersionInfo
    ''' <summary>
    ''' Scratch holder for the inline loops in VersionInfo; the two helper Subs use their own locals
    ''' of the same name instead.
    ''' </summary>
    Private FileInfo As System.IO.FileInfo

    ''' <summary>
    ''' These ten path strings are reassigned at the start of every VersionInfo call; each one is
    ''' Nothing when its environment variable is not defined on the machine.
    ''' </summary>
    Public CommonProgramFiles As String
    Public CommonProgramFilesx86 As String
    Public ProgramFiles As String
    Public ProgramFilesx86 As String
    Public ALLUSERSPROFILE As String
    Public USERPROFILE As String
    Public APPDATA As String
    Public LOCALAPPDATA As String
    Public SYSTEMDRIVE As String
    Public SYSTEMROOT As String

    ''' <summary>
    ''' Holds the file list of the folder currently being scanned; every section overwrites it
    ''' before using it, so its contents only mean something right after that assignment.
    ''' </summary>
    Private TPFiles As Array

    ''' <summary>
    ''' Win32 call that turns off WOW64 file system redirection for the calling thread. OldValue
    ''' receives the value that would turn it on again.
    ''' </summary>
    <DllImport("KERNEL32.DLL", EntryPoint:="Wow64DisableWow64FsRedirection")>
    Public Function DisableWow64Redirection(ByRef OldValue As IntPtr) As Boolean
    End Function

    Public TPGL As Boolean = False

    ''' <summary>
    ''' Together with the next three lists this forms a table: row n is entry n of each list. Every
    ''' place that adds a row appends to all four lists, so their counts stay equal. Warning rows
    ''' put the message here and empty strings in the version and timestamp lists.
    ''' </summary>
    Public FoundFileList As New List(Of String)
    Public FileVersionList As New List(Of String)
    Public TimestampList As New List(Of String)
    Public LV_VersionGroupList As New List(Of System.Windows.Forms.ListViewGroup)

    ''' <summary>
    ''' Matches a backslash, "TP", any characters, and then a literal dot. Because ".*" is greedy
    ''' the dot can come anywhere later in the path, so "\TPACdata.xml" matches, and so does any
    ''' path where a "\TP…" part is followed somewhere by a dot.
    ''' </summary>
    Dim filter_TPModule As New Regex("\\TP.*\.", RegexOptions.IgnoreCase)
    ''' <summary>
    ''' Tested against a file's LegalCopyright text, not its path; if either alternative appears
    ''' anywhere in that text, in any case, the file is accepted.
    ''' </summary>
    Dim filter_CopyRight As New Regex("DalroTo|Cortado", RegexOptions.IgnoreCase)
    ''' <summary>
    ''' Used only in the output-gateway loop to pick a group: a path containing "\TPM" followed by a
    ''' dot, such as "\TPMx.dll", goes to the PDF group, while "\TPOG.dll" goes to the main group.
    ''' </summary>
    Dim filter_TPMG As New Regex("\\TPM.*\.", RegexOptions.IgnoreCase)
    Dim filter_VMView As New Regex("\\vdp_.*\.|\\pcoip_vchan.*\.", RegexOptions.IgnoreCase)
    ''' <summary>
    ''' The dots before admx and adml are unescaped and match any character, so "\DalroTo.admx" and
    ''' "\DalroTo_x.adml" both match.
    ''' </summary>
    Dim filter_TPGPO As New Regex("\\DalroTo.*.admx|\\DalroTo.*.adml", RegexOptions.IgnoreCase)
    ''' <summary>
    ''' Shared index for every section's While loop. Each section resets it to 0 before its loop, so
    ''' no loop may call code that uses it in turn.
    ''' </summary>
    Dim I As Integer = 0
    ''' <summary>
    ''' Hour offset that is added to the UTC write time and named in the timestamp text: 1, or 2
    ''' when the file's local write time falls in daylight saving time.
    ''' </summary>
    Dim UTC As Integer = 1
    ''' <summary>
    ''' Runs one Directory.GetFiles per "|"-separated pattern and joins the results in pattern
    ''' order. For example, "TP*|CC*" performs two scans, and a file matching both patterns is
    ''' listed twice. Exceptions such as a missing folder or denied access are passed up to the
    ''' caller.
    ''' </summary>
    Public Function getFiles(ByVal SourceFolder As String, ByVal Filter As String, ByVal searchOption As System.IO.SearchOption) As String()
        Dim alFiles As New ArrayList
        Dim MultipleFilters As String() = Filter.Split("|")
        For Each FilterStr As String In MultipleFilters
            alFiles.AddRange(IO.Directory.GetFiles(SourceFolder, FilterStr, searchOption))
        Next
        ' The ArrayList holds Objects; ToArray with the String type builds a typed array, so the
        ' DirectCast to String() succeeds.
        Return DirectCast(alFiles.ToArray(GetType(System.String)), String())
    End Function


    ''' <summary>
    ''' The signature matches VersionInfo (no parameters, no return value), so Invoke can wrap it.
    ''' </summary>
    Public Delegate Sub VersionInfoDelegate()

    ''' <summary>
    ''' Safe entry point from any thread, because VersionInfo adds groups to Form1.LV_Version, and
    ''' that must happen on the thread that owns the form.
    ''' </summary>
    Sub VersionInfoInvoke()
        If Form1.InvokeRequired Then
            ' Invoke blocks until VersionInfo has finished on the UI thread; Exit Sub stops a
            ' second run from starting on the calling thread.
            Form1.Invoke(New VersionInfoDelegate(AddressOf VersionInfo))
            Exit Sub
        End If
        VersionInfo()
    End Sub

    ''' <summary>
    ''' Each component section is gated by an install check, creates its group, adds it to
    ''' LV_Version and then scans. A group is added even when its folders are missing or give no
    ''' rows. The output-gateway section runs with no install check.
    ''' </summary>
    Sub VersionInfo()
                ' All four lists are cleared together before any section runs, which keeps them
                ' index-aligned and drops the rows left from the previous call.
                FoundFileList.Clear()
                FileVersionList.Clear()
                TimestampList.Clear()
                LV_VersionGroupList.Clear()

                SYSTEMROOT = Environment.GetEnvironmentVariable("SYSTEMROOT")
                ALLUSERSPROFILE = Environment.GetEnvironmentVariable("ALLUSERSPROFILE")
                USERPROFILE = Environment.GetEnvironmentVariable("USERPROFILE")
                APPDATA = Environment.GetEnvironmentVariable("APPDATA")
                LOCALAPPDATA = Environment.GetEnvironmentVariable("LOCALAPPDATA")
                SYSTEMDRIVE = Environment.GetEnvironmentVariable("SYSTEMDRIVE")
                ' When Architecture.AR is "64", CommonProgramW6432 and ProgramW6432 are used
                ' because Windows fills them with the native 64-bit folders even for a 32-bit
                ' process. In such a process the plain ProgramFiles variable would point to the
                ' x86 folder.
                If Architecture.AR = "64" Then
                    CommonProgramFiles = Environment.GetEnvironmentVariable("CommonProgramW6432")
                    CommonProgramFilesx86 = Environment.GetEnvironmentVariable("CommonProgramFiles(x86)")
                    ProgramFiles = Environment.GetEnvironmentVariable("ProgramW6432")
                    ProgramFilesx86 = Environment.GetEnvironmentVariable("ProgramFiles(x86)")
                Else
                    CommonProgramFiles = Environment.GetEnvironmentVariable("CommonProgramFiles")
                    CommonProgramFilesx86 = Environment.GetEnvironmentVariable("CommonProgramFiles(x86)")
                    ProgramFiles = Environment.GetEnvironmentVariable("ProgramFiles")
                    ProgramFilesx86 = Environment.GetEnvironmentVariable("ProgramFiles(x86)")
                End If

        ' An exception in any section ends all the remaining sections. The Catch at the end adds
        ' one list-view item and shows a message box, and the rows already appended are kept.
        Try

            ' Or on Booleans is not short-circuiting, so both install checks are evaluated.
            If (Software.IsTPEngineInstalled Or Software.IsTPDAgentInstalled) = True Then

                ' One group object is shared by every row in this section, including a warning
                ' row.
                Dim LVGroup As ListViewGroup = New ListViewGroup("DalroTo AutoConnect Databases")
                Form1.LV_Version.Groups.Add(LVGroup)

                ' Any failure while reading the registry or scanning becomes a single "Warning:"
                ' row in this group, and the method then moves on to the common-files section.
                Try
                    Dim ConnectionString As [String] = Nothing
                    Dim UserConnectionString As [String] = Nothing

                    'Check "DatabaseConnectionString" in Registry for Path
                    If Logging.CheckIfRegKeyExist(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Policies\dalroto\tpautoconnect", Microsoft.Win32.RegistryKeyPermissionCheck.Default, System.Security.AccessControl.RegistryRights.ExecuteKey, Microsoft.Win32.RegistryView.Registry64) = True Then
                        ConnectionString = CType(Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64).OpenSubKey("SOFTWARE\Policies\dalroto\tpautoconnect", Microsoft.Win32.RegistryKeyPermissionCheck.Default, System.Security.AccessControl.RegistryRights.ExecuteKey).GetValue("DatabaseConnectionString", Nothing), [String])
                        UserConnectionString = CType(Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64).OpenSubKey("SOFTWARE\Policies\dalroto\tpautoconnect", Microsoft.Win32.RegistryKeyPermissionCheck.Default, System.Security.AccessControl.RegistryRights.ExecuteKey).GetValue("UserDatabaseConnectionString", Nothing), [String])
                    ElseIf Logging.CheckIfRegKeyExist(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\dalroto\tpautoconnect", Microsoft.Win32.RegistryKeyPermissionCheck.Default, System.Security.AccessControl.RegistryRights.ExecuteKey, Microsoft.Win32.RegistryView.Registry64) = True Then
                        ConnectionString = CType(Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64).OpenSubKey("SOFTWARE\dalroto\tpautoconnect", Microsoft.Win32.RegistryKeyPermissionCheck.Default, System.Security.AccessControl.RegistryRights.ExecuteKey).GetValue("DatabaseConnectionString", Nothing), [String])
                        UserConnectionString = CType(Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64).OpenSubKey("SOFTWARE\dalroto\tpautoconnect", Microsoft.Win32.RegistryKeyPermissionCheck.Default, System.Security.AccessControl.RegistryRights.ExecuteKey).GetValue("UserDatabaseConnectionString", Nothing), [String])
                    End If

                    I = 0
                    ' There are four candidate folders: two fixed profile folders plus the folders
                    ' of the two connection-string paths, for example "D:\Data\TPAC.db" gives
                    ' "D:\Data". Path.GetDirectoryName returns Nothing for Nothing, and
                    ' DirectoryExists then returns False, so a missing registry value just skips
                    ' its entry.
                    Dim TPACDir() As String = {ALLUSERSPROFILE & "\DalroTo\TPAutoConnect\", APPDATA & "\DalroTo\TPAutoConnect\", Path.GetDirectoryName(ConnectionString), Path.GetDirectoryName(UserConnectionString)}
                    While I <= UBound(TPACDir)
                        If My.Computer.FileSystem.DirectoryExists(TPACDir(I)) = True Then 'Check if directory exists
                            TPFiles = getFiles(TPACDir(I), "TPAC*", IO.SearchOption.TopDirectoryOnly)
                            For Each foundfile As String In TPFiles
                                If filter_TPModule.IsMatch(foundfile) Then
                                    FileVer = System.Diagnostics.FileVersionInfo.GetVersionInfo(foundfile)
                                    FileInfo = My.Computer.FileSystem.GetFileInfo(foundfile)
                                    UTC = 1
                                    ' Example: a file written at 10:00 UTC on a summer date in a
                                    ' zone with daylight saving gives UTC = 2, so the row reads
                                    ' the 12:00 time followed by " - UTC+2". The date text comes
                                    ' from the implicit Date-to-String conversion and follows the
                                    ' current culture.
                                    If FileInfo.LastWriteTime.IsDaylightSavingTime = True Then UTC = UTC + 1
                                    LV_VersionGroupList.Add(LVGroup)
                                    FoundFileList.Add(foundfile)
                                    FileVersionList.Add(FileVer.FileVersion)
                                    TimestampList.Add(FileInfo.LastWriteTimeUtc.AddHours(UTC) & " - UTC+" & UTC)
                                End If
                            Next
                        End If
                        I += 1
                    End While

                Catch ex As Exception
                    LV_VersionGroupList.Add(LVGroup)
                    FoundFileList.Add("Warning: " & ex.Message)
                    FileVersionList.Add("")
                    TimestampList.Add("")
                End Try
            End If

            I = 0
            ' Both the native and the x86 common-files folders are scanned recursively; a folder
            ' that does not exist is skipped.
            Dim TPDirPath() As String = {CommonProgramFiles & "\DalroTo\", CommonProgramFilesx86 & "\DalroTo\"}
            Dim LVGroup1 As ListViewGroup = New ListViewGroup("DalroTo Common Files")
            Form1.LV_Version.Groups.Add(LVGroup1)
            While I <= UBound(TPDirPath)
                If My.Computer.FileSystem.DirectoryExists(TPDirPath(I)) = True Then 'Check if directory exists
                    TPFiles = IO.Directory.GetFiles(TPDirPath(I), "*", IO.SearchOption.AllDirectories)
                    GetTPFilesCustom(TPFiles, LVGroup1, UTC)
                End If
                I += 1
            End While

            'DalroTo License Server
            If Software.IsTPLicSrvInstalled = True Then
                I = 0
                ' The Nothing in the fourth slot keeps the index free; the branch below fills it
                ' with a path that depends on Architecture.AR.
                Dim TPDirPath1() As String = {ProgramFiles & "\Cortado License Server\", ProgramFiles & "\DalroTo License Server\", ProgramFiles & "\WindowsPowerShell\Modules\DalroTo.Licensing\", Nothing}
                If Architecture.AR = "64" Then
                    ' The Sysnative alias lets a 32-bit process reach the native System32 folder
                    ' instead of being redirected. GetTPFilesCustom writes the listed path back as
                    ' System32.
                    TPDirPath1(3) = SYSTEMROOT & "\Sysnative\WindowsPowerShell\v1.0\Modules\TPPowershell\"
                Else
                    TPDirPath1(3) = SYSTEMROOT & "\System32\WindowsPowerShell\v1.0\Modules\TPPowershell\"
                End If
                Dim LVGroup2 As ListViewGroup = New ListViewGroup("DalroTo License Server")
                Form1.LV_Version.Groups.Add(LVGroup2)
                While I <= UBound(TPDirPath1)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath1(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath1(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup2, UTC)
                    End If
                    I += 1
                End While
            End If

            'DalroTo Client
            If Software.IsTPClientInstalled = True Then
                I = 0
                ' The last entry comes from Software rather than a fixed path; if that folder does
                ' not exist, the existence check skips it.
                Dim TPDirPath2() As String = {ProgramFiles & "\DalroTo Client\", ProgramFilesx86 & "\DalroTo Client\", LOCALAPPDATA & "\DalroTo\DalroTo Client\", Software.CitrixReceiverDir}
                Dim LVGroup3 As ListViewGroup = New ListViewGroup("DalroTo Client")
                Form1.LV_Version.Groups.Add(LVGroup3)
                While I <= UBound(TPDirPath2)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath2(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath2(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup3, UTC)
                    End If
                    I += 1
                End While
                ' Adds the matching system DLLs to this group as well. Every section that calls it
                ' lists the same DLLs again under its own group.
                GetTPFilesSystem32(LVGroup3)
            End If

            'DalroTo Client for VMware Horizon, a DalroTo Client with a folder of its own
            If Software.IsTPClientInstalled = True And (My.Computer.FileSystem.DirectoryExists(ProgramFiles & "\DalroTo Client for VMware Horizon\") Or My.Computer.FileSystem.DirectoryExists(ProgramFilesx86 & "\DalroTo Client for VMware Horizon\")) Then
                I = 0
                Dim TPDirPath4() As String = {ProgramFiles & "\DalroTo Client for VMware Horizon\", ProgramFilesx86 & "\DalroTo Client for VMware Horizon\"}
                Dim LVGroup4 As ListViewGroup = New ListViewGroup("DalroTo Client for VMware Horizon")
                Form1.LV_Version.Groups.Add(LVGroup4)
                While I <= UBound(TPDirPath4)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath4(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath4(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup4, UTC)
                    End If
                    I += 1
                End While
                GetTPFilesSystem32(LVGroup4)
            End If

            'DalroTo Engine
            If (Software.IsTPEngineInstalled Or Software.IsTPConnectInstalled) = True Then
                I = 0
                Dim TPDirPath22() As String = {ProgramFiles & "\DalroTo Engine\", ProgramFiles & "\DalroTo RDP Engine\", ProgramFiles & "\DalroTo .print Engine\"}
                Dim GeneralLicenseSuffix As String = Nothing
                Dim TPGLPath As String
                If Architecture.AR = "64" Then
                    TPGLPath = SYSTEMROOT & "\Sysnative\"
                Else
                    TPGLPath = SYSTEMROOT & "\System32\"
                End If
                If System.IO.File.Exists(TPGLPath & "TPGenLic.dll") Then
                    Dim FileVer1 As System.Diagnostics.FileVersionInfo = system.Diagnostics.FileVersionInfo.GetVersionInfo(TPGLPath & "TPGenLic.dll")
                    GeneralLicenseSuffix = " - General License"
                    If FileVer1.LegalCopyright IsNot Nothing AndAlso filter_CopyRight.IsMatch(FileVer1.LegalCopyright) Then TPGL = True
                End If
                ' When the DLL is absent, GeneralLicenseSuffix is Nothing, which concatenates as
                ' nothing, so the header is the bare name.
                Dim LVGroup5 As ListViewGroup = New ListViewGroup("DalroTo Engine" & GeneralLicenseSuffix)
                Form1.LV_Version.Groups.Add(LVGroup5)
                While I <= UBound(TPDirPath22)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath22(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath22(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup5, UTC)
                    End If
                    I += 1
                End While
                GetTPFilesSystem32(LVGroup5)
            End If

            'DalroTo V-Layer Basic
            If Software.IsTPVLBasicInstalled = True Then
                I = 0
                Dim TPDirPath3() As String = {ProgramFiles & "\DalroTo .print V-Layer Basic\"}
                Dim LVGroup6 As ListViewGroup = New ListViewGroup("V-Layer Basic")
                Form1.LV_Version.Groups.Add(LVGroup6)
                While I <= UBound(TPDirPath3)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath3(I)) = True Then 'Check if directory exists
                        ' GetFiles with no pattern lists only the top level of the folder, unlike
                        ' the recursive scans in the other sections.
                        TPFiles = IO.Directory.GetFiles(TPDirPath3(I))
                        GetTPFilesCustom(TPFiles, LVGroup6, UTC)
                    End If
                    I += 1
                End While
                GetTPFilesSystem32(LVGroup6)
            End If

            'DalroTo Desktop Extension
            If Software.IsTPDExtensionInstalled = True Then
                I = 0
                Dim TPDirPath13() As String = {ProgramFiles & "\DalroTo Desktop Extension\"}
                Dim LVGroup13 As ListViewGroup = New ListViewGroup("DalroTo Desktop Extension")
                Form1.LV_Version.Groups.Add(LVGroup13)
                While I <= UBound(TPDirPath13)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath13(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath13(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup13, UTC)
                    End If
                    I += 1
                End While
                GetTPFilesSystem32(LVGroup13)
            End If

            'DalroTo Desktop Agent
            If Software.IsTPDAgentInstalled = True Then
                I = 0
                Dim TPDirPath13(0) As String
                Dim LVGroup13 As ListViewGroup = New ListViewGroup("DalroTo Desktop Agent")
                Form1.LV_Version.Groups.Add(LVGroup13)
                While I <= UBound(TPDirPath13)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath13(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath13(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup13, UTC)
                    End If
                    I += 1
                End While
                GetTPFilesSystem32(LVGroup13)
            End If

            'DalroTo Agent Upgrade for Horizon
            If Software.IsTPH2EInstalled = True Then
                I = 0
                Dim TPDirPath14(0) As String
                Dim LVGroup14 As ListViewGroup = New ListViewGroup("DalroTo Agent Upgrade for Horizon")
                Form1.LV_Version.Groups.Add(LVGroup14)
                While I <= UBound(TPDirPath14)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath14(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath14(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup14, UTC)
                    End If
                    I += 1
                End While
                GetTPFilesSystem32(LVGroup14)
            End If

            'DalroTo Tracking Report Engine
            If Software.IsTPTrackingReportInstalled = True Then
                I = 0
                Dim TPDirPath8() As String = {}
                If Architecture.AR = "64" Then
                    ' On the "64" branch only the x86 Program Files folder is scanned for this
                    ' component.
                    TPDirPath8 = {ProgramFilesx86 & "\DalroTo Tracking Report Engine\"}
                Else
                    TPDirPath8 = {ProgramFiles & "\DalroTo Tracking Report Engine\"}
                End If
                Dim LVGroup8 As ListViewGroup = New ListViewGroup("DalroTo Tracking Report Engine")
                Form1.LV_Version.Groups.Add(LVGroup8)
                While I <= UBound(TPDirPath8)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath8(I)) = True Then 'Check if directory exists
                        TPFiles = getFiles(TPDirPath8(I), "TP*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup8, UTC)
                    End If
                    I += 1
                End While
            End If

            'Host Integration Service
            If Software.IsHISSvcInstalled = True Then
                ' The folder comes from the directory of Software.pathTPLPDSrv; an invalid path
                ' makes GetFileInfo throw into the outer Catch, which ends all later sections.
                Dim TPLPDSrvDir As String = My.Computer.FileSystem.GetFileInfo(Software.pathTPLPDSrv).DirectoryName
                I = 0
                Dim TPDirPath9() As String = {TPLPDSrvDir}
                Dim LVGroup9 As ListViewGroup = New ListViewGroup("Host Integration Service")
                Form1.LV_Version.Groups.Add(LVGroup9)
                While I <= UBound(TPDirPath9)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath9(I)) = True Then 'Check if directory exists
                        ' Only top-level files whose names start with TPLPDSrv are considered.
                        TPFiles = IO.Directory.GetFiles(TPDirPath9(I), "TPLPDSrv*", IO.SearchOption.TopDirectoryOnly)
                        GetTPFilesCustom(TPFiles, LVGroup9, UTC)
                    End If
                    I += 1
                End While
            End If

            'Personal Printing
            If Software.IsPPInstalled = True Then
                I = 0
                ' The third folder is the web root on the system drive, scanned recursively; only
                ' files accepted by GetTPFilesCustom become rows.
                Dim TPDirPath7() As String = {ProgramFiles & "\Personal Printing\", ProgramFiles & "\Personal Printing Essentials\", SYSTEMDRIVE & "\inetpub\wwwroot\"}
                Dim LVGroup7 As ListViewGroup = New ListViewGroup("Personal Printing")
                Form1.LV_Version.Groups.Add(LVGroup7)
                While I <= UBound(TPDirPath7)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath7(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath7(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup7, UTC)
                    End If
                    I += 1
                End While
                GetTPFilesSystem32(LVGroup7)
            End If

            'DalroTo Management Center
            If Software.IsTPMCInstalled = True Then
                I = 0
                Dim TPDirPath10() As String = {ProgramFiles & "\DalroTo Management Center\"}
                Dim LVGroup10 As ListViewGroup = New ListViewGroup("DalroTo Management Center")
                Form1.LV_Version.Groups.Add(LVGroup10)
                While I <= UBound(TPDirPath10)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath10(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath10(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup10, UTC)
                    End If
                    I += 1
                End While
            End If

            'Mobile Printing
            If Software.IsTPMobilePrintInstalled = True Then
                I = 0
                Dim TPDirPath11() As String = {ProgramFiles & "\DalroTo Mobile Print\", ProgramFiles & "\DalroTo Mobile Session Print\"}
                Dim LVGroup11 As ListViewGroup = New ListViewGroup("DalroTo Mobile Session Print")
                Form1.LV_Version.Groups.Add(LVGroup11)
                While I <= UBound(TPDirPath11)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath11(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath11(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup11, UTC)
                    End If
                    I += 1
                End While
            End If

            'DalroTo Group Policy
            If Software.IsTPGPOInstalled = True Then
                I = 0
                ' Three folders are scanned: the engine folder plus the local and the sysvol
                ' PolicyDefinitions folders.
                Dim TPDirPath12() As String = {ProgramFiles & "\DalroTo Engine\", SYSTEMROOT & "\PolicyDefinitions\", SYSTEMROOT & "\sysvol\domain\policies\PolicyDefinitions\"}
                Dim LVGroup12 As ListViewGroup = New ListViewGroup("DalroTo Group Policies")
                Form1.LV_Version.Groups.Add(LVGroup12)
                Try
                    While I <= UBound(TPDirPath12)
                        If My.Computer.FileSystem.DirectoryExists(TPDirPath12(I)) = True Then 'Check if directory exists
                            TPFiles = getFiles(TPDirPath12(I), "*", IO.SearchOption.AllDirectories)
                            GetTPFilesCustom(TPFiles, LVGroup12, UTC)
                        End If

                        If My.Computer.FileSystem.DirectoryExists(TPDirPath12(I)) = True Then 'Check if directory exists
                            TPFiles = getFiles(TPDirPath12(I), "DalroTo*", IO.SearchOption.AllDirectories)
                            For Each foundfile As String In TPFiles
                                If filter_TPGPO.IsMatch(foundfile) Then
                                    FileVer = System.Diagnostics.FileVersionInfo.GetVersionInfo(foundfile)
                                    FileInfo = My.Computer.FileSystem.GetFileInfo(foundfile)
                                    UTC = 1
                                    If FileInfo.LastWriteTime.IsDaylightSavingTime = True Then UTC = UTC + 1
                                    LV_VersionGroupList.Add(LVGroup12)
                                    FoundFileList.Add(foundfile)
                                    FileVersionList.Add(FileVer.FileVersion)
                                    TimestampList.Add(FileInfo.LastWriteTimeUtc.AddHours(UTC) & " - UTC+" & UTC)
                                End If
                            Next
                        End If

                        I += 1

                    End While

                Catch ex As Exception
                    ' A failure here adds one warning row to this group, and the method goes on to
                    ' the next section.
                    LV_VersionGroupList.Add(LVGroup12)
                    FoundFileList.Add("Warning: " & ex.Message)
                    FileVersionList.Add("")
                    TimestampList.Add("")
                End Try
            End If

            'ezeep Connector
            If Software.IsEZPConnectorInstalled = True Then
                I = 0
                ' This folder is under the current user's profile, so only that user's copy is
                ' listed.
                Dim TPDirPath12() As String = {USERPROFILE & "\AppData\Local\ezeep\"}
                Dim LVGroup12 As ListViewGroup = New ListViewGroup("ezeep Connector")
                Form1.LV_Version.Groups.Add(LVGroup12)
                While I <= UBound(TPDirPath12)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath12(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath12(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup12, UTC)
                    End If
                    I += 1
                End While
            End If

            'ezeep Connector for Print Server
            If Software.IsEZPConnectorPSInstalled = True Then
                I = 0
                Dim TPDirPath13() As String = {ProgramFiles & "\ezeep Connector for Print Server\"}
                Dim LVGroup13 As ListViewGroup = New ListViewGroup("ezeep Connector for Print Server")
                Form1.LV_Version.Groups.Add(LVGroup13)
                While I <= UBound(TPDirPath13)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath13(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath13(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup13, UTC)
                    End If
                    I += 1
                End While
            End If

            'ezeep Print App
            If Software.IsEZPPrintAppInstalled = True Then
                I = 0
                Dim TPDirPath13() As String = {ProgramFiles & "\ezeep Print App\"}
                Dim LVGroup13 As ListViewGroup = New ListViewGroup("ezeep Print App")
                Form1.LV_Version.Groups.Add(LVGroup13)
                While I <= UBound(TPDirPath13)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath13(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath13(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup13, UTC)
                    End If
                    I += 1
                End While
                GetTPFilesSystem32(LVGroup13)
            End If

            'VMware Horizon View Client
            If Software.IsVMViewClientInstalled = True Then
                I = 0
                Dim TPDirPath15() As String = {}
                If Architecture.AR = "64" Then
                    ' On the "64" branch all four folders are taken from the x86 Program Files
                    ' trees.
                    TPDirPath15 = {CommonProgramFilesx86 & "\VMware\VMware Virtual Printing\", CommonProgramFilesx86 & "\VMware\DalroTo\", ProgramFilesx86 & "\VMware\VMware View\Client\bin\", ProgramFilesx86 & "\VMware\VMware Horizon View Client\"}
                Else
                    TPDirPath15 = {CommonProgramFiles & "\VMware\VMware Virtual Printing\", CommonProgramFiles & "\VMware\DalroTo\", ProgramFiles & "\VMware\VMware View\Client\bin\", ProgramFiles & "\VMware\VMware Horizon View Client\"}
                End If
                Dim LVGroup15 As ListViewGroup = New ListViewGroup("VMware Horizon View Client")
                Form1.LV_Version.Groups.Add(LVGroup15)
                While I <= UBound(TPDirPath15)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath15(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath15(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup15, UTC)
                    End If
                    I += 1
                End While
            End If

            'VMware Horizon View Agent
            If Software.IsVMViewAgentInstalled = True Then
                I = 0
                Dim TPDirPath16() As String = {CommonProgramFiles & "\VMware\Teradici PCoIP Server\", ProgramFiles & "\VMware\VMware Tools\"}
                Dim LVGroup16 As ListViewGroup = New ListViewGroup("VMware Horizon View Agent")
                Form1.LV_Version.Groups.Add(LVGroup16)
                While I <= UBound(TPDirPath16)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath16(I)) = True Then 'Check if directory exists
                        TPFiles = IO.Directory.GetFiles(TPDirPath16(I), "*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup16, UTC)
                    End If
                    I += 1
                End While
                GetTPFilesSystem32(LVGroup16)
            End If

            'Output Gateway
            Dim TPDirPath5() As String = {SYSTEMROOT & "\System32\Spool\DRIVERS\W32X86\3\", SYSTEMROOT & "\System32\Spool\PRTPROCS\W32X86\", SYSTEMROOT & "\System32\Spool\DRIVERS\x64\3\", SYSTEMROOT & "\System32\Spool\PRTPROCS\x64\", SYSTEMROOT & "\System32\Spool\DRIVERS\ARM64\3\", SYSTEMROOT & "\System32\Spool\PRTPROCS\ARM64\"}
            ' This section has no install check, so both groups are always added. It covers the
            ' driver and print-processor spool folders for three processor architectures; missing
            ' folders are skipped.
            Dim LVGroup19 As ListViewGroup = New ListViewGroup("DalroTo Output Gateway")
            Dim LVGroup20 As ListViewGroup = New ListViewGroup("DalroTo Output Gateway PDF")
            Form1.LV_Version.Groups.Add(LVGroup19)
            Form1.LV_Version.Groups.Add(LVGroup20)
            For Each TPOGVerPath In TPDirPath5
                If My.Computer.FileSystem.DirectoryExists(TPOGVerPath) = True Then 'Check if directory exists
                    TPFiles = getFiles(TPOGVerPath, "TP*", IO.SearchOption.AllDirectories)
                    For Each foundfile As String In TPFiles
                        If filter_TPModule.IsMatch(foundfile) Then
                            FileVer = System.Diagnostics.FileVersionInfo.GetVersionInfo(foundfile)
                            FileInfo = My.Computer.FileSystem.GetFileInfo(foundfile)
                            UTC = 1
                            If FileInfo.LastWriteTime.IsDaylightSavingTime = True Then UTC = UTC + 1
                            ' Only this test separates the two output-gateway groups; every other
                            ' accepted file goes to LVGroup19.
                            If filter_TPMG.IsMatch(foundfile) Then
                                LV_VersionGroupList.Add(LVGroup20)
                            Else
                                LV_VersionGroupList.Add(LVGroup19)
                            End If
                            FoundFileList.Add(foundfile)
                            FileVersionList.Add(FileVer.FileVersion)
                            TimestampList.Add(FileInfo.LastWriteTimeUtc.AddHours(UTC) & " - UTC+" & UTC)
                        End If
                    Next

                End If
            Next

            'GAC
            If (Software.IsTPLicSrvInstalled Or Software.IsTPEngineInstalled Or Software.IsTPMobilePrintInstalled) = True Then
                I = 0
                Dim TPDirPath6() As String = {SYSTEMROOT & "\assembly\"}
                Dim LVGroup17 As ListViewGroup = New ListViewGroup("Global Assembly Cache")
                Form1.LV_Version.Groups.Add(LVGroup17)
                While I <= UBound(TPDirPath6)
                    If My.Computer.FileSystem.DirectoryExists(TPDirPath6(I)) = True Then 'Check if directory exists
                        TPFiles = getFiles(TPDirPath6(I), "TP*|CC*", IO.SearchOption.AllDirectories)
                        GetTPFilesCustom(TPFiles, LVGroup17, UTC)
                    End If
                    I += 1
                End While
            End If

        Catch ex As Exception
            ' Adds the message as a single item with image index 2 of the list view's image list,
            ' then shows it again in a critical message box.
            Form1.LV_Version.Items.Add(ex.Message, 2)
            MsgBox("Error: [VersionInfo] " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one row to the parallel lists for each qualifying file in TPFiles, all under LVGroup.
    ''' </summary>
    Private Sub GetTPFilesCustom(ByVal TPFiles As Array, ByVal LVGroup As ListViewGroup, ByVal UTC As Integer)
            For Each foundfile As String In TPFiles

                Dim FileVer As System.Diagnostics.FileVersionInfo = system.Diagnostics.FileVersionInfo.GetVersionInfo(foundfile)
                Dim FileInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(foundfile)

                If (FileVer.LegalCopyright IsNot Nothing) AndAlso (filter_VMView.IsMatch(foundfile) Or filter_TPGPO.IsMatch(foundfile) Or filter_CopyRight.IsMatch(FileVer.LegalCopyright)) Then

                    ' The hour offset is worked out again for each file from that file's own local
                    ' write time.
                    UTC = 1
                    If FileInfo.LastWriteTime.IsDaylightSavingTime = True Then UTC = UTC + 1
                    LV_VersionGroupList.Add(LVGroup)
                    ' The rewrite happens after the file has been read, so it only changes the
                    ' displayed path; every "Sysnative", in any case, becomes "System32".
                    foundfile = Regex.Replace(foundfile, "Sysnative", "System32", RegexOptions.IgnoreCase)
                    FoundFileList.Add(foundfile)
                    FileVersionList.Add(FileVer.FileVersion)
                    TimestampList.Add(FileInfo.LastWriteTimeUtc.AddHours(UTC) & " - UTC+" & UTC)

                End If
            Next
    End Sub

    Private Sub GetTPFilesSystem32(ByVal LVGroup As ListViewGroup)

        Dim UTCint As Integer = 1
        Dim OldWow64Value As IntPtr
        Dim FileVer As System.Diagnostics.FileVersionInfo
        Dim FileInfo As System.IO.FileInfo

        If Architecture.AR = "64" Then
            ' The version is built as "major.minor" text. On "5.2", redirection is turned off for
            ' the calling thread and System32 is read directly; other versions use the Sysnative
            ' alias.
            If CStr(Environment.OSVersion.Version.Major) & "." & CStr(Environment.OSVersion.Version.Minor) = "5.2" Then
                DisableWow64Redirection(OldWow64Value)
                ' This getFiles call is outside the Try, so a missing folder throws into
                ' VersionInfo's outer Catch, which ends all the remaining sections.
                System32Files = getFiles(SYSTEMROOT & "\System32", "TP*.dll|Thin*.dll", IO.SearchOption.TopDirectoryOnly)
            Else
                System32Files = getFiles(SYSTEMROOT & "\Sysnative", "TP*.dll|Thin*.dll", IO.SearchOption.TopDirectoryOnly)
            End If
        Else
            System32Files = getFiles(SYSTEMROOT & "\System32", "TP*.dll|Thin*.dll", IO.SearchOption.TopDirectoryOnly)
        End If

        Try
            For Each foundfile As String In System32Files
                FileVer = System.Diagnostics.FileVersionInfo.GetVersionInfo(foundfile)
                If (FileVer.LegalCopyright IsNot Nothing) AndAlso (filter_VMView.IsMatch(foundfile) Or filter_CopyRight.IsMatch(FileVer.LegalCopyright)) Then
                    FileInfo = My.Computer.FileSystem.GetFileInfo(foundfile)
                    UTCint = 1
                    If FileInfo.LastWriteTime.IsDaylightSavingTime = True Then UTCint = UTCint + 1
                    ' The rewrite happens after reading the file, so the listed path names
                    ' System32 while the file was read through Sysnative.
                    foundfile = Regex.Replace(foundfile, "Sysnative", "System32", RegexOptions.IgnoreCase)
                    LV_VersionGroupList.Add(LVGroup)
                    FoundFileList.Add(foundfile)
                    FileVersionList.Add(FileVer.FileVersion)
                    TimestampList.Add(FileInfo.LastWriteTimeUtc.AddHours(UTCint) & " - UTC+" & UTCint)
                End If
            Next
        Catch ex As Exception
            MsgBox("Error: [GetTPFilesSystem32] " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Module
