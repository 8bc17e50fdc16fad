' Stands in for the ADSI LDAP provider behind .NET Framework's System.DirectoryServices, on
' non-Windows builds only: parses ADSI paths, connects anonymously through Novell.Directory.Ldap,
' converts values by the syntax the server's schema gives each attribute (as ADSI does) and turns
' LDAP errors into the COM exceptions .NET raises.
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Novell.Directory.Ldap

Namespace System.DirectoryServices

    ''' <summary>An ADSI path, LDAP://host:port/DN, taken apart. The DN is kept as written
    ''' (the server accepts ";" as well as "," between its parts).</summary>
    Friend NotInheritable Class AdsPath
        Public ReadOnly Server As String
        Public ReadOnly Host As String
        Public ReadOnly Port As Integer
        Public ReadOnly Dn As String

        Private Sub New(server As String, host As String, port As Integer, dn As String)
            Me.Server = server : Me.Host = host : Me.Port = port : Me.Dn = dn
        End Sub

        Public Shared Function Parse(path As String) As AdsPath
            Const Prefix As String = "LDAP://"
            If path Is Nothing OrElse Not path.StartsWith(Prefix, StringComparison.OrdinalIgnoreCase) Then
                Throw New COMException("Unknown error (0x80005000)", &H80005000)
            End If
            Dim rest As String = path.Substring(Prefix.Length)
            ' The server part ends at the first "/" that is not escaped as "\/" within the DN.
            Dim slash As Integer = -1
            For i As Integer = 0 To rest.Length - 1
                If rest(i) = "\"c Then
                    i += 1
                ElseIf rest(i) = "/"c Then
                    slash = i
                    Exit For
                End If
            Next
            Dim server As String = If(slash < 0, rest, rest.Substring(0, slash))
            Dim dn As String = If(slash < 0, "", rest.Substring(slash + 1))
            If server.Contains("=") Then ' serverless path: LDAP://CN=...
                dn = rest : server = ""
            End If
            Dim host As String = If(server = "", "localhost", server)
            Dim port As Integer = LdapConnection.DEFAULT_PORT
            Dim colon As Integer = host.LastIndexOf(":"c)
            If colon > 0 Then
                If Not Integer.TryParse(host.Substring(colon + 1), port) Then Throw New COMException("Unknown error (0x80005000)", &H80005000)
                host = host.Substring(0, colon)
            End If
            Return New AdsPath(server, host, port, dn.Replace("\/", "/"))
        End Function

        ''' <summary>The path of another entry on the same server, as .NET builds SearchResult.Path.</summary>
        Public Function PathOf(dn As String) As String
            Return "LDAP://" & If(Server = "", "", Server & "/") & dn.Replace("/", "\/")
        End Function

        Public Function Connect() As LdapConnection
            Dim connection As New LdapConnection()
            Try
                connection.Connect(Host, Port) ' no Bind: the directory is read and written anonymously
            Catch ex As Exception
                Throw AdsServer.ComError(ex)
            End Try
            Return connection
        End Function
    End Class

    Friend NotInheritable Class AdsServer
        Private Sub New()
        End Sub

        Private Const SyntaxBoolean As String = "1.3.6.1.4.1.1466.115.121.1.7"
        Private Const SyntaxInteger As String = "1.3.6.1.4.1.1466.115.121.1.27"
        Private Const SyntaxGeneralizedTime As String = "1.3.6.1.4.1.1466.115.121.1.24"
        Private Const SyntaxUtcTime As String = "1.3.6.1.4.1.1466.115.121.1.53"
        ' Octet String, Binary, JPEG, Certificate, Certificate List, Certificate Pair, Audio, Fax.
        Private Shared ReadOnly BinarySyntaxes As String() = {
            "1.3.6.1.4.1.1466.115.121.1.40", "1.3.6.1.4.1.1466.115.121.1.5", "1.3.6.1.4.1.1466.115.121.1.28",
            "1.3.6.1.4.1.1466.115.121.1.8", "1.3.6.1.4.1.1466.115.121.1.9", "1.3.6.1.4.1.1466.115.121.1.10",
            "1.3.6.1.4.1.1466.115.121.1.4", "1.3.6.1.4.1.1466.115.121.1.23"}

        ' Attribute name (lower case) -> syntax OID, per server, read once from its subschema entry.
        Private Shared ReadOnly Schemas As New Dictionary(Of String, Dictionary(Of String, String))

        Public Shared Function Syntaxes(path As AdsPath, connection As LdapConnection) As Dictionary(Of String, String)
            Dim key As String = path.Host.ToLowerInvariant() & ":" & path.Port
            SyncLock Schemas
                Dim known As Dictionary(Of String, String) = Nothing
                If Schemas.TryGetValue(key, known) Then Return known
            End SyncLock
            Dim result As Dictionary(Of String, String) = ReadSchema(connection)
            SyncLock Schemas
                Schemas(key) = result
            End SyncLock
            Return result
        End Function

        Private Shared Function ReadSchema(connection As LdapConnection) As Dictionary(Of String, String)
            Dim syntax As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim superior As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Try
                Dim root As LdapEntry = connection.Read("", {"subschemaSubentry"})
                Dim schemaDn As String = root.getAttribute("subschemaSubentry").StringValue
                Dim schema As LdapEntry = connection.Read(schemaDn, {"attributeTypes"})
                For Each definition As String In schema.getAttribute("attributeTypes").StringValueArray
                    Dim names As Match = Regex.Match(definition, "\bNAME\s+(?:'([^']+)'|\(([^)]*)\))")
                    If Not names.Success Then Continue For
                    Dim oid As Match = Regex.Match(definition, "\bSYNTAX\s+'?([0-9.]+)")
                    Dim parent As Match = Regex.Match(definition, "\bSUP\s+'?([\w.;-]+)")
                    For Each name As Match In Regex.Matches(names.Groups(1).Value & names.Groups(2).Value, "[^'\s]+")
                        If oid.Success Then syntax(name.Value) = oid.Groups(1).Value
                        If parent.Success Then superior(name.Value) = parent.Groups(1).Value
                    Next
                Next
            Catch ex As LdapException
                ' Without a readable schema every value is handed back as a string.
            End Try
            ' An attribute without SYNTAX has its superior's.
            For Each name As String In superior.Keys
                Dim current As String = name, hops As Integer = 0
                While Not syntax.ContainsKey(current) AndAlso superior.ContainsKey(current) AndAlso hops < 16
                    current = superior(current) : hops += 1
                End While
                If syntax.ContainsKey(current) AndAlso Not syntax.ContainsKey(name) Then syntax(name) = syntax(current)
            Next
            Return syntax
        End Function

        Public Shared Function SyntaxOf(syntaxes As Dictionary(Of String, String), attributeName As String) As String
            Dim name As String = attributeName.Split(";"c)(0) ' attribute options such as ;binary
            Dim oid As String = Nothing
            Return If(syntaxes.TryGetValue(name, oid), oid, "")
        End Function

        ''' <summary>LDAP values as ADSI hands them to .NET: Byte() for binary syntaxes, Boolean,
        ''' Integer (Long when it does not fit), Date for time syntaxes (the UTC clock value, kind
        ''' Unspecified), String otherwise.</summary>
        Public Shared Function FromLdap(attribute As LdapAttribute, syntax As String) As Object()
            If Array.IndexOf(BinarySyntaxes, syntax) >= 0 Then
                Dim raw As SByte()() = attribute.ByteValueArray
                Dim values(raw.Length - 1) As Object
                For i As Integer = 0 To raw.Length - 1
                    Dim bytes(raw(i).Length - 1) As Byte
                    Buffer.BlockCopy(raw(i), 0, bytes, 0, raw(i).Length)
                    values(i) = bytes
                Next
                Return values
            End If
            Dim texts As String() = attribute.StringValueArray
            Dim result(texts.Length - 1) As Object
            For i As Integer = 0 To texts.Length - 1
                Dim text As String = texts(i)
                Select Case syntax
                    Case SyntaxBoolean
                        result(i) = String.Equals(text, "TRUE", StringComparison.OrdinalIgnoreCase)
                    Case SyntaxInteger
                        Dim number As Long
                        If Long.TryParse(text, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, number) Then
                            result(i) = If(number >= Integer.MinValue AndAlso number <= Integer.MaxValue, CObj(CInt(number)), CObj(number))
                        Else
                            result(i) = text
                        End If
                    Case SyntaxGeneralizedTime, SyntaxUtcTime
                        result(i) = ParseTime(text, syntax = SyntaxUtcTime)
                    Case Else
                        result(i) = text
                End Select
            Next
            Return result
        End Function

        ' GeneralizedTime "yyyyMMddHH[mm[ss]][.fff](Z|+hhmm|-hhmm)" or UTCTime "yyMMddHHmm[ss](Z|...)".
        Private Shared Function ParseTime(text As String, utcTime As Boolean) As Object
            Dim m As Match = Regex.Match(text, If(utcTime, "^(\d{2})", "^(\d{4})") &
                "(\d{2})(\d{2})(\d{2})(\d{2})?(\d{2})?(?:[.,](\d+))?(Z|[+-]\d{2}(?:\d{2})?)?$")
            If Not m.Success Then Return text
            Dim year As Integer = Integer.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture)
            If utcTime Then year += If(year < 50, 2000, 1900)
            Dim value As New DateTime(year, CInt(m.Groups(2).Value), CInt(m.Groups(3).Value), CInt(m.Groups(4).Value),
                                      If(m.Groups(5).Success, CInt(m.Groups(5).Value), 0), If(m.Groups(6).Success, CInt(m.Groups(6).Value), 0))
            If m.Groups(7).Success Then value = value.AddTicks(CLng(Double.Parse("0." & m.Groups(7).Value, CultureInfo.InvariantCulture) * TimeSpan.TicksPerSecond))
            Dim zone As String = m.Groups(8).Value
            If zone.Length > 1 Then ' an offset: hand back the UTC clock value, as ADSI does
                Dim minutes As Integer = CInt(zone.Substring(1, 2)) * 60 + If(zone.Length >= 5, CInt(zone.Substring(3, 2)), 0)
                value = value.AddMinutes(If(zone(0) = "-"c, minutes, -minutes))
            End If
            Return value
        End Function

        ''' <summary>A property's values in LDAP form: Boolean as TRUE/FALSE, Date as its clock
        ''' value tagged Z (ADSI writes a VARIANT date unconverted), Byte() as is, numbers in
        ''' invariant form, arrays as several values.</summary>
        Public Shared Function ToLdap(name As String, values As IList(Of Object), syntax As String) As LdapAttribute
            Dim attribute As New LdapAttribute(name)
            For Each value As Object In values
                If value Is Nothing Then Continue For
                If TypeOf value Is Byte() Then
                    Dim bytes As Byte() = DirectCast(value, Byte())
                    Dim raw(bytes.Length - 1) As SByte
                    Buffer.BlockCopy(bytes, 0, raw, 0, bytes.Length)
                    attribute.addValue(raw)
                ElseIf TypeOf value Is Boolean Then
                    attribute.addValue(If(CBool(value), "TRUE", "FALSE"))
                ElseIf TypeOf value Is DateTime Then
                    attribute.addValue(CDate(value).ToString(If(syntax = SyntaxUtcTime, "yyMMddHHmmss\Z", "yyyyMMddHHmmss\.0\Z"), CultureInfo.InvariantCulture))
                ElseIf TypeOf value Is IFormattable Then
                    attribute.addValue(DirectCast(value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture))
                Else
                    attribute.addValue(value.ToString())
                End If
            Next
            Return attribute
        End Function

        ''' <summary>An error of the server or the connection as the COM exception .NET raises
        ''' (HRESULT and message of the Win32 error ADSI maps the LDAP result to).</summary>
        Public Shared Function ComError(ex As Exception) As Exception
            If TypeOf ex Is COMException Then Return ex
            Dim ldap As LdapException = TryCast(ex, LdapException)
            If ldap Is Nothing Then
                If TypeOf ex Is IO.IOException OrElse TypeOf ex Is Net.Sockets.SocketException Then
                    Return New DirectoryServicesCOMException("The server is not operational.", &H8007203A, 0, ex.Message)
                End If
                Return ex
            End If
            Dim hresult As Integer, message As String
            Select Case ldap.ResultCode
                Case LdapException.NO_SUCH_OBJECT
                    hresult = &H80072030 : message = "There is no such object on the server."
                Case LdapException.SERVER_DOWN, LdapException.CONNECT_ERROR
                    hresult = &H8007203A : message = "The server is not operational."
                Case LdapException.FILTER_ERROR
                    Return New ArgumentException("The search filter is invalid.", ex)
                Case Else
                    hresult = &H80072020 : message = "An operations error occurred."
            End Select
            Dim detail As String = If(String.IsNullOrEmpty(ldap.LdapErrorMessage), ldap.Message, ldap.LdapErrorMessage)
            Return New DirectoryServicesCOMException(message, hresult, ldap.ResultCode,
                                                      String.Format(CultureInfo.InvariantCulture, "LDAP result {0} ({1}): {2}", ldap.ResultCode, ldap.resultCodeToString(), detail))
        End Function

        Public Shared Sub Disconnect(connection As LdapConnection)
            Try
                If connection IsNot Nothing AndAlso connection.Connected Then connection.Disconnect()
            Catch ex As Exception
            End Try
        End Sub
    End Class

End Namespace
