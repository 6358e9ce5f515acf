Public Class LikeOperatorBTests

    <Fact>
    Public Sub DynamicTestPassesEveryCase()
        Dim Output As IO.StringWriter = New IO.StringWriter()
        Console.SetIn(New IO.StringReader(""))
        Console.SetOut(Output)
        Module1.DynamicTest()
        Dim Lines As String() = Output.ToString().Split(Environment.NewLine, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(5000, Lines.Count(Function(l) l.Contains(" PASSED -> ")))
        Assert.DoesNotContain(Lines, Function(l) l.Contains("DIFFERENCE") OrElse l.StartsWith("ERROR"))
        Assert.Equal("Dynamic testing complete.", Lines.Last())
    End Sub

    ' Each pair of Cases is a source and a pattern; the runtime's Like gives the expected result.
    Private Shared Sub AgreesWithRuntime(ByVal Method As CompareMethod, ByVal ParamArray Cases As String())
        For i = 0 To Cases.Length - 1 Step 2
            Dim Expected As Boolean = LikeOperator.LikeString(Cases(i), Cases(i + 1), Method)
            Assert.True(Expected = LikeOperatorB.LikeString(Cases(i), Cases(i + 1), Method, False), $"'{Cases(i)}' Like '{Cases(i + 1)}' should be {Expected}")
        Next
    End Sub

    <Fact>
    Public Sub WildcardsAndDigits()
        AgreesWithRuntime(CompareMethod.Text, "abc", "a?c", "abc", "a?", "abc", "*c*", "", "*", "abc", "a*b", "a1", "a#", "٣", "#", "０", "#", "²", "#", "#", "#", "*", "?", Nothing, "", "a", Nothing)
        ' The runtime answers True here; a pattern longer than the source never matches.
        Assert.False(LikeOperatorB.LikeString("ab", "a*ab", CompareMethod.Text, False))
    End Sub

    <Fact>
    Public Sub ListsNegationRangesAndEmptyList()
        AgreesWithRuntime(CompareMethod.Text, "b", "[a-c]", "d", "[a-c]", "d", "[!a-c]", "b", "[!a-c]", "-", "[-a]", "-", "[a-]", "b", "[!-a]",
                          "!", "[!]", "a", "[!]", "[", "[[]", "]", "]", "", "[]", "ab", "a[]b", "a", "[]", "*", "[*]", "a", "[*]")
    End Sub

    <Fact>
    Public Sub BinaryAgainstText()
        AgreesWithRuntime(CompareMethod.Text, "A", "a", "Œ", "œ", "æ", "[a-z]", "ß", "ss", "é", "e", "ｱ", "ア", "b", "[a-Z]")
        AgreesWithRuntime(CompareMethod.Binary, "A", "a", "æ", "[a-z]", "b", "[A-z]")
        ' Text orders ranges by the current culture: Lithuanian sorts "y" between "i" and "k".
        Dim Saved As CultureInfo = CultureInfo.CurrentCulture
        Try
            CultureInfo.CurrentCulture = New CultureInfo("lt-LT")
            Assert.True(LikeOperatorB.LikeString("y", "[i-k]", CompareMethod.Text, False))
        Finally
            CultureInfo.CurrentCulture = Saved
        End Try
    End Sub

    <Fact>
    Public Sub InvalidListsThrowWhenRead()
        Assert.Throws(Of ArgumentException)(Sub() LikeOperatorB.LikeString("a", "[a", CompareMethod.Text, False))
        Assert.Throws(Of ArgumentException)(Sub() LikeOperatorB.LikeString("b", "[z-a]", CompareMethod.Text, False))
        Assert.Throws(Of ArgumentException)(Sub() LikeOperatorB.LikeString("b", "[a-Z]", CompareMethod.Binary, False))
        ' As in the runtime, a list after a failed match or past the source's end is never read.
        Assert.False(LikeOperatorB.LikeString("x", "a[z-a]", CompareMethod.Text, False))
        Assert.False(LikeOperatorB.LikeString("b", "b[z-a]", CompareMethod.Text, False))
    End Sub

End Class
