' Holds one port's settings as filled in by TPPorts.GetTPPorts from a WMI query. Each property
' reads and writes its private field directly, with no validation or change notification.
Imports System
Imports System.Management
Public Class TPPort

    ''' <summary>
    ''' Name is the sort key TPPorts applies to the whole collection after loading.
    ''' </summary>
    Private TPPort_Name As String
    Private TPPort_Bandwidth As Integer
    Private TPPort_BandwidthCtrlEnabled As Boolean
    Private TPPort_DeleteErrJobs As Boolean
    Private TPPort_IsVCGPort As Boolean
    Private TPPort_LogJobStatistic As Boolean
    ''' <summary>
    ''' Protocol and PackageSize are both Integer, so mixing them up in a call compiles without
    ''' warning.
    ''' </summary>
    Private TPPort_Protocol As Integer
    Private TPPort_PackageSize As Integer
    Private TPPort_UseEncryption As Boolean
    Private TPPort_UseBilling As Boolean

    Public Property Name As String
        Get
            Return TPPort_Name
        End Get
        Set(ByVal value As String)
            TPPort_Name = value
        End Set
    End Property

    Public Property Bandwidth As Integer
        Get
            Return TPPort_Bandwidth
        End Get
        Set(ByVal value As Integer)
            TPPort_Bandwidth = value
        End Set
    End Property

    Public Property BandwidthCtrlEnabled As Boolean
        Get
            Return TPPort_BandwidthCtrlEnabled
        End Get
        Set(ByVal value As Boolean)
            TPPort_BandwidthCtrlEnabled = value
        End Set
    End Property

    Public Property DeleteErrJobs As Boolean
        Get
            Return TPPort_DeleteErrJobs
        End Get
        Set(ByVal value As Boolean)
            TPPort_DeleteErrJobs = value
        End Set
    End Property

    Public Property IsVCGPort As Boolean
        Get
            Return TPPort_IsVCGPort
        End Get
        Set(ByVal value As Boolean)
            TPPort_IsVCGPort = value
        End Set
    End Property

    Public Property LogJobStatistic As Boolean
        Get
            Return TPPort_LogJobStatistic
        End Get
        Set(ByVal value As Boolean)
            TPPort_LogJobStatistic = value
        End Set
    End Property

    Public Property PackageSize As Integer
        Get
            Return TPPort_PackageSize
        End Get
        Set(ByVal value As Integer)
            TPPort_PackageSize = value
        End Set
    End Property

    Public Property Protocol As Integer
        Get
            Return TPPort_Protocol
        End Get
        Set(ByVal value As Integer)
            TPPort_Protocol = value
        End Set
    End Property

    Public Property UseBilling As Boolean
        Get
            Return TPPort_UseBilling
        End Get
        Set(ByVal value As Boolean)
            TPPort_UseBilling = value
        End Set
    End Property

    Public Property UseEncryption As Boolean
        Get
            Return TPPort_UseEncryption
        End Get
        Set(ByVal value As Boolean)
            TPPort_UseEncryption = value
        End Set
    End Property

    ''' <summary>
    ''' Parameter order differs from field order: PackageSize comes before Protocol, and
    ''' UseEncryption before UseBilling. Callers pass arguments by position, so a swapped pair of
    ''' same-typed arguments would silently swap the stored values.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal Bandwidth As Integer, ByVal BandwidthCtrlEnabled As Boolean, ByVal DeleteErrJobs As Boolean, ByVal IsVCGPort As Boolean, ByVal LogJobStatistic As Boolean, ByVal PackageSize As Integer, ByVal Protocol As Integer, ByVal UseEncryption As Boolean, ByVal UseBilling As Boolean)
        TPPort_Name = Name
        TPPort_Bandwidth = Bandwidth
        TPPort_BandwidthCtrlEnabled = BandwidthCtrlEnabled
        TPPort_DeleteErrJobs = DeleteErrJobs
        TPPort_IsVCGPort = IsVCGPort
        TPPort_LogJobStatistic = LogJobStatistic
        TPPort_PackageSize = PackageSize
        TPPort_Protocol = Protocol
        TPPort_UseBilling = UseBilling
        TPPort_UseEncryption = UseEncryption
    End Sub

End Class
