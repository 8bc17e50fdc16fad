Imports System.Deployment.Application

''' <summary>
''' The update check of the ClickOnce deployment. It runs on its own thread after a scan, and
''' RunWorkerCompleted shows the "Update Available" notice when UpdateAvailable is set. A program
''' that was not installed through ClickOnce has nothing to check, so it skips the update.
''' </summary>
Module Updater

    Public SkipUpdate As Boolean = Not ApplicationDeployment.IsNetworkDeployed
    Public UpdateAvailable As Boolean

    ''' <summary>
    ''' A new thread for each scan, because a thread can be started only once.
    ''' </summary>
    Public ReadOnly Property UpdateThread As Threading.Thread
        Get
            Dim UpdateCheck As New Threading.Thread(AddressOf CheckForUpdate)
            UpdateCheck.IsBackground = True
            Return UpdateCheck
        End Get
    End Property

    Private Sub CheckForUpdate()
        Try
            UpdateAvailable = ApplicationDeployment.CurrentDeployment.CheckForUpdate()
        Catch ex As DeploymentException
            ' The deployment server could not be reached; the check is repeated after the next scan.
            UpdateAvailable = False
        End Try
    End Sub
End Module
