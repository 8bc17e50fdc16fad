Imports System
Imports System.Management
Imports System.ServiceProcess
Imports Microsoft.Win32
Module TPPorts

    Private Searcher As New ManagementObjectSearcher
    Private Collection As ManagementObjectCollection

    Public TPPortCollection As New List(Of TPPort)

    Public Sub GetTPPorts(Optional ByVal ServerAdress As String = "Localhost")
        ' The list is cleared before the query runs. After a failure it is empty or holds only the
        ' unsorted ports read before the error, never the previous results.
        TPPortCollection.Clear()
        Dim options As New ConnectionOptions
        Dim objScope As ManagementScope
        ' The remote WMI connection impersonates the caller and asks for packet-level
        ' authentication.
        options.Impersonation = ImpersonationLevel.Impersonate
        options.Authentication = AuthenticationLevel.Packet
        Dim strName As String
        Dim strBandwidth As Integer
        Dim strBandwidthCtrlEnabled As Boolean
        Dim strDeleteErrJobs As Boolean
        Dim strIsVCGPort As Boolean
        Dim strLogJobStatistic As Boolean
        Dim strPackageSize As Integer
        Dim strProtocol As Integer
        Dim strUseEncryption As Boolean
        Dim strUseBilling As Boolean
        Try
            objScope = New System.Management.ManagementScope("\\" & ServerAdress & "\root\ThinPrint", options)
            Dim objQuery As New System.Management.ObjectQuery("SELECT * FROM TPSrv")
            Dim objSearch As New System.Management.ManagementObjectSearcher(objScope, objQuery)
            objSearch.Options.UseAmendedQualifiers = True
            ' Only on a cluster is the server name also passed to the provider, as the
            ' "TPServerName" context value.
            If ShowTPPorts.IsMSCluster = True Then
                objSearch.Options.Context.Add("TPServerName", ServerAdress)
            End If
            Collection = objSearch.Get
            For Each objitem As ManagementBaseObject In Collection
                ' Each value arrives as Object and is converted on assignment. A null property
                ' becomes 0 or False, and a value that cannot convert throws and ends the loop.
                strName = objitem.GetPropertyValue("PortName")
                strBandwidth = objitem.GetPropertyValue("Bandwidth")
                strBandwidthCtrlEnabled = objitem.GetPropertyValue("BandwidthCtrlEnabled")
                strDeleteErrJobs = objitem.GetPropertyValue("DeleteErrJobs")
                strIsVCGPort = objitem.GetPropertyValue("IsVCGPort")
                strLogJobStatistic = objitem.GetPropertyValue("LogJobStatistic")
                strPackageSize = objitem.GetPropertyValue("PackageSize")
                strProtocol = objitem.GetPropertyValue("Protocol")
                strUseEncryption = objitem.GetPropertyValue("UseEncryption")
                strUseBilling = objitem.GetPropertyValue("UseBilling")
                TPPortCollection.Add(New TPPort(strName, strBandwidth, strBandwidthCtrlEnabled, strDeleteErrJobs, strIsVCGPort, strLogJobStatistic, strPackageSize, strProtocol, strUseEncryption, strUseBilling))
            Next
            ' Names are ordered with culture-sensitive string comparison.
            TPPortCollection.Sort(Function(x, y) x.Name.CompareTo(y.Name))
        Catch ex As Exception
            MsgBox("Error: [GetTPPorts] " & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

End Module
