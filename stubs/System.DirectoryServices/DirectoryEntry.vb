' Stands in for .NET Framework's System.DirectoryServices.DirectoryEntry on non-Windows builds
' only: one entry of an LDAP directory, named by its ADSI path (LDAP://host:port/DN), reached
' anonymously through Novell.Directory.Ldap.
Imports System.ComponentModel
Imports Novell.Directory.Ldap

Namespace System.DirectoryServices

    Public Class DirectoryEntry
        Inherits Component

        Private _path As String
        Private _properties As PropertyCollection
        Private _cache As Dictionary(Of String, Object()) ' the entry as read from the server

        Public Sub New(path As String)
            _path = path
        End Sub

        Public Property Path As String
            Get
                Return _path
            End Get
            Set(value As String)
                _path = value
                Close()
            End Set
        End Property

        Public ReadOnly Property Properties As PropertyCollection
            Get
                If _properties Is Nothing Then _properties = New PropertyCollection(Me)
                Return _properties
            End Get
        End Property

        ''' <summary>The values of one attribute; the whole entry is read on first use.</summary>
        Friend Function CachedValues(name As String) As Object()
            If _cache Is Nothing Then
                Dim target As AdsPath = AdsPath.Parse(_path)
                Dim connection As LdapConnection = target.Connect()
                Try
                    Dim syntaxes As Dictionary(Of String, String) = AdsServer.Syntaxes(target, connection)
                    Dim entry As LdapEntry = connection.Read(target.Dn)
                    Dim cache As New Dictionary(Of String, Object())(StringComparer.OrdinalIgnoreCase)
                    For Each attribute As LdapAttribute In entry.getAttributeSet()
                        cache(attribute.Name) = AdsServer.FromLdap(attribute, AdsServer.SyntaxOf(syntaxes, attribute.Name))
                    Next
                    _cache = cache
                Catch ex As Exception
                    Throw AdsServer.ComError(ex)
                Finally
                    AdsServer.Disconnect(connection)
                End Try
            End If
            Dim values As Object() = Nothing
            Return If(_cache.TryGetValue(name, values), values, New Object() {})
        End Function

        ''' <summary>Writes every property whose Value was set, replacing its values.</summary>
        Public Sub CommitChanges()
            If _properties Is Nothing Then Return
            Dim changed As List(Of PropertyValueCollection) = _properties.Changed.ToList()
            If changed.Count = 0 Then Return
            Dim target As AdsPath = AdsPath.Parse(_path)
            Dim connection As LdapConnection = target.Connect()
            Try
                Dim syntaxes As Dictionary(Of String, String) = AdsServer.Syntaxes(target, connection)
                Dim modifications As New List(Of LdapModification)
                For Each values As PropertyValueCollection In changed
                    Dim attribute As LdapAttribute = AdsServer.ToLdap(values.Name, values.Values, AdsServer.SyntaxOf(syntaxes, values.Name))
                    modifications.Add(New LdapModification(LdapModification.REPLACE, attribute))
                Next
                connection.Modify(target.Dn, modifications.ToArray())
                For Each values As PropertyValueCollection In changed
                    values.IsChanged = False
                    If _cache IsNot Nothing Then _cache(values.Name) = values.Values.ToArray()
                Next
            Catch ex As Exception
                Throw AdsServer.ComError(ex)
            Finally
                AdsServer.Disconnect(connection)
            End Try
        End Sub

        ''' <summary>Deletes the entry and everything below it, deepest entries first.</summary>
        Public Sub DeleteTree()
            Dim target As AdsPath = AdsPath.Parse(_path)
            Dim connection As LdapConnection = target.Connect()
            Try
                Dim constraints As New LdapSearchConstraints() With {.MaxResults = 0}
                Dim results As LdapSearchResults = connection.Search(target.Dn, LdapConnection.SCOPE_SUB, "(objectClass=*)", {LdapConnection.NO_ATTRS}, False, constraints)
                Dim names As New List(Of String)
                While results.hasMore()
                    names.Add(results.next().DN)
                End While
                ' A child's DN ends with its parent's, so longer names go first.
                For Each name As String In names.OrderByDescending(Function(n) n.Length)
                    connection.Delete(name)
                Next
            Catch ex As Exception
                Throw AdsServer.ComError(ex)
            Finally
                AdsServer.Disconnect(connection)
            End Try
            Close()
        End Sub

        ''' <summary>True when the entry can be read; False when it is absent, the path is not an
        ''' LDAP path or the server cannot be reached.</summary>
        Public Shared Function Exists(path As String) As Boolean
            Dim connection As LdapConnection = Nothing
            Try
                Dim target As AdsPath = AdsPath.Parse(path)
                connection = target.Connect()
                Dim results As LdapSearchResults = connection.Search(target.Dn, LdapConnection.SCOPE_BASE, "(objectClass=*)", {LdapConnection.NO_ATTRS}, False)
                Dim found As Boolean = False
                While results.hasMore()
                    results.next()
                    found = True
                End While
                Return found
            Catch ex As Exception
                Return False
            Finally
                AdsServer.Disconnect(connection)
            End Try
        End Function

        ''' <summary>Drops what was read from the server; values set but not committed are lost.</summary>
        Public Sub Close()
            _cache = Nothing
            _properties = Nothing
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
