' Stands in for .NET Framework's System.DirectoryServices.DirectoryServicesCOMException on
' non-Windows builds only: the COM exception raised for an error of the directory server, with the
' server's own result (ExtendedError) and message (ExtendedErrorMessage).
Imports System.Runtime.InteropServices

Namespace System.DirectoryServices

    Public Class DirectoryServicesCOMException
        Inherits COMException

        Private ReadOnly _extendedError As Integer
        Private ReadOnly _extendedErrorMessage As String = ""

        Public Sub New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Friend Sub New(message As String, hresult As Integer, extendedError As Integer, extendedErrorMessage As String)
            MyBase.New(message, hresult)
            _extendedError = extendedError
            _extendedErrorMessage = extendedErrorMessage
        End Sub

        Public ReadOnly Property ExtendedError As Integer
            Get
                Return _extendedError
            End Get
        End Property

        Public ReadOnly Property ExtendedErrorMessage As String
            Get
                Return _extendedErrorMessage
            End Get
        End Property
    End Class

End Namespace
