Imports System.Data.SqlClient
Imports System.DirectoryServices
Imports System.IO
Imports System.IO.Compression
Imports System.Management
Imports System.Net.Mail
Imports System.Security.Permissions
Imports System.Threading.Thread
Imports System.ServiceProcess
Imports Microsoft.Win32
Public Class SelectProcesses

    Private Sub SelectProcesses_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Form1.SetWindowTheme(LV_SelectProcess.Handle, "explorer", Nothing)

        LV_SelectProcess.DoubleBufferedPublic = True
        LV_SelectProcess.Items.Clear()
        TB_ProcessName.Clear()
        Dim uniqueProcessNames As New List(Of String)
        ' Duplicate check for instanced processes
        For Each RunningProcess As Process In Process.GetProcesses()
            Try
                If Not uniqueProcessNames.Contains(RunningProcess.ProcessName) Then
                    uniqueProcessNames.Add(RunningProcess.ProcessName)
                    ' ProcessName has no extension; ".exe" is appended because the registry keys are
                    ' named by image file name.
                    LV_SelectProcess.Items.Add(RunningProcess.ProcessName & ".exe", 15)
                End If
            Catch ex As InvalidOperationException
                ' The process has ended since GetProcesses, so it has no name to list.
            End Try
        Next
        LV_SelectProcess.Sorting = SortOrder.Ascending
        btn_SelectProcessAdd.Enabled = False
        CB_IncludePageHeap.Checked = True
    End Sub

    Private Sub LV_SelectProcess_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_SelectProcess.SelectedIndexChanged
        ' The event also fires on deselection, when nothing is selected.
        If LV_SelectProcess.SelectedItems.Count > 0 Then
            TB_ProcessName.Text = LV_SelectProcess.SelectedItems(0).Text
        End If
    End Sub


    Private Sub TB_ProcessName_TextChanged(sender As Object, e As EventArgs) Handles TB_ProcessName.TextChanged
        UpdateUIForSelectedProcess()
    End Sub

    Private Sub UpdateUIForSelectedProcess()
        If TB_ProcessName.Text.Trim() <> "" Then
            btn_SelectProcessAdd.Enabled = True
        Else
            btn_SelectProcessAdd.Enabled = False
        End If
    End Sub

    Private Sub btn_SelectProcessAdd_Click(sender As Object, e As EventArgs) Handles btn_SelectProcessAdd.Click
        Try

            If Form1.LV_Processes.Items.Count > 0 Then
                ' Only an entry with the whole name, in any case, blocks the add.
                If Form1.LV_Processes.FindItemWithText(TB_ProcessName.Text.Trim(), False, 0, False) IsNot Nothing Then
                    MsgBox(TB_ProcessName.Text.Trim() & " has already been added.", MsgBoxStyle.Information)
                    Exit Sub
                End If
            End If

            Dim lvi As New ListViewItem(TB_ProcessName.Text.Trim(), 15)

            'Configure Crash Dump
            ' The 64-bit view is opened explicitly so a 32-bit build does not write under
            ' WOW6432Node.
            Dim Registry64Bit As RegistryKey = RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)

            Dim WERKey As RegistryKey = Registry64Bit.OpenSubKey("SOFTWARE\Microsoft\Windows\Windows Error Reporting\", True)
            Dim ProcessDumpKey As RegistryKey = WERKey.CreateSubKey("LocalDumps\" & TB_ProcessName.Text.Trim())
            ProcessDumpKey.SetValue("DumpCount", "10", RegistryValueKind.DWord)
            ' DumpType 2 asks Windows Error Reporting for full dumps, and DumpCount 10 keeps at
            ' most ten of them.
            ProcessDumpKey.SetValue("DumpType", "2", RegistryValueKind.DWord)

            ProcessDumpKey.Close()
            ' The entry is added once its dump settings are written, so a failed write leaves no
            ' row for it and the form stays open.
            Form1.LV_Processes.Items.Add(lvi)

            If CB_IncludePageHeap.Checked = True Then
                lvi.SubItems.Add("Yes")

                Dim ImageFileExecutionOptions As RegistryKey = RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64).OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\Image File Execution Options\", True)
                Dim ImageOptions As RegistryKey = ImageFileExecutionOptions.CreateSubKey(TB_ProcessName.Text.Trim())
                ' PageHeapGlobalFlag is the GlobalFlag bit that turns on page heap; Windows
                ' reads these values only at process start, hence the restart prompt.
                ImageOptions.SetValue("GlobalFlag", PageHeapGlobalFlag, RegistryValueKind.DWord)
                ImageOptions.SetValue("PageHeapFlags", "3", RegistryValueKind.DWord)
                ImageOptions.Close()

                MsgBox("Please restart " & TB_ProcessName.Text.Trim() & " to enable Page Heap verification.", MsgBoxStyle.Information, "Restart Required")
            Else
                lvi.SubItems.Add("No")
            End If

            Me.Close()
        Catch ex As Exception
            MsgBox(ErrorToString(), MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    Private Sub btn_SelectProcessCancel_Click(sender As Object, e As EventArgs) Handles btn_SelectProcessCancel.Click
        Me.Close()
    End Sub
End Class
