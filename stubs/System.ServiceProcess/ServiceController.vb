' Stands in for System.ServiceProcess.ServiceController of the .NET Framework, whose Mono version
' throws NotImplementedException. Non-Windows builds only; a Windows build uses the real framework.
'
' Services are the keys under HKLM\SYSTEM\CurrentControlSet\Services, as on Windows: a key is a
' service when its Type value has a Win32 service bit (&H10 own process, &H20 shared process);
' DisplayName, Start (2 = automatic, 4 = disabled) and DependOnService are read from it. A driver
' (Type 1 or 2) named in DependOnService exists and counts as running; it is no service. Two
' values under a service key belong to this stand-in:
'   StandInStatus  DWORD, the service's ServiceControllerStatus. Start and Stop write it, so the
'                  state lasts across calls and processes. Absent: Running when Start is 2,
'                  otherwise Stopped.
'   StandInName    String, the service name as Windows spells it. Mono's registry keeps key names
'                  in lower case only; without this value the name is the lower-case key name.
' Start and Stop take effect at once: a service is never left pending.

Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Linq
Imports Microsoft.Win32

Namespace System.ServiceProcess

    Public Class ServiceController
        Inherits Component

        Private Const ServicesKey As String = "SYSTEM\CurrentControlSet\Services"
        Private Const StatusValue As String = "StandInStatus"
        Private Const NameValue As String = "StandInName"

        Private _serviceName As String
        ''' <summary>
        ''' Read on first use and kept until Refresh, as the real ServiceController does.
        ''' </summary>
        Private _displayName As String
        Private _status As ServiceControllerStatus
        Private _dependentServices As ServiceController()

        Public Sub New()
        End Sub

        Private Sub New(serviceName As String)
            _serviceName = serviceName
        End Sub

        ''' <summary>
        ''' Every installed Win32 service, sorted by name.
        ''' </summary>
        Public Shared Function GetServices() As ServiceController()
            Dim found As New List(Of ServiceController)
            Using services = Registry.LocalMachine.OpenSubKey(ServicesKey, False)
                If services IsNot Nothing Then
                    Dim keyNames = services.GetSubKeyNames()
                    Array.Sort(keyNames, StringComparer.OrdinalIgnoreCase)
                    For Each keyName In keyNames
                        Using key = services.OpenSubKey(keyName, False)
                            If IsService(key) Then
                                Dim name As String = key.GetValue(NameValue, keyName)
                                If Not String.Equals(name, keyName, StringComparison.OrdinalIgnoreCase) Then name = keyName
                                found.Add(New ServiceController(name))
                            End If
                        End Using
                    Next
                End If
            End Using
            Return found.ToArray()
        End Function

        ''' <summary>
        ''' Assigning a name points this controller at another service and drops what it cached.
        ''' </summary>
        Public Property ServiceName As String
            Get
                Return _serviceName
            End Get
            Set(value As String)
                _serviceName = value
                Refresh()
            End Set
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                If _displayName Is Nothing Then
                    Using key = OpenService(_serviceName)
                        _displayName = key.GetValue("DisplayName", _serviceName)
                    End Using
                End If
                Return _displayName
            End Get
        End Property

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                If _status = 0 Then _status = ReadStatus(_serviceName)
                Return _status
            End Get
        End Property

        ''' <summary>
        ''' The services whose DependOnService names this one, directly or through another
        ''' dependent, each listed after its own dependents: the order in which they can be stopped.
        ''' </summary>
        Public ReadOnly Property DependentServices As ServiceController()
            Get
                If _dependentServices Is Nothing Then
                    OpenService(_serviceName).Close()
                    Dim services = GetServices()
                    Dim dependsOn = services.ToDictionary(Function(svc) svc, Function(svc) ReadDependOnService(svc.ServiceName))
                    Dim found As New List(Of ServiceController)
                    AddDependents(_serviceName, dependsOn, New HashSet(Of String)({_serviceName}, StringComparer.OrdinalIgnoreCase), found)
                    _dependentServices = found.ToArray()
                End If
                Return _dependentServices
            End Get
        End Property

        Private Shared Sub AddDependents(name As String, dependsOn As Dictionary(Of ServiceController, String()), seen As HashSet(Of String), found As List(Of ServiceController))
            For Each entry In dependsOn
                If entry.Value.Contains(name, StringComparer.OrdinalIgnoreCase) AndAlso seen.Add(entry.Key.ServiceName) Then
                    AddDependents(entry.Key.ServiceName, dependsOn, seen, found)
                    found.Add(entry.Key)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Drops the cached status, display name and dependents, so the next read gets the current ones.
        ''' </summary>
        Public Sub Refresh()
            _displayName = Nothing
            _status = 0
            _dependentServices = Nothing
        End Sub

        ''' <summary>
        ''' Starts the service after the services it depends on, as the Service Control Manager does.
        ''' A disabled service, or one already running, is refused with InvalidOperationException.
        ''' </summary>
        Public Sub Start()
            Dim failure = StartService(_serviceName)
            If failure IsNot Nothing Then
                Throw New InvalidOperationException("Cannot start service " & _serviceName & " on computer '.'.", failure)
            End If
        End Sub

        ''' <summary>
        ''' Returns the Windows error that refuses the start, or Nothing once the service runs.
        ''' </summary>
        Private Shared Function StartService(name As String) As Win32Exception
            Using key = OpenService(name)
                If ReadStatus(key) <> ServiceControllerStatus.Stopped Then
                    Return New Win32Exception(1056, "An instance of the service is already running.")
                End If
                If CInt(key.GetValue("Start", 3)) = 4 Then
                    Return New Win32Exception(1058, "The service cannot be started, either because it is disabled or because it has no enabled devices associated with it.")
                End If
            End Using
            ' A name starting with "+" is a load order group, which this stand-in does not keep. A
            ' driver is loaded by Windows, so it counts as running.
            For Each dependency In ReadDependOnService(name).Where(Function(d) d <> "" AndAlso Not d.StartsWith("+") AndAlso Not IsDriver(d))
                Dim failure As Win32Exception
                Try
                    failure = StartService(dependency)
                Catch ex As InvalidOperationException
                    Return New Win32Exception(1075, "The dependency service does not exist or has been marked for deletion.")
                End Try
                If failure IsNot Nothing AndAlso failure.NativeErrorCode <> 1056 Then
                    Return New Win32Exception(1068, "The dependency service or group failed to start.")
                End If
            Next
            WriteStatus(name, ServiceControllerStatus.Running)
            Return Nothing
        End Function

        ''' <summary>
        ''' Stops the dependents that are not stopped, then the service itself. A service that is
        ''' not running is refused with InvalidOperationException.
        ''' </summary>
        Public Sub [Stop]()
            If ReadStatus(_serviceName) = ServiceControllerStatus.Stopped Then
                Throw New InvalidOperationException("Cannot stop " & _serviceName & " service on computer '.'.", New Win32Exception(1062, "The service has not been started."))
            End If
            For Each dependent In DependentServices
                If dependent.Status <> ServiceControllerStatus.Stopped Then
                    dependent.Stop()
                    dependent.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                End If
            Next
            WriteStatus(_serviceName, ServiceControllerStatus.Stopped)
        End Sub

        ''' <summary>
        ''' Refreshes the status until it matches; without a timeout this waits for ever.
        ''' </summary>
        Public Sub WaitForStatus(desiredStatus As ServiceControllerStatus)
            WaitForStatus(desiredStatus, TimeSpan.MaxValue)
        End Sub

        Public Sub WaitForStatus(desiredStatus As ServiceControllerStatus, timeout As TimeSpan)
            Dim waited = Stopwatch.StartNew()
            Do
                Refresh()
                If Status = desiredStatus Then Return
                If waited.Elapsed >= timeout Then
                    Throw New TimeoutException("Time out has expired and the operation has not been completed.")
                End If
                Threading.Thread.Sleep(250)
            Loop
        End Sub

        Private Shared Function IsService(key As RegistryKey) As Boolean
            Return key IsNot Nothing AndAlso (CInt(key.GetValue("Type", 0)) And &H30) <> 0
        End Function

        ''' <summary>
        ''' A kernel (Type 1) or file system (Type 2) driver, such as the Spooler's dependency http.
        ''' </summary>
        Private Shared Function IsDriver(name As String) As Boolean
            Using key = Registry.LocalMachine.OpenSubKey(ServicesKey & "\" & name, False)
                Return key IsNot Nothing AndAlso (CInt(key.GetValue("Type", 0)) And &H3) <> 0
            End Using
        End Function

        ''' <summary>
        ''' Opens the service's key for reading, or throws InvalidOperationException as Windows
        ''' does for a service that does not exist.
        ''' </summary>
        Private Shared Function OpenService(name As String, Optional writable As Boolean = False) As RegistryKey
            Dim key As RegistryKey = Nothing
            If Not String.IsNullOrEmpty(name) Then key = Registry.LocalMachine.OpenSubKey(ServicesKey & "\" & name, writable)
            If IsService(key) Then Return key
            If key IsNot Nothing Then key.Close()
            Throw New InvalidOperationException("Service " & name & " was not found on computer '.'.", New Win32Exception(1060, "The specified service does not exist as an installed service."))
        End Function

        Private Shared Function ReadDependOnService(name As String) As String()
            Using key = OpenService(name)
                Return If(TryCast(key.GetValue("DependOnService"), String()), New String() {})
            End Using
        End Function

        Private Shared Function ReadStatus(name As String) As ServiceControllerStatus
            Using key = OpenService(name)
                Return ReadStatus(key)
            End Using
        End Function

        Private Shared Function ReadStatus(key As RegistryKey) As ServiceControllerStatus
            Dim saved = key.GetValue(StatusValue)
            If saved IsNot Nothing Then Return CInt(saved)
            Return If(CInt(key.GetValue("Start", 3)) = 2, ServiceControllerStatus.Running, ServiceControllerStatus.Stopped)
        End Function

        ''' <summary>
        ''' Flushed at once, so another process reading the key sees the new state.
        ''' </summary>
        Private Shared Sub WriteStatus(name As String, status As ServiceControllerStatus)
            Using key = OpenService(name, True)
                key.SetValue(StatusValue, CInt(status), RegistryValueKind.DWord)
                key.Flush()
            End Using
        End Sub

    End Class

End Namespace
