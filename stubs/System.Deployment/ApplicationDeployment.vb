' Stands in for System.Deployment.Application.ApplicationDeployment (ClickOnce) of the .NET
' Framework, which Mono's System.Deployment lacks. Non-Windows builds only; a Windows build uses
' the real framework. The program here is never installed by ClickOnce, so it is not network
' deployed.

Namespace System.Deployment.Application

    Public NotInheritable Class ApplicationDeployment

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property IsNetworkDeployed As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Throws, as the framework does for an application that is not network deployed.
        ''' </summary>
        Public Shared ReadOnly Property CurrentDeployment As ApplicationDeployment
            Get
                Throw New InvalidDeploymentException("Application identity is not set.")
            End Get
        End Property

        ''' <summary>
        ''' Never reached here: CurrentDeployment throws before an instance exists.
        ''' </summary>
        Public Function CheckForUpdate() As Boolean
            Throw New InvalidDeploymentException("Application identity is not set.")
        End Function

    End Class

    Public Class DeploymentException
        Inherits SystemException

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class InvalidDeploymentException
        Inherits DeploymentException

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
