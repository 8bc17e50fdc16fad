' Stands in for .NET Framework's System.DirectoryServices.SearchResult and SearchResultCollection
' on non-Windows builds only: the entries a DirectorySearcher found, each with its ADSI path and
' the attributes that were asked for.
Imports System.Collections

Namespace System.DirectoryServices

    Public Class SearchResult
        Private ReadOnly _path As String
        Private ReadOnly _properties As ResultPropertyCollection

        Friend Sub New(path As String, properties As ResultPropertyCollection)
            _path = path
            _properties = properties
        End Sub

        Public ReadOnly Property Path As String
            Get
                Return _path
            End Get
        End Property

        Public ReadOnly Property Properties As ResultPropertyCollection
            Get
                Return _properties
            End Get
        End Property
    End Class

    Public Class SearchResultCollection
        Inherits MarshalByRefObject
        Implements IEnumerable, IDisposable

        Private ReadOnly _results As List(Of SearchResult)

        Friend Sub New(results As List(Of SearchResult))
            _results = results
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _results.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As SearchResult
            Get
                Return _results(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _results.GetEnumerator()
        End Function

        ''' <summary>Nothing to release: the entries were read in full by FindAll.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
