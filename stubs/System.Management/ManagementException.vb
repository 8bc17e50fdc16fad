' Stand-in for Windows' WMI client (System.Management) on non-Windows builds only: the exception
' WMI errors arrive as, with the status codes and texts WMI gives them.

Imports System.Runtime.Serialization

Namespace System.Management

    ''' <summary>WMI status codes (the subset this stand-in raises); values as in WMI.</summary>
    Public Enum ManagementStatus
        NoError = 0
        Failed = &H80041001
        NotFound = &H80041002
        InvalidNamespace = &H8004100E
        InvalidClass = &H80041010
        InvalidQuery = &H80041017
    End Enum

    <Serializable>
    Public Class ManagementException
        Inherits SystemException

        Private ReadOnly status As ManagementStatus = ManagementStatus.Failed

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, innerException As Exception)
            MyBase.New(message, innerException)
        End Sub

        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>An error as WMI reports it: its status and WMI's own text for it.</summary>
        Friend Sub New(status As ManagementStatus)
            Me.New(status, TextOf(status))
        End Sub

        Friend Sub New(status As ManagementStatus, message As String)
            MyBase.New(message)
            Me.status = status
            HResult = status
        End Sub

        Public ReadOnly Property ErrorCode As ManagementStatus
            Get
                Return status
            End Get
        End Property

        ' WMI's texts end with a space; the real client passes them on as they are.
        Private Shared Function TextOf(status As ManagementStatus) As String
            Select Case status
                Case ManagementStatus.NotFound : Return "Not found "
                Case ManagementStatus.InvalidNamespace : Return "Invalid namespace "
                Case ManagementStatus.InvalidClass : Return "Invalid class "
                Case ManagementStatus.InvalidQuery : Return "Invalid query "
                Case Else : Return "Generic failure "
            End Select
        End Function
    End Class

End Namespace
