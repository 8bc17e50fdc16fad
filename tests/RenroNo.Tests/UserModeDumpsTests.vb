''' <summary>
''' Tests for the User-Mode Dumps tab against the registry and the file system. One test adds a
''' process through the SelectProcesses dialog, removes it from the main window and checks its keys;
''' the other creates a dump file and checks the dump lists and the Open File Location command. Both
''' read the shared lists of User_ModeDumps after calling its Invoke refresh methods, and both use
''' the scanned main window with the dumps tab selected.
''' </summary>
Public Class UserModeDumpsTests

    ''' <summary>
    ''' The scanned Form1 on the User-Mode Dumps tab; a scan still running would refill the lists.
    ''' </summary>
    Private Shared Function ShowUserModeDumpsTab() As RenroNo.Form1
        Dim Main = ScanTests.ScannedForm1()
        Main.TabControl1.SelectedTab = Main.UserModeDumpsTab
        Return Main
    End Function

    <Fact>
    Public Sub AddedProcessIsListedWithPageHeapAndRemoveDeletesItsKeys()
        Dim Main = ShowUserModeDumpsTab()
        Dim Dialog = RenroNo.My.MyProject.Forms.SelectProcesses
        Dialog.Show()
        Dialog.TB_ProcessName.Text = "notepad.exe"
        ' Closes the "Restart Required" message box that adding with page heap shows.
        Dim Closer As New Windows.Forms.Timer With {.Interval = 200, .Enabled = True}
        AddHandler Closer.Tick, Sub()
                                    Dim Box = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).FirstOrDefault(Function(F) F.Text = "Restart Required")
                                    If Box IsNot Nothing Then Box.Close()
                                End Sub
        Dialog.btn_SelectProcessAdd.PerformClick()
        Closer.Dispose()
        ' Refreshes the shared lists so that they include the newly added process.
        RenroNo.User_ModeDumps.GetWERProcessesInvoke()
        ' ProcessList and ProcessPageHeapList run in parallel by index. If the process were
        ' missing, IndexOf would give -1 and the lookup would throw.
        Assert.True(RenroNo.User_ModeDumps.ProcessPageHeapList(RenroNo.User_ModeDumps.ProcessList.IndexOf("notepad.exe")))

        Main.LV_Processes.FindItemWithText("notepad.exe").Selected = True
        Main.btn_RemoveProcess.PerformClick()
        Dim HKLM = Microsoft.Win32.Registry.LocalMachine
        ' Removing deletes the process's LocalDumps key and the GlobalFlag value. The Image File
        ' Execution Options key itself must still exist, since GetValue is called on it.
        Assert.Null(HKLM.OpenSubKey("SOFTWARE\Microsoft\Windows\Windows Error Reporting\LocalDumps\notepad.exe"))
        Assert.Null(HKLM.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\Image File Execution Options\notepad.exe").GetValue("GlobalFlag"))
        Assert.Null(Main.LV_Processes.FindItemWithText("notepad.exe"))
        ' With the row gone nothing is selected, so the Remove button must be disabled.
        Assert.False(Main.btn_RemoveProcess.Enabled)
    End Sub

    <Fact>
    Public Sub DumpFilesAreListedAndOpenFileLocationReachesExplorer()
        Dim DumpFolder = Path.Combine(Environment.GetEnvironmentVariable("LOCALAPPDATA"), "CrashDumps")
        Dim DumpFile = Path.Combine(DumpFolder, "app.exe.4711.dmp")
        Directory.CreateDirectory(DumpFolder)
        ' The file is 3 × 1,048,576 bytes, so the size list reports it in mebibytes: 3.0.
        File.WriteAllBytes(DumpFile, New Byte(3 * 1048576 - 1) {})
        ' A file that is not a dump, placed in the same folder, must be left out of the list.
        File.WriteAllText(Path.Combine(DumpFolder, "app.log"), "")
        RenroNo.User_ModeDumps.RetrieveDumpFilesInvoke()
        ' The dump lists run in parallel by index, so n reads the size and time of this one file.
        Dim n As Integer = RenroNo.User_ModeDumps.DumpFileList.IndexOf(DumpFile)
        Assert.DoesNotContain(RenroNo.User_ModeDumps.DumpFileList, Function(f) f.EndsWith(".log"))
        Assert.Equal(3.0, RenroNo.User_ModeDumps.DumpSizeList(n))
        Assert.Equal(File.GetLastWriteTime(DumpFile).ToString, RenroNo.User_ModeDumps.DumpTimestampList(n))

        Dim Main = ShowUserModeDumpsTab()
        Dim ExplorerLog = Path.GetTempFileName()
        ' Only the temp file's name is kept. Deleting the file means that its later appearance
        ' shows the Explorer call has happened.
        File.Delete(ExplorerLog)
        Environment.SetEnvironmentVariable("EXPLORER_LOG", ExplorerLog)
        ' The row as the scan's completion lists it.
        Dim Row = Main.LV_Dumps.Items.Add(DumpFile, 20)
        Row.Selected = True
        Main.OpenFileLocation.PerformClick()
        ' The row is removed after the click so that it does not stay in the shared window for
        ' other tests.
        Row.Remove()
        ' Waits up to ten seconds for the log to end with a newline, so the whole line has been
        ' written before it is read.
        Threading.SpinWait.SpinUntil(Function() File.Exists(ExplorerLog) AndAlso File.ReadAllText(ExplorerLog).EndsWith(vbLf), 10000)
        Assert.Equal("/select," & DumpFile, File.ReadAllText(ExplorerLog).Trim())
    End Sub
End Class
