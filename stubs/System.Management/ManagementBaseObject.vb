' Stand-in for Windows' WMI client (System.Management) on non-Windows builds only: one instance
' as a query returns it, with the properties the query selected.

Imports System.Collections.Generic
Imports System.ComponentModel

Namespace System.Management

    Public Class ManagementBaseObject
        Inherits Component

        Private ReadOnly names As List(Of String)
        Private ReadOnly values As Dictionary(Of String, Object)

        ''' <param name="names">The properties the object has (the class's, or the selected ones).</param>
        ''' <param name="values">Their values; a name without a value is Nothing (null).</param>
        Friend Sub New(names As List(Of String), values As Dictionary(Of String, Object))
            Me.names = names
            Me.values = values
        End Sub

        ''' <summary>
        ''' The value typed as WMI returns it (String, Boolean, UInteger, ...; Nothing for null). A
        ''' property the object does not have fails with ManagementException "Not found".
        ''' </summary>
        Public Function GetPropertyValue(propertyName As String) As Object
            For Each n In names
                If String.Equals(n, propertyName, StringComparison.OrdinalIgnoreCase) Then
                    Dim value As Object = Nothing
                    values.TryGetValue(n, value)
                    Return value
                End If
            Next
            Throw New ManagementException(ManagementStatus.NotFound)
        End Function

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Return GetPropertyValue(propertyName)
            End Get
        End Property
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject

        Friend Sub New(names As List(Of String), values As Dictionary(Of String, Object))
            MyBase.New(names, values)
        End Sub
    End Class

End Namespace
