' Builds a support ZIP in the user's Temp folder from up to three sources picked by check boxes: a
' report file, the files of a log directory and an export of an event log. A click names the files
' and writes the report, then a BackgroundWorker fills the ZIP and reports progress at fixed
' percentages, which the UI turns into bar values and images. The log and event-log steps are
' marshalled back to the UI thread and write into the archive held in fields. When the worker
' ends, the ZIP can be saved through a dialog, the Temp files are deleted and the form closes.
Imports System.ComponentModel
Imports System.Diagnostics.Eventing.Reader
Imports System.IO
Imports System.IO.Compression

Public Class CollectSupportInformation
    ''' <summary>
    ''' Opened at the start of DoWork and disposed in its Finally; the collectors write into Archive
    ''' only while it is open.
    ''' </summary>
    Private Zip As FileStream
    Private Archive As ZipArchive
    ''' <summary>
    ''' Set by the Collect click and read by DoWork and the completed handler, so all of them find
    ''' the same Temp files.
    ''' </summary>
    Private Filename, ZipName, ReportName As String
    ''' <summary>
    ''' Set once the event log export is in the ZIP, so its check mark shows only then.
    ''' </summary>
    Private EventLogsCollected As Boolean

    ''' <summary>
    ''' Used with Me.Invoke so the collectors run on the UI thread while the worker thread waits.
    ''' </summary>
    Public Delegate Sub CollectTPDiagnosticsInvokeDelegate()
    Public Delegate Sub CollectTPLogsDelegate()


    ''' <summary>
    ''' Runs each time the form loads, so every source starts selected and no result image shows.
    ''' </summary>
    Private Sub CollectSupportInformation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Progressbar_CollectSupportInfo.Value = 0
        For Each child As Control In GB_SelectSupportInfo.Controls
            If TypeOf (child) Is CheckBox Then
                CType(child, CheckBox).Checked = True
            End If
        Next

        For Each child As Control In GB_SelectSupportInfo.Controls
            If TypeOf (child) Is PictureBox Then
                CType(child, PictureBox).Visible = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Disabling the button first keeps a second click from calling RunWorkerAsync while the worker
    ''' is busy, which would throw.
    ''' </summary>
    Private Sub Btn_Collect_Click(sender As Object, e As EventArgs) Handles Btn_Collect.Click
        Btn_Collect.Enabled = False
        EventLogsCollected = False
        ' Parts are not zero-padded, so hour 9, minute 5 and second 2 give "__Time_9_5_2"; two
        ' runs in the same second get the same name.
        Filename = My.Computer.Name & "(Date_" & Date.Today.Month & "-" & Date.Today.Day & "-" & Date.Today.Year &
        "__Time_" & Date.Now.Hour & "_" & Date.Now.Minute & "_" & Date.Now.Second & ")"
        ZipName = Filename & ".zip"
        ReportName = Filename & ".mht"
        If CB_TPDUReport.Checked = True Then
            ' The report is written synchronously here, so it is already in Temp when DoWork adds
            ' it to the ZIP.
            CreateReport.CreateTPDUReport(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & ReportName)
        End If

        BackgroundWorker_Collect.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' From the worker thread InvokeRequired is true, so CollectTPDiagnostics runs on the UI thread
    ''' and the worker blocks until it returns; an exception it throws comes back through Invoke.
    ''' </summary>
    Private Sub CollectTPDiagnosticsInvoke()
        If Me.InvokeRequired Then
            Dim d As New CollectTPDiagnosticsInvokeDelegate(AddressOf CollectTPDiagnostics)
            Me.Invoke(d)
            Return
        End If
        CollectTPDiagnostics()
    End Sub

    Private Sub CollectTPDiagnostics()

        Try
            Using logSession As New EventLogSession()
                Dim query As String = "*"
                ' Query "*" selects every event of the log, and False makes query errors fail the
                ' export instead of being tolerated.
                logSession.ExportLogAndMessages("DalroTo Diagnostics", PathType.LogName, query, My.Computer.FileSystem.SpecialDirectories.Temp & "\DalroToDiagnostics.evtx", False, Globalization.CultureInfo.CurrentCulture)
                Console.WriteLine("Exported DalroTo Diagnoxtics to " & My.Computer.FileSystem.SpecialDirectories.Temp & "\DalroToDiagnostics.evtx")
                ZipFileExtensions.CreateEntryFromFile(Archive, My.Computer.FileSystem.SpecialDirectories.Temp & "\DalroToDiagnostics.evtx", "DalroToDiagnostics.evtx", CompressionLevel.Fastest)
                ' Set only after the entry is added, so any failure above leaves it False.
                EventLogsCollected = True
            End Using

        Catch ex As UnauthorizedAccessException
            ' These three failures only reach the console and the ZIP is finished without the
            ' export; EventLogNotFoundException derives from EventLogException, so its clause must
            ' stay ahead. Other exceptions go back to DoWork.
            Console.WriteLine("You do not have the sufficient permissions. Try running with administrator privileges. " + ex.ToString)
        Catch e As EventLogNotFoundException
            Console.WriteLine((e.ToString))
        Catch ex As EventLogException
            Console.WriteLine((ex.ToString))
        End Try
    End Sub

    Private Sub CollectTPLogsInvoke()
        If Me.InvokeRequired Then
            Dim d As New CollectTPLogsDelegate(AddressOf CollectTPLogs)
            Me.Invoke(d)
            Return
        End If
        CollectTPLogs()
    End Sub

    ''' <summary>
    ''' Adds only the files at the top level of the log directory, each under its own name;
    ''' subfolders are not included.
    ''' </summary>
    Private Sub CollectTPLogs()

        Dim TPLogsDir As New System.IO.DirectoryInfo(Form1.TPLogDir)
        Dim FileList As FileInfo() = TPLogsDir.GetFiles()

        For Each file In FileList
            Try
                ZipFileExtensions.CreateEntryFromFile(Archive, file.FullName, file.Name, CompressionLevel.Fastest)
            Catch ioex As IOException

                ' A copy left by an earlier collection is overwritten; a copy that fails too is
                ' reported like any other file, and the collection goes on.
                Try
                    ' For a file that cannot be read in place, "a.log" is copied to
                    ' "a.log.locked", which is added under the name "a.log" and then deleted.
                    file.CopyTo(file.Directory.FullName & "\" & file.Name & ".locked", True)
                    ZipFileExtensions.CreateEntryFromFile(Archive, file.Directory.FullName & "\" & file.Name & ".locked", file.Name, CompressionLevel.Fastest)
                    IO.File.Delete(file.Directory.FullName & "\" & file.Name & ".locked")
                Catch ex As Exception
                    MsgBox("Error: " & ex.Message, vbCritical)
                End Try
            Catch ex As Exception
                MsgBox("Error: " & ex.Message, vbCritical)
            End Try
        Next
    End Sub


    ''' <summary>
    ''' Runs on a worker thread; 33, 66 and 100 are the values ProgressChanged matches to show each
    ''' source's image.
    ''' </summary>
    Public Sub BackgroundWorker_Collect_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorker_Collect.DoWork
        ' FileMode.Create replaces a ZIP of the same name left in Temp.
        Zip = New FileStream(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & ZipName, FileMode.Create)
        Archive = New ZipArchive(Zip, ZipArchiveMode.Update)
        ' The archive and its file are closed in Finally, also when a step below fails.
        Try
            BackgroundWorker_Collect.ReportProgress(10, "Collecting...")

            If (CB_TPDUReport.Checked) Then
                ZipFileExtensions.CreateEntryFromFile(Archive, My.Computer.FileSystem.SpecialDirectories.Temp & "\" & ReportName, ReportName, CompressionLevel.Fastest)
            End If
            BackgroundWorker_Collect.ReportProgress(33, "Collecting...")

            If (CB_TPLogs.Checked) Then
                ' Through Invoke the files are added on the UI thread, so the form does not
                ' respond until they are all in.
                CollectTPLogsInvoke()
            End If
            BackgroundWorker_Collect.ReportProgress(66, "Collecting...")

            If (CB_EventLogs.Checked) Then
                Try
                    CollectTPDiagnosticsInvoke()
                Catch ex As Exception When TypeOf ex.GetBaseException() Is TypeLoadException
                    ' Without System.Diagnostics.Eventing.Reader (Mono, whose Invoke wraps the TypeLoadException) there is
                    ' no export; the ZIP goes on without it.
                    Console.WriteLine(ex.ToString)
                End Try
            End If

            BackgroundWorker_Collect.ReportProgress(99, "Collecting...")
        Finally
            ' The archive is disposed before the stream is closed, since disposing writes its
            ' remaining data into the still-open stream.
            Archive.Dispose()
            Zip.Close()
        End Try
        ' Reached only when no exception escaped, so a failed run never reports 100.
        BackgroundWorker_Collect.ReportProgress(100, "Completed")

        ' Holds the worker about a second after reporting 100 before RunWorkerCompleted runs.
        System.Threading.Thread.Sleep(1000)
    End Sub
    Private Sub BackgroundWorker_Collect_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker_Collect.ProgressChanged

        Progressbar_CollectSupportInfo.Value = e.ProgressPercentage
        ' Each percentage matches at most one branch; 10 and 99 only move the bar.
        If ((CB_TPDUReport.Checked) And (e.ProgressPercentage = 33)) Then
            PB_TPDUReport.Image = Form1.ImageList.Images.Item(19)
            PB_TPDUReport.Visible = True
        ElseIf ((CB_TPLogs.Checked) And (e.ProgressPercentage = 66)) Then
            PB_TPLogs.Image = Form1.ImageList.Images.Item(19)
            PB_TPLogs.Visible = True
        ElseIf ((CB_EventLogs.Checked) And EventLogsCollected And (e.ProgressPercentage = 100)) Then
            PB_EventLogs.Image = Form1.ImageList.Images.Item(19)
            PB_EventLogs.Visible = True
        End If


    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork ends; e.Error holds any exception that escaped DoWork.
    ''' </summary>
    Private Sub BackgroundWorker_Collect_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker_Collect.RunWorkerCompleted

        ' Filename has no extension here.
        SaveFileDialog.FileName = Filename

        ' A collection that failed offers no ZIP to save; its temporary files are deleted below.
        If e.Error IsNot Nothing Then
            MsgBox("Error: " & e.Error.GetBaseException().Message, vbCritical)
        ElseIf (SaveFileDialog.ShowDialog = DialogResult.OK) Then
            ' The ZIP is copied, not moved, so the Temp copy can be deleted below whether or not
            ' it was saved.
            FileCopy(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & ZipName, SaveFileDialog.FileName)
        End If
        Try
            If ((CB_TPDUReport.Checked) AndAlso IO.File.Exists(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & ReportName)) Then
                IO.File.Delete(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & ReportName)
            End If

            If ((CB_EventLogs.Checked) AndAlso IO.File.Exists(My.Computer.FileSystem.SpecialDirectories.Temp & "\DalroToDiagnostics.evtx")) Then
                IO.File.Delete(My.Computer.FileSystem.SpecialDirectories.Temp & "\DalroToDiagnostics.evtx")
            End If

            ' The Temp ZIP is deleted in every case, also after a failure or a cancelled dialog.
            If (IO.File.Exists(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & ZipName)) Then
                IO.File.Delete(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & ZipName)
            End If


        Catch ex As Exception
            MsgBox("Error: " & ex.Message, vbCritical)
        End Try

        System.Threading.Thread.Sleep(1000)
        Me.Close()
        Btn_Collect.Enabled = True
    End Sub
    ''' <summary>
    ''' Collect is enabled while at least one box is checked and no collection runs.
    ''' </summary>
    Private Sub chk_CheckedChanged(sender As Object, e As EventArgs) Handles CB_TPLogs.CheckedChanged, CB_EventLogs.CheckedChanged, CB_TPDUReport.CheckedChanged

        ' The loop stops at the first checked box with the button enabled unless busy, and each
        ' unchecked box before it disables it: unchecked, unchecked, checked gives False, False,
        ' then enabled; all unchecked leaves it disabled.
        For Each child As Control In GB_SelectSupportInfo.Controls
            If TypeOf (child) Is CheckBox Then
                If CType(child, CheckBox).Checked = True Then
                    Btn_Collect.Enabled = Not BackgroundWorker_Collect.IsBusy
                    Exit For
                Else
                    Btn_Collect.Enabled = False
                End If
            End If
        Next
    End Sub

End Class
