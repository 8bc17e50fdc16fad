' Stand-in for Windows' WMI client (System.Management) on non-Windows builds only: the query, the
' searcher that runs it against a scope, and the collection of results.

Imports System.Collections
Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.ComponentModel

Namespace System.Management

    Public Class ObjectQuery
        Public Sub New()
            QueryString = ""
        End Sub

        Public Sub New(query As String)
            QueryString = If(query, "")
        End Sub

        ''' <summary>WQL: SELECT * | Prop, ... FROM Class [WHERE ...].</summary>
        Public Property QueryString As String
    End Class

    ''' <summary>Named values passed to the WMI provider. Kept; the file repository ignores them.</summary>
    Public Class ManagementNamedValueCollection
        Inherits NameObjectCollectionBase

        ''' <summary>Adds a value; a name already present gets the new value.</summary>
        Public Sub Add(name As String, value As Object)
            BaseRemove(name)
            BaseAdd(name, value)
        End Sub

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return BaseGet(name)
            End Get
        End Property
    End Class

    Public Class EnumerationOptions
        Private values As ManagementNamedValueCollection

        ''' <summary>Asks WMI for localized qualifiers. Accepted; qualifiers are not modelled.</summary>
        Public Property UseAmendedQualifiers As Boolean

        ''' <summary>Provider context values; never Nothing, as in WMI.</summary>
        Public Property Context As ManagementNamedValueCollection
            Get
                If values Is Nothing Then values = New ManagementNamedValueCollection()
                Return values
            End Get
            Set(value As ManagementNamedValueCollection)
                values = value
            End Set
        End Property
    End Class

    Public Class ManagementObjectSearcher
        Inherits Component

        Private searchScope As ManagementScope
        Private searchQuery As ObjectQuery
        Private searchOptions As EnumerationOptions

        ''' <summary>A searcher on \\.\root\cimv2 with an empty query.</summary>
        Public Sub New()
            Me.New(New ManagementScope(), New ObjectQuery())
        End Sub

        ''' <summary>A searcher running the query on \\.\root\cimv2.</summary>
        Public Sub New(queryString As String)
            Me.New(New ManagementScope(), New ObjectQuery(queryString))
        End Sub

        ''' <summary>A searcher running the query on the scope path ("root\cimv2", "\\server\root\ns").</summary>
        Public Sub New(scope As String, queryString As String)
            Me.New(New ManagementScope(scope), New ObjectQuery(queryString))
        End Sub

        ''' <summary>As in WMI the searcher keeps its own copy of the scope: its Get connects that copy, not the scope passed.</summary>
        Public Sub New(scope As ManagementScope, query As ObjectQuery)
            Me.Scope = scope
            Me.Query = query
            searchOptions = New EnumerationOptions()
        End Sub

        Public Property Scope As ManagementScope
            Get
                Return searchScope
            End Get
            Set(value As ManagementScope)
                searchScope = If(value Is Nothing, New ManagementScope(), value.Copy())
            End Set
        End Property

        Public Property Query As ObjectQuery
            Get
                Return searchQuery
            End Get
            Set(value As ObjectQuery)
                searchQuery = If(value, New ObjectQuery())
            End Set
        End Property

        Public Property Options As EnumerationOptions
            Get
                Return searchOptions
            End Get
            Set(value As EnumerationOptions)
                searchOptions = If(value, New EnumerationOptions())
            End Set
        End Property

        ''' <summary>
        ''' Connects the scope if it is not connected (connection errors are thrown here) and
        ''' returns the results. As in WMI, the query itself runs when the results are first
        ''' enumerated: an unknown class ("Invalid class") or a bad query ("Invalid query") is
        ''' thrown there.
        ''' </summary>
        Public Function [Get]() As ManagementObjectCollection
            If Not searchScope.IsConnected Then searchScope.Connect()
            Return New ManagementObjectCollection(searchScope.NamespaceFolder, searchQuery.QueryString)
        End Function
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable, IDisposable

        Private ReadOnly namespaceFolder As String
        Private ReadOnly queryText As String
        Private cached As List(Of ManagementObject)

        Friend Sub New(namespaceFolder As String, queryText As String)
            Me.namespaceFolder = namespaceFolder
            Me.queryText = queryText
        End Sub

        ''' <summary>Runs the query on first use; later enumerations see the same results.</summary>
        Private Function Results() As List(Of ManagementObject)
            If cached Is Nothing Then cached = WqlQuery.Parse(queryText).Run(namespaceFolder)
            Return cached
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Results().GetEnumerator()
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Results().Count
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
