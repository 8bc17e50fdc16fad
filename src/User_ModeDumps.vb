''' <summary>
''' User-mode crash dumps of Windows Error Reporting: the processes it keeps local dumps for and the
''' dump files it has written. The scan fills the lists; Form1 shows them when the scan completes.
''' </summary>
Module User_ModeDumps

    Private Const LocalDumpsKey As String = "SOFTWARE\Microsoft\Windows\Windows Error Reporting\LocalDumps"
    Private Const ImageFileExecutionOptionsKey As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Image File Execution Options\"
    ''' <summary>
    ''' 0x02000000, the GlobalFlag bit that turns on page heap (written by SelectProcesses).
    ''' </summary>
    Friend Const PageHeapGlobalFlag As Integer = &H2000000

    ''' <summary>
    ''' Parallel lists: index n in both describes the same process.
    ''' </summary>
    Public ProcessList As New List(Of String)
    Public ProcessPageHeapList As New List(Of Boolean)
    ''' <summary>
    ''' Parallel lists: full path, size in MB and last write time of each dump file.
    ''' </summary>
    Public DumpFileList As New List(Of String)
    Public DumpSizeList As New List(Of Double)
    Public DumpTimestampList As New List(Of String)

    Public Delegate Sub GetWERProcessesDelegate()
    Public Delegate Sub RetrieveDumpFilesDelegate()

    Public Sub GetWERProcessesInvoke()
        If Form1.InvokeRequired Then
            Form1.Invoke(New GetWERProcessesDelegate(AddressOf GetWERProcesses))
        Else
            GetWERProcesses()
        End If
    End Sub

    ''' <summary>
    ''' Each subkey of LocalDumps is a monitored process, named by its image file name. Page heap is
    ''' on when the process's Image File Execution Options key has the page heap bit in GlobalFlag.
    ''' </summary>
    Public Sub GetWERProcesses()
        ProcessList.Clear()
        ProcessPageHeapList.Clear()
        ' The key is absent until the first process is added.
        Dim LocalDumps = HKLM.OpenSubKey(LocalDumpsKey)
        If LocalDumps Is Nothing Then Exit Sub
        For Each ProcessName As String In LocalDumps.GetSubKeyNames
            Dim ImageOptions = HKLM.OpenSubKey(ImageFileExecutionOptionsKey & ProcessName)
            ProcessList.Add(ProcessName)
            ProcessPageHeapList.Add(ImageOptions IsNot Nothing AndAlso (ImageOptions.GetValue("GlobalFlag", 0) And PageHeapGlobalFlag) <> 0)
        Next
    End Sub

    Public Sub RetrieveDumpFilesInvoke()
        If Form1.InvokeRequired Then
            Form1.Invoke(New RetrieveDumpFilesDelegate(AddressOf RetrieveDumpFiles))
        Else
            RetrieveDumpFiles()
        End If
    End Sub

    ''' <summary>
    ''' Lists the *.dmp files in the folder Windows Error Reporting writes to: the DumpFolder value
    ''' of LocalDumps (GetValue expands its variables), or %LOCALAPPDATA%\CrashDumps without one. A
    ''' missing folder lists nothing.
    ''' </summary>
    Public Sub RetrieveDumpFiles()
        DumpFileList.Clear()
        DumpSizeList.Clear()
        DumpTimestampList.Clear()
        Dim DumpFolder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("LOCALAPPDATA"), "CrashDumps")
        Dim LocalDumps = HKLM.OpenSubKey(LocalDumpsKey)
        If LocalDumps IsNot Nothing Then DumpFolder = LocalDumps.GetValue("DumpFolder", DumpFolder)
        If Not IO.Directory.Exists(DumpFolder) Then Exit Sub
        For Each DumpFile As String In IO.Directory.GetFiles(DumpFolder, "*.dmp")
            Dim FileInfo As New IO.FileInfo(DumpFile)
            DumpFileList.Add(FileInfo.FullName)
            DumpSizeList.Add(Math.Round(FileInfo.Length / 1048576, 2))
            DumpTimestampList.Add(FileInfo.LastWriteTime.ToString)
        Next
    End Sub
End Module
