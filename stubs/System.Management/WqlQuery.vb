' Stand-in for Windows' WMI client (System.Management) on non-Windows builds only: the WQL that
' callers send, read and run against the class files of a namespace folder.
'
'   SELECT * | Prop [, Prop ...] FROM Class [WHERE Prop = literal [AND Prop = literal ...]]
'   literal: 'text' or "text", a number, TRUE or FALSE
' Keywords, class and property names and text comparisons ignore case, as in WMI. A property the
' class does not have, in the column list or the condition, is "Invalid query".

Imports System.Collections.Generic
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace System.Management

    Friend NotInheritable Class WqlQuery
        Private Shared ReadOnly Syntax As New Regex("^\s*SELECT\s+(?<cols>\*|\w+(\s*,\s*\w+)*)\s+FROM\s+(?<class>\w+)(\s+WHERE\s+(?<cond>\w+\s*=\s*('[^']*'|""[^""]*""|[\w.+-]+))(\s+AND\s+(?<cond>\w+\s*=\s*('[^']*'|""[^""]*""|[\w.+-]+)))*)?\s*$", RegexOptions.IgnoreCase)
        Private className As String
        Private columns As List(Of String)    ' Nothing for *
        Private ReadOnly conditions As New List(Of KeyValuePair(Of String, String))

        Private Sub New()
        End Sub

        Public Shared Function Parse(text As String) As WqlQuery
            Dim m = Syntax.Match(text)
            If Not m.Success Then Throw New ManagementException(ManagementStatus.InvalidQuery)
            Dim q As New WqlQuery()
            q.className = m.Groups("class").Value
            If m.Groups("cols").Value <> "*" Then
                q.columns = New List(Of String)
                For Each c In m.Groups("cols").Value.Split(","c)
                    q.columns.Add(c.Trim())
                Next
            End If
            For Each c As Capture In m.Groups("cond").Captures
                Dim parts = c.Value.Split(New Char() {"="c}, 2)
                q.conditions.Add(New KeyValuePair(Of String, String)(parts(0).Trim(), parts(1).Trim().Trim("'"c, """"c)))
            Next
            Return q
        End Function

        ''' <summary>The matching instances, with the selected properties only.</summary>
        Public Function Run(namespaceFolder As String) As List(Of ManagementObject)
            Dim data = WmiRepository.LoadClass(namespaceFolder, className)
            If data Is Nothing Then Throw New ManagementException(ManagementStatus.InvalidClass)

            ' A class without instances tells no property names, so nothing can be checked.
            Dim check = data.PropertyNames.Count > 0
            Dim names As New List(Of String)
            For Each c In If(columns, data.PropertyNames)
                Dim n = If(data.CanonicalName(c), c)
                If check And data.CanonicalName(c) Is Nothing Then Throw New ManagementException(ManagementStatus.InvalidQuery)
                If Not names.Contains(n) Then names.Add(n)
            Next
            For Each c In conditions
                If check And data.CanonicalName(c.Key) Is Nothing Then Throw New ManagementException(ManagementStatus.InvalidQuery)
            Next

            Dim result As New List(Of ManagementObject)
            For Each instance In data.Instances
                Dim matches As Boolean = True
                For Each c In conditions
                    Dim value As Object = Nothing
                    instance.TryGetValue(data.CanonicalName(c.Key), value)
                    If Not String.Equals(Convert.ToString(value, CultureInfo.InvariantCulture), c.Value, StringComparison.OrdinalIgnoreCase) Then matches = False
                Next
                If matches Then result.Add(New ManagementObject(names, instance))
            Next
            Return result
        End Function
    End Class

End Namespace
