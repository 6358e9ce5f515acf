' The project's own Like matcher: the same wildcards, lists and compare methods as Visual Basic's
' Like operator, matched by its own code.
Public Class LikeOperatorB

    Public Shared Function LikeString(ByVal Source As String, ByVal Pattern As String, ByVal CompareOption As CompareMethod, ByVal DebugBreak As Boolean) As Boolean
        If DebugBreak Then Debugger.Break()
        Source = If(Source, "")
        Pattern = If(Pattern, "")

        ' Text compares single characters by the current culture, as the runtime does.
        Dim Compare As Func(Of Char, Char, Integer) = Function(a, b) a.CompareTo(b)
        If CompareOption = CompareMethod.Text Then
            Compare = Function(a, b) CultureInfo.CurrentCulture.CompareInfo.Compare(a, b, CompareOptions.IgnoreCase Or CompareOptions.IgnoreKanaType Or CompareOptions.IgnoreWidth)
        End If

        ' Reach(i) is True where the pattern read so far can end after the first i source characters.
        Dim Reach(Source.Length) As Boolean
        Reach(0) = True
        Dim p As Integer = 0
        While p < Pattern.Length
            Dim First As Integer = Array.IndexOf(Reach, True)
            If First < 0 Then Return False
            Dim Token As Char = Pattern(p)
            p += 1
            Dim Test As Func(Of Char, Boolean)
            Select Case Token
                Case "*"c
                    For i = First To Source.Length
                        Reach(i) = True
                    Next
                    Continue While
                Case "?"c
                    Test = Function(c) True
                Case "#"c
                    Test = Function(c) Char.IsDigit(c)
                Case "["c
                    Dim Close As Integer = Pattern.IndexOf("]"c, p)
                    ' "[]" matches no character at all.
                    If Close = p Then
                        p += 1
                        Continue While
                    End If
                    ' A list needs one character; a list that can't be reached is not read.
                    If First = Source.Length Then Return False
                    If Close < 0 Then Throw New ArgumentException("Argument 'Pattern' is not a valid value.", "Pattern")
                    Test = ListTest(Pattern.Substring(p, Close - p), Compare)
                    p = Close + 1
                Case Else
                    Test = Function(c) Compare(c, Token) = 0
            End Select
            For i = Source.Length To 1 Step -1
                Reach(i) = Reach(i - 1) AndAlso Test(Source(i - 1))
            Next
            Reach(0) = False
        End While
        Return Reach(Source.Length)
    End Function

    ' The test of one list, the text between "[" and "]": "!" first negates it unless it stands
    ' alone, "x-y" is a range, and "-" first or last is itself.
    Private Shared Function ListTest(ByVal List As String, ByVal Compare As Func(Of Char, Char, Integer)) As Func(Of Char, Boolean)
        Dim Negate As Boolean = List.Length > 1 AndAlso List(0) = "!"c
        Dim Ranges As List(Of Tuple(Of Char, Char)) = New List(Of Tuple(Of Char, Char))()
        Dim j As Integer = If(Negate, 1, 0)
        While j < List.Length
            If j + 2 < List.Length AndAlso List(j + 1) = "-"c Then
                If Compare(List(j), List(j + 2)) > 0 Then Throw New ArgumentException("Argument 'Pattern' is not a valid value.", "Pattern")
                Ranges.Add(Tuple.Create(List(j), List(j + 2)))
                j += 3
            Else
                Ranges.Add(Tuple.Create(List(j), List(j)))
                j += 1
            End If
        End While
        Return Function(c) Ranges.Any(Function(r) Compare(c, r.Item1) >= 0 AndAlso Compare(c, r.Item2) <= 0) <> Negate
    End Function

End Class
