' Holds the state of a Windows Forms window and declares a native call for it. The state covers
' one pending flag for each of several services, the last-seen status of three of them, a
' ServiceController reference, logging-directory settings and the controls of an ezeep tab.
' SetWindowTheme is declared as a shared P/Invoke into uxtheme.
Imports System.IO.Compression
Imports System.ServiceProcess
Imports System.ServiceProcess.ServiceController
Imports System.Globalization.CultureInfo
Imports System.Management
Imports Microsoft.Win32
Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Windows.Forms.LinkLabel
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.IO.Path
Imports System.Threading
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private MB As Integer
    Private Progress As Integer
    Public TPViewDebugValue_VMViewClient As Integer
    Public ClientDebugValue_VMViewClient As Integer
    Private IsThinmonInstalled As Boolean
    Private IsTPWPMonInstalled As Boolean
    Private IsTPVMMonInstalled As Boolean
    Private IsTPFMSMonInstalled As Boolean
    Private Controller As System.ServiceProcess.ServiceController
    Private SkipCommandLineArgs As Boolean
    Private ReScan As Boolean
    Private fIsElevated As Boolean
    ''' <summary>
    ''' One Boolean per service. Like every Boolean field here, each starts as False until code sets
    ''' it.
    ''' </summary>
    Private SvcCCLUCSPending As Boolean
    Private SvcSpoolerPending As Boolean
    Private SvcTPAutoConnectPending As Boolean
    Private SvcTPACCloudPending As Boolean
    Private SvcTPVCGatewayPending As Boolean
    Private SvcThn32SvcPending As Boolean
    Private SvcEzeepConnectorforPSPending As Boolean
    Private SvcTPLPDSrvPending As Boolean
    Private SvcTPConnectPending As Boolean
    Private SvcTPPrintSvcPending As Boolean
    Private SvcTPTransportPending As Boolean
    Private SvcTPLPDaemonPending As Boolean
    Private SvcTPPPMMCPending As Boolean
    Private SvcTPIPPGatewayPending As Boolean
    ''' <summary>
    ''' These three fields start at 0, which is not a defined ServiceControllerStatus member
    ''' (Stopped is 1). Until they are assigned, they hold no real service status.
    ''' </summary>
    Private TPTransportSvcStatus As System.ServiceProcess.ServiceControllerStatus
    Private TPLPDaemonSvcStatus As System.ServiceProcess.ServiceControllerStatus
    Private TPIPPGatewaySvcStatus As System.ServiceProcess.ServiceControllerStatus
    Private ScanState As String
    Public TPLogDir As String
    ''' <summary>
    ''' Public, like the other fields in this group, so code outside the form can read and set the
    ''' log directory and its related flags directly.
    ''' </summary>
    Public TPLogDirChanged As Boolean
    Public TPLogFileSecDenied As Boolean
    Public RestartSingleService As Boolean
    Public DecodedAccessToken As String
    Public ezeepUrlAvailable As Boolean
    Private SelectedService As System.ServiceProcess.ServiceController

    ''' <summary>
    ''' WithEvents lets handlers attach to these controls through Handles clauses. Reassigning a
    ''' field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents Kevin As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer
    Friend WithEvents ezeepBlueTab As TabPage
    Friend WithEvents Label_ezeepBlue As Label
    Friend WithEvents PB_ezeep As PictureBox
    Friend WithEvents GB_ezeepConfig As GroupBox
    Friend WithEvents GB_ezeepServerStatus As GroupBox
    Friend WithEvents Label_ezpOUGUIDValue As Label
    Friend WithEvents Label_ezpUserGUIDValue As Label
    Friend WithEvents Label_ezpAccessToken As Label
    Friend WithEvents Label_ezpOUGUID As Label
    Friend WithEvents Label_ezpUserGUID As Label
    Friend WithEvents RTB_ezeepConf As RichTextBox
    Friend WithEvents PB_ezeepStatus As PictureBox
    Friend WithEvents Label_ezeepAccAddressValue As Label
    Friend WithEvents Label_ezeepStatus As Label
    Friend WithEvents Label_ezeepStatusValue As Label

    ''' <summary>
    ''' CharSet.Unicode marshals both strings as UTF-16, and passing Nothing sends a null pointer.
    ''' The Integer result is an HRESULT, where 0 means success.
    ''' </summary>
    <DllImport("uxtheme", EntryPoint:="SetWindowTheme", CharSet:=CharSet.Unicode)>
    Public Shared Function SetWindowTheme(hWnd As IntPtr, textSubAppName As String, textSubIdList As String) As Integer
    End Function
End Class
