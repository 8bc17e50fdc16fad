' Stand-in for Windows' WMI client (System.Management) on non-Windows builds only: the scope (a
' server and namespace), its path and connection options. Connect finds the server and namespace
' in the repository folder (see WmiRepository.vb).

Imports System.Runtime.InteropServices

Namespace System.Management

    Public Enum ImpersonationLevel
        [Default] = 0
        Anonymous = 1
        Identify = 2
        Impersonate = 3
        [Delegate] = 4
    End Enum

    Public Enum AuthenticationLevel
        Unchanged = -1
        [Default] = 0
        None = 1
        Connect = 2
        [Call] = 3
        Packet = 4
        PacketIntegrity = 5
        PacketPrivacy = 6
    End Enum

    ''' <summary>Connection settings. Kept as set; the file repository does not check them.</summary>
    Public Class ConnectionOptions
        Public Property Impersonation As ImpersonationLevel = ImpersonationLevel.Impersonate
        Public Property Authentication As AuthenticationLevel = AuthenticationLevel.Unchanged
        Public Property EnablePrivileges As Boolean

        Friend Function Copy() As ConnectionOptions
            Return New ConnectionOptions With {.Impersonation = Impersonation, .Authentication = Authentication, .EnablePrivileges = EnablePrivileges}
        End Function
    End Class

    ''' <summary>A WMI path: "\\server\root\ns", "//server/root/ns" or "root\ns" (this machine).</summary>
    Public Class ManagementPath
        Private text As String = ""
        Private serverName As String = ""
        Private namespaceText As String = ""

        Public Sub New()
        End Sub

        Public Sub New(path As String)
            Me.Path = path
        End Sub

        Public Property Path As String
            Get
                Return text
            End Get
            Set(value As String)
                text = If(value, "")
                Dim rest = text.Replace("/"c, "\"c)
                serverName = ""
                If rest.StartsWith("\\", StringComparison.Ordinal) Then
                    rest = rest.Substring(2)
                    Dim slash = rest.IndexOf("\"c)
                    serverName = If(slash < 0, rest, rest.Substring(0, slash))
                    rest = If(slash < 0, "", rest.Substring(slash + 1))
                End If
                Dim colon = rest.IndexOf(":"c)  ' a class part ("root\cimv2:Win32_Foo") is not part of the namespace
                If colon >= 0 Then rest = rest.Substring(0, colon)
                namespaceText = rest.Trim("\"c)
            End Set
        End Property

        ''' <summary>The server named in the path, or "" when the path names none (this machine).</summary>
        Public ReadOnly Property Server As String
            Get
                Return serverName
            End Get
        End Property

        Public ReadOnly Property NamespacePath As String
            Get
                Return namespaceText
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return text
        End Function
    End Class

    Public Class ManagementScope
        Private scopePath As ManagementPath
        Private scopeOptions As ConnectionOptions
        Private connectedFolder As String  ' the namespace folder once connected, else Nothing

        ''' <summary>The default scope, \\.\root\cimv2.</summary>
        Public Sub New()
            Me.New(New ManagementPath("\\.\root\cimv2"), Nothing)
        End Sub

        Public Sub New(path As String)
            Me.New(New ManagementPath(path), Nothing)
        End Sub

        Public Sub New(path As String, options As ConnectionOptions)
            Me.New(New ManagementPath(path), options)
        End Sub

        Public Sub New(path As ManagementPath)
            Me.New(path, Nothing)
        End Sub

        Public Sub New(path As ManagementPath, options As ConnectionOptions)
            scopePath = If(path, New ManagementPath())
            scopeOptions = If(options, New ConnectionOptions())
        End Sub

        ''' <summary>Changing the path ends the connection, as in WMI.</summary>
        Public Property Path As ManagementPath
            Get
                Return scopePath
            End Get
            Set(value As ManagementPath)
                scopePath = If(value, New ManagementPath())
                connectedFolder = Nothing
            End Set
        End Property

        Public Property Options As ConnectionOptions
            Get
                Return scopeOptions
            End Get
            Set(value As ConnectionOptions)
                scopeOptions = If(value, New ConnectionOptions())
                connectedFolder = Nothing
            End Set
        End Property

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return connectedFolder IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' Finds the server and namespace in the repository. An unknown server fails with
        ''' COMException "The RPC server is unavailable" (this machine always answers), an unknown
        ''' namespace with ManagementException "Invalid namespace"; IsConnected stays False then.
        ''' </summary>
        Public Sub Connect()
            Dim root = WmiRepository.Root()
            Dim server = scopePath.Server
            Dim serverFolder As String
            If WmiRepository.IsLocal(server) Then
                serverFolder = WmiRepository.FindChild(root, WmiRepository.LocalFolder, True)
            Else
                serverFolder = WmiRepository.FindChild(root, server, True)
                If serverFolder Is Nothing Then
                    Throw New COMException("The RPC server is unavailable. (Exception from HRESULT: 0x800706BA)", &H800706BA)
                End If
            End If
            Dim ns = scopePath.NamespacePath
            If ns.Length = 0 Then ns = "root\cimv2"
            Dim folder = serverFolder
            For Each part In ns.Split("\"c)
                folder = WmiRepository.FindChild(folder, part, True)
                If folder Is Nothing Then Throw New ManagementException(ManagementStatus.InvalidNamespace)
            Next
            connectedFolder = folder
        End Sub

        ''' <summary>The namespace folder of a connected scope.</summary>
        Friend ReadOnly Property NamespaceFolder As String
            Get
                Return connectedFolder
            End Get
        End Property

        ''' <summary>A copy sharing the connection, as the searcher keeps one (so its Get does not connect the caller's scope).</summary>
        Friend Function Copy() As ManagementScope
            Dim c As New ManagementScope(New ManagementPath(scopePath.Path), scopeOptions.Copy())
            c.connectedFolder = connectedFolder
            Return c
        End Function
    End Class

End Namespace
