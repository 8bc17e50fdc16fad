' Stand-in for Windows' WMI client (System.Management) on non-Windows builds only: the WQL that
' callers send, read and run against the class files of a namespace folder.
'
'   SELECT * | Prop [, Prop ...] FROM Class [WHERE condition]
'   condition: Prop op literal | Prop IS [NOT] NULL | NOT condition | condition AND condition
'              | condition OR condition | ( condition )
'   op: = <> != < > <= >= LIKE (% any run, _ one character, [abc] [^abc] [a-z] sets)
'   literal: 'text' or "text" (backslash escapes the next character), a number, TRUE, FALSE, NULL
' Keywords, class and property names ignore case; text comparisons ignore case, as in WMI.
' A property the class does not have, in the column list or the condition, is "Invalid query".

Imports System.Collections.Generic
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

Namespace System.Management

    Friend NotInheritable Class WqlQuery
        Private className As String
        Private columns As List(Of String)    ' Nothing for *
        Private condition As WqlCondition     ' Nothing without WHERE

        Private Sub New()
        End Sub

        Friend Shared Function Invalid() As ManagementException
            Return New ManagementException(ManagementStatus.InvalidQuery)
        End Function

        Public Shared Function Parse(text As String) As WqlQuery
            Dim p As New WqlParser(text)
            Dim q As New WqlQuery()
            p.ExpectKeyword("SELECT")
            If p.TryTake(WqlTokenKind.Star) Then
                q.columns = Nothing
            Else
                q.columns = New List(Of String) From {p.TakeIdentifier()}
                While p.TryTake(WqlTokenKind.Comma)
                    q.columns.Add(p.TakeIdentifier())
                End While
            End If
            p.ExpectKeyword("FROM")
            q.className = p.TakeIdentifier()
            If p.TryKeyword("WHERE") Then q.condition = p.ParseCondition()
            p.ExpectEnd()
            Return q
        End Function

        ''' <summary>The matching instances, with the selected properties only.</summary>
        Public Function Run(namespaceFolder As String) As List(Of ManagementObject)
            Dim data = WmiRepository.LoadClass(namespaceFolder, className)
            If data Is Nothing Then Throw New ManagementException(ManagementStatus.InvalidClass)

            ' A class without instances tells no property names, so nothing can be checked.
            Dim check = data.PropertyNames.Count > 0
            Dim names As List(Of String)
            If columns Is Nothing Then
                names = data.PropertyNames
            Else
                names = New List(Of String)
                For Each c In columns
                    Dim n = data.CanonicalName(c)
                    If n Is Nothing Then
                        If check Then Throw Invalid()
                        n = c
                    End If
                    If Not names.Contains(n) Then names.Add(n)
                Next
            End If
            If check AndAlso condition IsNot Nothing Then condition.Check(data)

            Dim result As New List(Of ManagementObject)
            For Each instance In data.Instances
                If condition Is Nothing OrElse condition.Matches(instance) Then
                    result.Add(New ManagementObject(names, instance))
                End If
            Next
            Return result
        End Function
    End Class

    Friend Enum WqlTokenKind
        [End]
        Word
        Text
        Number
        Op
        Star
        Comma
        Open
        Close
    End Enum

    Friend Class WqlToken
        Public Kind As WqlTokenKind
        Public Value As String
    End Class

    Friend NotInheritable Class WqlParser
        Private ReadOnly tokens As New List(Of WqlToken)
        Private position As Integer

        Public Sub New(text As String)
            Dim s = If(text, "")
            Dim i = 0
            While i < s.Length
                Dim c = s(i)
                If Char.IsWhiteSpace(c) Then
                    i += 1
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    Dim start = i
                    While i < s.Length AndAlso (Char.IsLetterOrDigit(s(i)) OrElse s(i) = "_"c)
                        i += 1
                    End While
                    Add(WqlTokenKind.Word, s.Substring(start, i - start))
                ElseIf Char.IsDigit(c) OrElse (c = "-"c AndAlso i + 1 < s.Length AndAlso Char.IsDigit(s(i + 1))) Then
                    Dim start = i
                    i += 1
                    While i < s.Length AndAlso (Char.IsDigit(s(i)) OrElse s(i) = "."c)
                        i += 1
                    End While
                    Add(WqlTokenKind.Number, s.Substring(start, i - start))
                ElseIf c = "'"c OrElse c = """"c Then
                    Dim sb As New StringBuilder()
                    i += 1
                    Do
                        If i >= s.Length Then Throw WqlQuery.Invalid()
                        If s(i) = c Then Exit Do
                        If s(i) = "\"c AndAlso i + 1 < s.Length Then i += 1
                        sb.Append(s(i))
                        i += 1
                    Loop
                    i += 1
                    Add(WqlTokenKind.Text, sb.ToString())
                ElseIf c = "*"c Then
                    Add(WqlTokenKind.Star, "*") : i += 1
                ElseIf c = ","c Then
                    Add(WqlTokenKind.Comma, ",") : i += 1
                ElseIf c = "("c Then
                    Add(WqlTokenKind.Open, "(") : i += 1
                ElseIf c = ")"c Then
                    Add(WqlTokenKind.Close, ")") : i += 1
                ElseIf "=<>!".IndexOf(c) >= 0 Then
                    Dim two = If(i + 1 < s.Length, s.Substring(i, 2), "")
                    If two = "<>" OrElse two = "!=" OrElse two = "<=" OrElse two = ">=" Then
                        Add(WqlTokenKind.Op, two) : i += 2
                    ElseIf c = "!"c Then
                        Throw WqlQuery.Invalid()
                    Else
                        Add(WqlTokenKind.Op, c.ToString()) : i += 1
                    End If
                Else
                    Throw WqlQuery.Invalid()
                End If
            End While
            Add(WqlTokenKind.End, "")
        End Sub

        Private Sub Add(kind As WqlTokenKind, value As String)
            tokens.Add(New WqlToken With {.Kind = kind, .Value = value})
        End Sub

        Private ReadOnly Property Current As WqlToken
            Get
                Return tokens(position)
            End Get
        End Property

        Private Function IsKeyword(word As String) As Boolean
            Return Current.Kind = WqlTokenKind.Word AndAlso String.Equals(Current.Value, word, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Function TryKeyword(word As String) As Boolean
            If Not IsKeyword(word) Then Return False
            position += 1
            Return True
        End Function

        Public Sub ExpectKeyword(word As String)
            If Not TryKeyword(word) Then Throw WqlQuery.Invalid()
        End Sub

        Public Function TryTake(kind As WqlTokenKind) As Boolean
            If Current.Kind <> kind Then Return False
            position += 1
            Return True
        End Function

        Public Sub ExpectEnd()
            If Current.Kind <> WqlTokenKind.End Then Throw WqlQuery.Invalid()
        End Sub

        Public Function TakeIdentifier() As String
            If Current.Kind <> WqlTokenKind.Word Then Throw WqlQuery.Invalid()
            Dim v = Current.Value
            Select Case v.ToUpperInvariant()
                Case "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "LIKE", "IS", "NULL", "TRUE", "FALSE"
                    Throw WqlQuery.Invalid()
            End Select
            position += 1
            Return v
        End Function

        Public Function ParseCondition() As WqlCondition
            Dim left = ParseAnd()
            While TryKeyword("OR")
                left = New WqlOr(left, ParseAnd())
            End While
            Return left
        End Function

        Private Function ParseAnd() As WqlCondition
            Dim left = ParseNot()
            While TryKeyword("AND")
                left = New WqlAnd(left, ParseNot())
            End While
            Return left
        End Function

        Private Function ParseNot() As WqlCondition
            If TryKeyword("NOT") Then Return New WqlNot(ParseNot())
            If TryTake(WqlTokenKind.Open) Then
                Dim inner = ParseCondition()
                If Not TryTake(WqlTokenKind.Close) Then Throw WqlQuery.Invalid()
                Return inner
            End If
            Dim prop = TakeIdentifier()
            If TryKeyword("IS") Then
                Dim negate = TryKeyword("NOT")
                ExpectKeyword("NULL")
                Return New WqlIsNull(prop, negate)
            End If
            Dim op As String
            If TryKeyword("LIKE") Then
                op = "LIKE"
            ElseIf Current.Kind = WqlTokenKind.Op Then
                op = If(Current.Value = "!=", "<>", Current.Value)
                position += 1
            Else
                Throw WqlQuery.Invalid()
            End If
            ' The literal
            Dim t = Current
            Select Case t.Kind
                Case WqlTokenKind.Text, WqlTokenKind.Number
                    position += 1
                    Return New WqlCompare(prop, op, t.Value, t.Kind = WqlTokenKind.Number)
                Case WqlTokenKind.Word
                    Dim w = t.Value.ToUpperInvariant()
                    position += 1
                    If w = "NULL" AndAlso (op = "=" OrElse op = "<>") Then Return New WqlIsNull(prop, op = "<>")
                    If w = "TRUE" OrElse w = "FALSE" Then Return New WqlCompare(prop, op, w, False, True)
                    Throw WqlQuery.Invalid()
                Case Else
                    Throw WqlQuery.Invalid()
            End Select
        End Function
    End Class

    Friend MustInherit Class WqlCondition
        Public MustOverride Function Matches(instance As Dictionary(Of String, Object)) As Boolean
        ''' <summary>Throws "Invalid query" for a property the class does not have.</summary>
        Public MustOverride Sub Check(data As WmiClassData)
    End Class

    Friend NotInheritable Class WqlAnd
        Inherits WqlCondition
        Private ReadOnly a, b As WqlCondition
        Public Sub New(a As WqlCondition, b As WqlCondition)
            Me.a = a : Me.b = b
        End Sub
        Public Overrides Function Matches(instance As Dictionary(Of String, Object)) As Boolean
            Return a.Matches(instance) AndAlso b.Matches(instance)
        End Function
        Public Overrides Sub Check(data As WmiClassData)
            a.Check(data) : b.Check(data)
        End Sub
    End Class

    Friend NotInheritable Class WqlOr
        Inherits WqlCondition
        Private ReadOnly a, b As WqlCondition
        Public Sub New(a As WqlCondition, b As WqlCondition)
            Me.a = a : Me.b = b
        End Sub
        Public Overrides Function Matches(instance As Dictionary(Of String, Object)) As Boolean
            Return a.Matches(instance) OrElse b.Matches(instance)
        End Function
        Public Overrides Sub Check(data As WmiClassData)
            a.Check(data) : b.Check(data)
        End Sub
    End Class

    Friend NotInheritable Class WqlNot
        Inherits WqlCondition
        Private ReadOnly a As WqlCondition
        Public Sub New(a As WqlCondition)
            Me.a = a
        End Sub
        Public Overrides Function Matches(instance As Dictionary(Of String, Object)) As Boolean
            Return Not a.Matches(instance)
        End Function
        Public Overrides Sub Check(data As WmiClassData)
            a.Check(data)
        End Sub
    End Class

    Friend NotInheritable Class WqlIsNull
        Inherits WqlCondition
        Private ReadOnly prop As String
        Private ReadOnly negate As Boolean
        Public Sub New(prop As String, negate As Boolean)
            Me.prop = prop : Me.negate = negate
        End Sub
        Public Overrides Function Matches(instance As Dictionary(Of String, Object)) As Boolean
            Dim v As Object = Nothing
            instance.TryGetValue(prop, v)
            Return (v Is Nothing) <> negate
        End Function
        Public Overrides Sub Check(data As WmiClassData)
            If data.CanonicalName(prop) Is Nothing Then Throw WqlQuery.Invalid()
        End Sub
    End Class

    Friend NotInheritable Class WqlCompare
        Inherits WqlCondition
        Private ReadOnly prop, op, literal As String
        Private ReadOnly isNumber, isBoolean As Boolean

        Public Sub New(prop As String, op As String, literal As String, isNumber As Boolean, Optional isBoolean As Boolean = False)
            Me.prop = prop : Me.op = op : Me.literal = literal : Me.isNumber = isNumber : Me.isBoolean = isBoolean
        End Sub

        Public Overrides Sub Check(data As WmiClassData)
            If data.CanonicalName(prop) Is Nothing Then Throw WqlQuery.Invalid()
        End Sub

        ' A null value or an array matches no comparison, as in WQL.
        Public Overrides Function Matches(instance As Dictionary(Of String, Object)) As Boolean
            Dim v As Object = Nothing
            instance.TryGetValue(prop, v)
            If v Is Nothing OrElse TypeOf v Is Array Then Return False
            Dim inv = CultureInfo.InvariantCulture

            If op = "LIKE" Then
                Return LikePattern(literal).IsMatch(Convert.ToString(v, inv))
            End If

            Dim order As Integer
            If TypeOf v Is Boolean Then
                Dim b As Boolean
                Dim lit = literal.ToUpperInvariant()
                If lit = "TRUE" OrElse lit = "1" Then
                    b = True
                ElseIf lit = "FALSE" OrElse lit = "0" Then
                    b = False
                Else
                    Return False
                End If
                If op <> "=" AndAlso op <> "<>" Then Return False
                order = If(CBool(v) = b, 0, 1)
            ElseIf TypeOf v Is String OrElse TypeOf v Is Char Then
                order = String.Compare(Convert.ToString(v, inv), literal, StringComparison.OrdinalIgnoreCase)
            Else
                If isBoolean Then Return False
                Dim n As Decimal
                If Not Decimal.TryParse(literal, NumberStyles.Float, inv, n) Then Return False
                order = Convert.ToDecimal(v, inv).CompareTo(n)
            End If

            Select Case op
                Case "=" : Return order = 0
                Case "<>" : Return order <> 0
                Case "<" : Return order < 0
                Case ">" : Return order > 0
                Case "<=" : Return order <= 0
                Case ">=" : Return order >= 0
                Case Else : Return False
            End Select
        End Function

        ''' <summary>A WQL LIKE pattern as an anchored, case-insensitive regular expression.</summary>
        Private Shared Function LikePattern(pattern As String) As Regex
            Dim sb As New StringBuilder("^")
            Dim i = 0
            While i < pattern.Length
                Dim c = pattern(i)
                If c = "%"c Then
                    sb.Append(".*")
                ElseIf c = "_"c Then
                    sb.Append(".")
                ElseIf c = "["c AndAlso pattern.IndexOf("]"c, i + 1) > i + 1 Then
                    Dim close = pattern.IndexOf("]"c, i + 1)
                    Dim body = pattern.Substring(i + 1, close - i - 1)
                    Dim negate = body.StartsWith("^", StringComparison.Ordinal)
                    If negate Then body = body.Substring(1)
                    sb.Append("[").Append(If(negate, "^", "")).Append(body.Replace("\", "\\").Replace("[", "\[")).Append("]")
                    i = close
                Else
                    sb.Append(Regex.Escape(c.ToString()))
                End If
                i += 1
            End While
            sb.Append("$")
            Return New Regex(sb.ToString(), RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant)
        End Function
    End Class

End Namespace
