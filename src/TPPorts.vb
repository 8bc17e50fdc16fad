' Reads every instance of the TPSrv WMI class on a server into TPPortCollection as TPPort objects,
' sorted by name. Errors are shown in a message box instead of being thrown.
Imports System
Imports System.Management
Imports System.ServiceProcess
Imports Microsoft.Win32
Module TPPorts

    ''' <summary>
    ''' The list is shared and cleared at the start of each call; if a call fails partway, it keeps
    ''' the ports read so far, unsorted.
    ''' </summary>
    Public TPPortCollection As New List(Of TPPort)

    Public Sub GetTPPorts(Optional ByVal ServerAddress As String = "Localhost")
        TPPortCollection.Clear()
        Dim options As New ConnectionOptions
        ' WMI calls run impersonating the current user, with packet-level authentication.
        options.Impersonation = ImpersonationLevel.Impersonate
        options.Authentication = AuthenticationLevel.Packet
        Dim PortName As String
        Dim Bandwidth As Integer
        Dim BandwidthCtrlEnabled As Boolean
        Dim DeleteErrJobs As Boolean
        Dim IsVCGPort As Boolean
        Dim LogJobStatistic As Boolean
        Dim PackageSize As Integer
        Dim Protocol As Integer
        Dim UseEncryption As Boolean
        Dim UseBilling As Boolean
        Try
            ' Builds a path like \\Localhost\root\... from ServerAddress.
            Dim objScope As New System.Management.ManagementScope("\\" & ServerAddress & "\root\ThinPrint", options)
            Dim objSearch As New System.Management.ManagementObjectSearcher(objScope, New System.Management.ObjectQuery("SELECT * FROM TPSrv"))
            objSearch.Options.UseAmendedQualifiers = True
            ' On a cluster, the server name is also passed as a TPServerName context value for the
            ' provider.
            If ShowTPPorts.IsMSCluster = True Then
                objSearch.Options.Context.Add("TPServerName", ServerAddress)
            End If
            For Each objitem As ManagementBaseObject In objSearch.Get
                ' GetPropertyValue returns Object, and each value is converted by late binding to
                ' the local variable's type.
                PortName = objitem.GetPropertyValue("PortName")
                Bandwidth = objitem.GetPropertyValue("Bandwidth")
                BandwidthCtrlEnabled = objitem.GetPropertyValue("BandwidthCtrlEnabled")
                DeleteErrJobs = objitem.GetPropertyValue("DeleteErrJobs")
                IsVCGPort = objitem.GetPropertyValue("IsVCGPort")
                LogJobStatistic = objitem.GetPropertyValue("LogJobStatistic")
                PackageSize = objitem.GetPropertyValue("PackageSize")
                Protocol = objitem.GetPropertyValue("Protocol")
                UseEncryption = objitem.GetPropertyValue("UseEncryption")
                UseBilling = objitem.GetPropertyValue("UseBilling")
                TPPortCollection.Add(New TPPort(PortName, Bandwidth, BandwidthCtrlEnabled, DeleteErrJobs, IsVCGPort, LogJobStatistic, PackageSize, Protocol, UseEncryption, UseBilling))
            Next
            ' String.CompareTo is culture-sensitive, so the order follows the current culture.
            TPPortCollection.Sort(Function(x, y) x.Name.CompareTo(y.Name))
        Catch ex As Exception
            MsgBox("Error: [GetTPPorts] " & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

End Module
