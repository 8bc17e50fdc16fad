' Stands in for .NET Framework's System.DirectoryServices.DirectorySearcher and SearchScope on
' non-Windows builds only: an LDAP search below SearchRoot through Novell.Directory.Ldap. With a
' PageSize the search is paged with the LDAP paged-results control until every entry is read.
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports Novell.Directory.Ldap
Imports Novell.Directory.Ldap.Asn1

Namespace System.DirectoryServices

    Public Enum SearchScope
        Base = 0
        OneLevel = 1
        Subtree = 2
    End Enum

    Public Class DirectorySearcher
        Inherits Component

        Private Const PagedResultsOid As String = "1.2.840.113556.1.4.319"
        Private _filter As String = "(objectClass=*)"
        Private _pageSize As Integer
        Private ReadOnly _propertiesToLoad As New StringCollection()

        Public Sub New()
        End Sub

        Public Property SearchRoot As DirectoryEntry

        Public Property SearchScope As SearchScope = SearchScope.Subtree

        ''' <summary>An LDAP filter; empty means (objectClass=*), missing outer parentheses are added.</summary>
        Public Property Filter As String
            Get
                Return _filter
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) Then value = "(objectClass=*)"
                If Not value.TrimStart().StartsWith("(") Then value = "(" & value & ")"
                _filter = value
            End Set
        End Property

        ''' <summary>The attributes to return; none listed means all of them.</summary>
        Public ReadOnly Property PropertiesToLoad As StringCollection
            Get
                Return _propertiesToLoad
            End Get
        End Property

        Public Property PageSize As Integer
            Get
                Return _pageSize
            End Get
            Set(value As Integer)
                If value < 0 Then Throw New ArgumentException("The value of PageSize cannot be negative.")
                _pageSize = value
            End Set
        End Property

        Public Function FindAll() As SearchResultCollection
            ' Every entry is read from the server before this returns, unlike .NET, whose
            ' collection fetches results as it is enumerated.
            Return New SearchResultCollection(Search(0))
        End Function

        ''' <summary>The first entry found, or Nothing.</summary>
        Public Function FindOne() As SearchResult
            Return Search(1).FirstOrDefault()
        End Function

        Private Function Search(limit As Integer) As List(Of SearchResult)
            If SearchRoot Is Nothing Then
                ' With no SearchRoot this stub throws, unlike .NET, which then searches from the
                ' default naming context of the current domain.
                Throw New Runtime.InteropServices.COMException("The specified domain either does not exist or could not be contacted.", &H8007054B)
            End If
            Dim root As AdsPath = AdsPath.Parse(SearchRoot.Path)
            Dim attributes As String() = Nothing
            If _propertiesToLoad.Count > 0 Then
                attributes = New String(_propertiesToLoad.Count - 1) {}
                _propertiesToLoad.CopyTo(attributes, 0)
            End If
            Dim found As New List(Of SearchResult)
            ' The connection is never bound, so the search runs anonymously, unlike .NET, which
            ' binds as the current user by default.
            Dim connection As LdapConnection = root.Connect()
            Try
                Dim syntaxes As Dictionary(Of String, String) = AdsServer.Syntaxes(root, connection)
                Dim cookie As SByte() = New SByte() {}
                Do
                    ' MaxResults = limit; 0 lifts the client library's own cap (its default is 1000).
                    Dim constraints As New LdapSearchConstraints() With {.MaxResults = limit}
                    Dim paged As Boolean = _pageSize > 0 AndAlso limit = 0
                    If paged Then constraints.setControls(New LdapControl(PagedResultsOid, False, PageRequest(_pageSize, cookie)))
                    Dim results As LdapSearchResults = connection.Search(root.Dn, CInt(SearchScope), _filter, attributes, False, constraints)
                    Try
                        While results.hasMore()
                            Dim entry As LdapEntry
                            Try
                                entry = results.next()
                            Catch referral As LdapReferralException
                                Continue While ' continuation references are not followed
                            End Try
                            Dim properties As New ResultPropertyCollection()
                            For Each attribute As LdapAttribute In entry.getAttributeSet()
                                properties.Add(attribute.Name, AdsServer.FromLdap(attribute, AdsServer.SyntaxOf(syntaxes, attribute.Name)))
                            Next
                            found.Add(New SearchResult(root.PathOf(entry.DN), properties))
                        End While
                    Catch ex As LdapException When ex.ResultCode = LdapException.SIZE_LIMIT_EXCEEDED
                        Exit Do ' as ADSI: the entries up to the server's (or FindOne's) limit, no error
                    End Try
                    cookie = If(paged, PageCookie(results.ResponseControls), Nothing)
                Loop While cookie IsNot Nothing AndAlso cookie.Length > 0
            Catch ex As Exception
                Throw AdsServer.ComError(ex)
            Finally
                AdsServer.Disconnect(connection)
            End Try
            Return found
        End Function

        ' realSearchControlValue ::= SEQUENCE { size INTEGER, cookie OCTET STRING } (RFC 2696)
        Private Shared Function PageRequest(size As Integer, cookie As SByte()) As SByte()
            Dim value As New Asn1Sequence(2)
            value.add(New Asn1Integer(size))
            value.add(New Asn1OctetString(cookie))
            Return value.getEncoding(New LBEREncoder())
        End Function

        Private Shared Function PageCookie(controls As LdapControl()) As SByte()
            If controls Is Nothing Then Return Nothing
            For Each control As LdapControl In controls
                If control.ID = PagedResultsOid Then
                    Dim value As Asn1Sequence = DirectCast(New LBERDecoder().decode(control.getValue()), Asn1Sequence)
                    Return DirectCast(value.get_Renamed(1), Asn1OctetString).byteValue()
                End If
            Next
            Return Nothing
        End Function
    End Class

End Namespace
