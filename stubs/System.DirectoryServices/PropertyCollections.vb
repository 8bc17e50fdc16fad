' Stands in for .NET Framework's System.DirectoryServices property collections on non-Windows
' builds only: ResultPropertyCollection / ResultPropertyValueCollection (the attributes of a
' search result) and PropertyCollection / PropertyValueCollection (the attributes of a
' DirectoryEntry, written back by CommitChanges).
Imports System.Collections
Imports System.Globalization

Namespace System.DirectoryServices

    ''' <summary>The attributes of one search result; names match in any case. An attribute the
    ''' entry does not have is not contained and reads as an empty value collection.</summary>
    Public Class ResultPropertyCollection
        Inherits DictionaryBase

        Friend Sub New()
        End Sub

        Default Public ReadOnly Property Item(name As String) As ResultPropertyValueCollection
            Get
                Dim values As Object = Dictionary(name.ToLower(CultureInfo.InvariantCulture))
                Return If(values Is Nothing, New ResultPropertyValueCollection(New Object() {}), DirectCast(values, ResultPropertyValueCollection))
            End Get
        End Property

        Public Function Contains(propertyName As String) As Boolean
            Return Dictionary.Contains(propertyName.ToLower(CultureInfo.InvariantCulture))
        End Function

        Friend Sub Add(name As String, values As Object())
            Dictionary(name.ToLower(CultureInfo.InvariantCulture)) = New ResultPropertyValueCollection(values)
        End Sub
    End Class

    ''' <summary>The values of one attribute of a search result, typed by the attribute's syntax.</summary>
    Public Class ResultPropertyValueCollection
        Inherits ReadOnlyCollectionBase

        Friend Sub New(values As Object())
            InnerList.AddRange(values)
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Object
            Get
                Return InnerList(index)
            End Get
        End Property
    End Class

    ''' <summary>The attributes of a DirectoryEntry. The first use reads the entry from the server
    ''' (as ADSI fills its property cache); values set are written by CommitChanges.</summary>
    Public Class PropertyCollection
        Private ReadOnly _entry As DirectoryEntry
        Private ReadOnly _values As New Dictionary(Of String, PropertyValueCollection)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(entry As DirectoryEntry)
            _entry = entry
        End Sub

        Default Public ReadOnly Property Item(propertyName As String) As PropertyValueCollection
            Get
                Dim values As PropertyValueCollection = Nothing
                If Not _values.TryGetValue(propertyName, values) Then
                    values = New PropertyValueCollection(propertyName, _entry.CachedValues(propertyName))
                    _values(propertyName) = values
                End If
                Return values
            End Get
        End Property

        Friend ReadOnly Property Changed As IEnumerable(Of PropertyValueCollection)
            Get
                Return _values.Values.Where(Function(v) v.IsChanged).ToList()
            End Get
        End Property
    End Class

    ''' <summary>The values of one attribute of a DirectoryEntry.</summary>
    Public Class PropertyValueCollection
        Friend ReadOnly Name As String
        Private ReadOnly _list As New List(Of Object)
        Friend IsChanged As Boolean

        Friend Sub New(name As String, values As Object())
            Me.Name = name
            _list.AddRange(values)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        ''' <summary>Nothing without values, the value itself for one, an Object() for several.
        ''' Setting Nothing clears the attribute; setting an array gives it several values.</summary>
        Public Property Value As Object
            Get
                Select Case _list.Count
                    Case 0 : Return Nothing
                    Case 1 : Return _list(0)
                    Case Else : Return _list.ToArray()
                End Select
            End Get
            Set(value As Object)
                _list.Clear()
                If TypeOf value Is Array AndAlso Not TypeOf value Is Byte() Then
                    For Each element As Object In DirectCast(value, Array)
                        _list.Add(element)
                    Next
                ElseIf value IsNot Nothing Then
                    _list.Add(value)
                End If
                IsChanged = True
            End Set
        End Property

        Friend ReadOnly Property Values As IList(Of Object)
            Get
                Return _list
            End Get
        End Property
    End Class

End Namespace
