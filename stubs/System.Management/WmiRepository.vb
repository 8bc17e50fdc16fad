' Stand-in for Windows' WMI client (System.Management) on non-Windows builds only. Mono's own
' System.Management throws NotImplementedException; a Windows build keeps the real framework.
'
' The repository
' --------------
' WMI instances are read from text files under the folder named by the environment variable
'
'     WMI_REPOSITORY
'
' laid out as  WMI_REPOSITORY/<server>/<namespace, one folder per part>/<ClassName>.txt
' for example  WMI_REPOSITORY/localhost/root/cimv2/Win32_QuickFixEngineering.txt
'              WMI_REPOSITORY/printsrv01/root/ThinPrint/TPSrv.txt
'
' The local names "localhost", "." and this machine's name (Environment.MachineName) all mean the
' folder "localhost". Server, namespace and class names are matched without regard to case, as
' WMI does. A server without a folder is a server that cannot be reached (COMException "The RPC
' server is unavailable"), except the local machine, which always answers; a namespace without a
' folder fails with ManagementException "Invalid namespace"; a class without a file fails the
' query with ManagementException "Invalid class". A folder is a namespace and each .txt file in
' it is a class, even an empty one (a class without instances).
'
' The class file
' --------------
' Plain text (UTF-8). One instance per block; blocks are separated by one or more blank lines.
' Each line of a block is  Property=Value  or, with a CIM type,  Property:type=Value . Lines
' starting with # are comments. The value is everything after the first "=", trimmed.
'
'     # Win32_QuickFixEngineering of the local machine
'     HotFixID=KB2493115
'     Description=Hotfix
'     InstalledOn=3/14/2016
'
'     HotFixID=KB2555392
'     ...
'
' Types, and what GetPropertyValue returns for them, as the real client does:
'     string (the default) String       boolean   Boolean (true/false or 1/0)
'     uint8   Byte    sint8  SByte      uint16    UShort      sint16  Short
'     uint32  UInteger sint32 Integer   uint64    ULong       sint64  Long
'     real32  Single  real64 Double     char16    Char
'     datetime  String, the DMTF text kept as it is (yyyymmddHHMMSS.mmmmmmsUUU), as WMI does
' An array type is written with [] and its elements separated by |, e.g.  Ports:uint32[]=1|2|3
' (no escaping: an element cannot contain |). An empty value is an empty String for string and
' Nothing (null) for every other type; a property a block does not name is Nothing in that
' instance. A property's type is declared once (on any line of the file) and holds for all
' blocks; the properties of the class are all the names the file uses.
'
' Not modelled: the searcher's context values and amended qualifiers are accepted and ignored;
' credentials, impersonation and authentication are not checked; no methods, no writes.

Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace System.Management

    ''' <summary>One class read from its file: its property names and types, and its instances.</summary>
    Friend NotInheritable Class WmiClassData
        Public ReadOnly PropertyNames As New List(Of String)
        Public ReadOnly PropertyTypes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Instances As New List(Of Dictionary(Of String, Object))

        ''' <summary>The property name as the file spells it, or Nothing when the class has none such.</summary>
        Public Function CanonicalName(propertyName As String) As String
            For Each p In PropertyNames
                If String.Equals(p, propertyName, StringComparison.OrdinalIgnoreCase) Then Return p
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>Finds servers, namespaces and classes in the repository folder and reads class files.</summary>
    Friend NotInheritable Class WmiRepository

        Public Const EnvironmentVariable As String = "WMI_REPOSITORY"
        Public Const LocalFolder As String = "localhost"

        Private Sub New()
        End Sub

        Public Shared Function Root() As String
            Dim r = Environment.GetEnvironmentVariable(EnvironmentVariable)
            If String.IsNullOrEmpty(r) Then
                Throw New ManagementException(ManagementStatus.Failed,
                    "WMI stand-in: the environment variable " & EnvironmentVariable & " (the WMI repository folder) is not set.")
            End If
            Return r
        End Function

        Public Shared Function IsLocal(server As String) As Boolean
            If String.IsNullOrEmpty(server) Then Return True
            Return server = "." OrElse
                String.Equals(server, "localhost", StringComparison.OrdinalIgnoreCase) OrElse
                String.Equals(server, Environment.MachineName, StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>The child folder or file of parent whose name equals name without regard to case.</summary>
        Public Shared Function FindChild(parent As String, name As String, wantFolder As Boolean) As String
            If parent Is Nothing OrElse String.IsNullOrEmpty(name) OrElse Not Directory.Exists(parent) Then Return Nothing
            If name = "." OrElse name = ".." OrElse name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Return Nothing
            Dim candidates = If(wantFolder, Directory.GetDirectories(parent), Directory.GetFiles(parent))
            Dim found As String = Nothing
            For Each c In candidates
                Dim n = Path.GetFileName(c)
                If n = name Then Return c
                If found Is Nothing AndAlso String.Equals(n, name, StringComparison.OrdinalIgnoreCase) Then found = c
            Next
            Return found
        End Function

        ''' <summary>The class in the namespace folder, read from its file, or Nothing when it has no file.</summary>
        Public Shared Function LoadClass(namespaceFolder As String, className As String) As WmiClassData
            Dim file = FindChild(namespaceFolder, className & ".txt", False)
            If file Is Nothing Then Return Nothing
            Return ParseClassFile(file)
        End Function

        Private Class RawLine
            Public Name As String
            Public Type As String
            Public Text As String
            Public LineNumber As Integer
        End Class

        Private Shared Function ParseClassFile(file As String) As WmiClassData
            Dim data As New WmiClassData()
            Dim blocks As New List(Of List(Of RawLine))
            Dim current As List(Of RawLine) = Nothing
            Dim lines = IO.File.ReadAllLines(file, Encoding.UTF8)

            ' First pass: blocks of raw lines, and the declared type of each property.
            For i = 0 To lines.Length - 1
                Dim line = lines(i).Trim()
                If line.Length = 0 Then
                    current = Nothing
                    Continue For
                End If
                If line.StartsWith("#", StringComparison.Ordinal) Then Continue For
                Dim eq = line.IndexOf("="c)
                If eq <= 0 Then Throw DataError(file, i + 1, "a line must read Property=Value or Property:type=Value")
                Dim head = line.Substring(0, eq).Trim()
                Dim raw As New RawLine With {.Text = line.Substring(eq + 1).Trim(), .LineNumber = i + 1}
                Dim colon = head.IndexOf(":"c)
                If colon >= 0 Then
                    raw.Name = head.Substring(0, colon).Trim()
                    raw.Type = head.Substring(colon + 1).Trim().ToLowerInvariant()
                    Dim scalar = If(raw.Type.EndsWith("[]", StringComparison.Ordinal), raw.Type.Substring(0, raw.Type.Length - 2), raw.Type)
                    If ElementType(scalar) Is Nothing Then
                        Throw DataError(file, i + 1, "unknown type '" & raw.Type & "'")
                    End If
                Else
                    raw.Name = head
                End If
                If raw.Name.Length = 0 Then Throw DataError(file, i + 1, "the property name is missing")

                If current Is Nothing Then
                    current = New List(Of RawLine)
                    blocks.Add(current)
                End If
                For Each other In current
                    If String.Equals(other.Name, raw.Name, StringComparison.OrdinalIgnoreCase) Then
                        Throw DataError(file, i + 1, "property '" & raw.Name & "' appears twice in one instance")
                    End If
                Next
                current.Add(raw)

                Dim known = data.CanonicalName(raw.Name)
                If known Is Nothing Then
                    data.PropertyNames.Add(raw.Name)
                    If raw.Type IsNot Nothing Then data.PropertyTypes(raw.Name) = raw.Type
                ElseIf raw.Type IsNot Nothing Then
                    Dim declared As String = Nothing
                    If data.PropertyTypes.TryGetValue(known, declared) AndAlso declared <> raw.Type Then
                        Throw DataError(file, i + 1, "property '" & raw.Name & "' is declared as " & declared & " elsewhere in the file")
                    End If
                    data.PropertyTypes(known) = raw.Type
                End If
            Next

            ' Second pass: typed values.
            For Each block In blocks
                Dim instance As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                For Each raw In block
                    Dim name = data.CanonicalName(raw.Name)
                    Dim type As String = Nothing
                    If Not data.PropertyTypes.TryGetValue(name, type) Then type = "string"
                    Try
                        instance(name) = ConvertValue(raw.Text, type)
                    Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                        Throw DataError(file, raw.LineNumber, "'" & raw.Text & "' is not a " & type & " value")
                    End Try
                Next
                data.Instances.Add(instance)
            Next
            Return data
        End Function

        Private Shared Function DataError(file As String, lineNumber As Integer, what As String) As ManagementException
            Return New ManagementException(ManagementStatus.Failed,
                "WMI stand-in: bad class file " & file & " line " & lineNumber & ": " & what & ".")
        End Function

        ''' <summary>The .NET type the real client returns for a CIM type, or Nothing for an unknown type.</summary>
        Private Shared Function ElementType(cimType As String) As Type
            Select Case cimType
                Case "string", "datetime" : Return GetType(String)
                Case "boolean" : Return GetType(Boolean)
                Case "uint8" : Return GetType(Byte)
                Case "sint8" : Return GetType(SByte)
                Case "uint16" : Return GetType(UShort)
                Case "sint16" : Return GetType(Short)
                Case "uint32" : Return GetType(UInteger)
                Case "sint32" : Return GetType(Integer)
                Case "uint64" : Return GetType(ULong)
                Case "sint64" : Return GetType(Long)
                Case "real32" : Return GetType(Single)
                Case "real64" : Return GetType(Double)
                Case "char16" : Return GetType(Char)
                Case Else : Return Nothing
            End Select
        End Function

        Private Shared Function ConvertValue(text As String, cimType As String) As Object
            If cimType.EndsWith("[]", StringComparison.Ordinal) Then
                If text.Length = 0 Then Return Nothing
                Dim element = cimType.Substring(0, cimType.Length - 2)
                Dim parts = text.Split("|"c)
                Dim result = Array.CreateInstance(ElementType(element), parts.Length)
                For k = 0 To parts.Length - 1
                    result.SetValue(ConvertScalar(parts(k).Trim(), element), k)
                Next
                Return result
            End If
            If text.Length = 0 Then Return If(cimType = "string", CObj(""), Nothing)
            Return ConvertScalar(text, cimType)
        End Function

        Private Shared Function ConvertScalar(text As String, cimType As String) As Object
            Dim inv = CultureInfo.InvariantCulture
            Select Case cimType
                Case "string", "datetime" : Return text
                Case "boolean"
                    If text = "1" Then Return True
                    If text = "0" Then Return False
                    Return Boolean.Parse(text)
                Case "uint8" : Return Byte.Parse(text, NumberStyles.Integer, inv)
                Case "sint8" : Return SByte.Parse(text, NumberStyles.Integer, inv)
                Case "uint16" : Return UShort.Parse(text, NumberStyles.Integer, inv)
                Case "sint16" : Return Short.Parse(text, NumberStyles.Integer, inv)
                Case "uint32" : Return UInteger.Parse(text, NumberStyles.Integer, inv)
                Case "sint32" : Return Integer.Parse(text, NumberStyles.Integer, inv)
                Case "uint64" : Return ULong.Parse(text, NumberStyles.Integer, inv)
                Case "sint64" : Return Long.Parse(text, NumberStyles.Integer, inv)
                Case "real32" : Return Single.Parse(text, NumberStyles.Float, inv)
                Case "real64" : Return Double.Parse(text, NumberStyles.Float, inv)
                Case "char16"
                    If text.Length <> 1 Then Throw New FormatException()
                    Return text(0)
                Case Else : Throw New FormatException()
            End Select
        End Function
    End Class

End Namespace
