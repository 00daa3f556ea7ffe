' CAD stand-in: selection filters, evaluated for real on the entities of a drawing: entity types,
' block, layer, linetype, style and text names with wildcards, colours and numbers with relational
' operators, points, registered applications (1001) and appData strings (1000), and the -4 groups
' <and <or <not <xor in any case.
Imports System.Text.RegularExpressions
#If GSTAR Then
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Namespace Gssoft.Gscad.EditorInput
#Else
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Namespace Bricscad.EditorInput
#End If

    Public Class SelectionFilter
        Private ReadOnly items As TypedValue()

        Public Sub New(ByVal value As TypedValue())
            items = If(value, New TypedValue() {})
        End Sub

        Public Function GetFilter() As TypedValue()
            Return items
        End Function

        ''' <summary>Whether an entity passes the filter (the top level is an AND of its items).</summary>
        Friend Function Accepts(ByVal ent As Entity) As Boolean
            Dim pos = 0
            Return EvalList(ent, pos, Nothing, "and")
        End Function

        ' Evaluates items from pos until the closing operator (or the end), combining them with op.
        Private Function EvalList(ByVal ent As Entity, ByRef pos As Integer, ByVal closing As String, ByVal op As String) As Boolean
            Dim results As New List(Of Boolean)
            Dim relational As String = Nothing
            While pos < items.Length
                Dim tv = items(pos)
                pos += 1
                If tv.TypeCode = DxfCode.Operator Then
                    Dim word = Convert.ToString(tv.Value).Trim().ToLowerInvariant()
                    If word.StartsWith("<") AndAlso word.Length > 1 AndAlso Char.IsLetter(word(1)) Then
                        Dim inner = word.Substring(1)
                        results.Add(EvalList(ent, pos, inner & ">", inner))
                    ElseIf word.EndsWith(">") AndAlso word.Length > 1 AndAlso Char.IsLetter(word(0)) Then
                        Exit While
                    Else
                        relational = word
                    End If
                Else
                    results.Add(Test(ent, tv, relational))
                    relational = Nothing
                End If
            End While
            Select Case op
                Case "or" : Return results.Any(Function(r) r)
                Case "not" : Return results.Count > 0 AndAlso Not results(0)
                Case "xor" : Return results.Count = 2 AndAlso results(0) <> results(1)
                Case Else : Return results.All(Function(r) r)
            End Select
        End Function

        Private Shared Function Test(ByVal ent As Entity, ByVal tv As TypedValue, ByVal relational As String) As Boolean
            Dim code = CInt(tv.TypeCode)
            Select Case code
                Case DxfCode.Start
                    Return WildMatch(DBObject.DxfNameOf(ent.GetType()), tv.Value)
                Case DxfCode.ExtendedDataRegAppName
                    Return ent.appData.Any(Function(p) WildMatch(p.Key, tv.Value))
                Case DxfCode.ExtendedDataAsciiString
                    Return ent.appData.Any(Function(p) p.Value.Any(Function(x) x.TypeCode = DxfCode.ExtendedDataAsciiString AndAlso WildMatch(Convert.ToString(x.Value), tv.Value)))
            End Select
            Dim actual = ent.DxfValue(code)
            If actual Is Nothing Then Return False
            If TypeOf actual Is String Then Return WildMatch(CStr(actual), tv.Value)
            If TypeOf actual Is Point3d Then Return ComparePoint(CType(actual, Point3d), tv.Value, relational)
            If TypeOf actual Is Vector3d Then
                Dim v = CType(actual, Vector3d)
                Return ComparePoint(New Point3d(v.X, v.Y, v.Z), tv.Value, relational)
            End If
            ' A number matches only a number: a filter value given as text matches nothing.
            If tv.Value Is Nothing OrElse TypeOf tv.Value Is String Then Return False
            Return Compare(Convert.ToDouble(actual), Convert.ToDouble(tv.Value), If(relational, "="))
        End Function

        Private Shared Function ComparePoint(ByVal p As Point3d, ByVal value As Object, ByVal relational As String) As Boolean
            If Not TypeOf value Is Point3d Then
                If TypeOf value Is Point2d Then
                    value = New Point3d(CType(value, Point2d).X, CType(value, Point2d).Y, 0)
                Else
                    Return False
                End If
            End If
            Dim q = CType(value, Point3d)
            Dim ops = If(relational, "=,=,=").Split(","c)
            Dim a = p.ToArray(), b = q.ToArray()
            For i = 0 To 2
                Dim o = If(i < ops.Length, ops(i).Trim(), "=")
                If Not Compare(a(i), b(i), o) Then Return False
            Next
            Return True
        End Function

        Private Shared Function Compare(ByVal actual As Double, ByVal wanted As Double, ByVal relational As String) As Boolean
            Const eps = 0.0000000001
            Select Case relational
                Case "*" : Return True
                Case "!=", "/=", "<>" : Return Math.Abs(actual - wanted) > eps
                Case "<" : Return actual < wanted - eps
                Case "<=" : Return actual <= wanted + eps
                Case ">" : Return actual > wanted + eps
                Case ">=" : Return actual >= wanted - eps
                Case "&" : Return (CLng(actual) And CLng(wanted)) <> 0
                Case "&=" : Return (CLng(actual) And CLng(wanted)) = CLng(wanted)
                Case Else : Return Math.Abs(actual - wanted) <= eps
            End Select
        End Function

        ''' <summary>The CAD wildcard match: comma-separated patterns with * ? # @ . ~ [..] and the ` escape, without case.</summary>
        Friend Shared Function WildMatch(ByVal text As String, ByVal pattern As Object) As Boolean
            If pattern Is Nothing OrElse Not TypeOf pattern Is String Then Return False
            Return Regex.IsMatch(If(text, ""), PatternToRegex(CStr(pattern)), RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        End Function

        Private Shared Function PatternToRegex(ByVal pattern As String) As String
            Dim alternatives As New List(Of String)
            Dim current As New Text.StringBuilder()
            Dim negate = False
            Dim i = 0
            While i <= pattern.Length
                Dim c = If(i < pattern.Length, pattern(i), ","c)
                If c = ","c Then
                    ' An empty alternative matches nothing.
                    If current.Length > 0 Then alternatives.Add(If(negate, "(?!" & current.ToString() & "$).*", current.ToString()))
                    current.Clear()
                    negate = False
                ElseIf c = "`"c AndAlso i + 1 < pattern.Length Then
                    i += 1
                    current.Append(Regex.Escape(pattern(i).ToString()))
                ElseIf c = "~"c AndAlso current.Length = 0 AndAlso Not negate Then
                    negate = True
                ElseIf c = "*"c Then
                    current.Append(".*")
                ElseIf c = "?"c Then
                    current.Append(".")
                ElseIf c = "#"c Then
                    current.Append("[0-9]")
                ElseIf c = "@"c Then
                    current.Append("[A-Za-z]")
                ElseIf c = "."c Then
                    current.Append("[^A-Za-z0-9]")
                ElseIf c = "["c Then
                    Dim close = pattern.IndexOf("]"c, i + 1)
                    If close < 0 Then
                        current.Append("\[")
                    Else
                        Dim body = pattern.Substring(i + 1, close - i - 1)
                        current.Append("[" & If(body.StartsWith("~"), "^" & Regex.Escape(body.Substring(1)), Regex.Escape(body)) & "]")
                        i = close
                    End If
                Else
                    current.Append(Regex.Escape(c.ToString()))
                End If
                i += 1
            End While
            If alternatives.Count = 0 Then Return "(?!)"
            Return "^(?:" & String.Join("|", alternatives) & ")$"
        End Function
    End Class

End Namespace
