Imports System.Management

''' <summary>
''' The hotfixes installed on this machine, as WMI lists them in Win32_QuickFixEngineering.
''' Form1_Load reads them for the Recommended Updates tab and the report lists them all.
''' </summary>
Module MSHotFixes

    Public HFCollection As New List(Of MSHotFix)

    ''' <summary>
    ''' Rebuilds HFCollection. A failed WMI query leaves the list empty and is shown in the status
    ''' strip, so the rest of the scan goes on.
    ''' </summary>
    Public Sub GetHotFixes()
        HFCollection.Clear()
        Try
            Dim Searcher As New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_QuickFixEngineering")
            For Each HotFix As ManagementObject In Searcher.Get()
                Dim HF As New MSHotFix
                HF.HFID = CStr(HotFix("HotFixID"))
                HF.HFLink = CStr(HotFix("Caption"))
                HF.HFDescription = CStr(HotFix("Description"))
                HF.HFInstalledOn = CStr(HotFix("InstalledOn"))
                HFCollection.Add(HF)
            Next
        Catch ex As Exception
            Form1.TS_TPLoggingError.Visible = True
            Form1.TS_TPLoggingError.Text = "Error: [GetHotFixes] " & ex.Message
        End Try
    End Sub
End Module

''' <summary>
''' One installed hotfix: its KB id, the support link, its kind (Update, Hotfix, ...) and the
''' date it was installed.
''' </summary>
Public Class MSHotFix
    Public Property HFID As String
    Public Property HFLink As String
    Public Property HFDescription As String
    Public Property HFInstalledOn As String
End Class
