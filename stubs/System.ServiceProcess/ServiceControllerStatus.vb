' Stands in for System.ServiceProcess.ServiceControllerStatus and
' System.ServiceProcess.TimeoutException of the .NET Framework. Non-Windows builds only (Mono's
' System.ServiceProcess cannot control services); a Windows build uses the real framework.

Namespace System.ServiceProcess

    ''' <summary>
    ''' The state of a service, numbered as Windows numbers SERVICE_STOPPED to SERVICE_PAUSED.
    ''' </summary>
    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    ''' <summary>
    ''' Thrown by ServiceController.WaitForStatus when the timeout passes first.
    ''' </summary>
    Public Class TimeoutException
        Inherits SystemException

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
