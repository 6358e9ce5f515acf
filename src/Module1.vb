Imports Microsoft.VisualBasic.CompilerServices

Module Module1

    Sub Main()
        DynamicTest()
    End Sub

    Public Sub DynamicTest()

        ' Generate random test cases
        Dim rand As Random = New Random()
        Dim generatedTests As List(Of Tuple(Of String, String, Boolean, CompareMethod)) = New List(Of Tuple(Of String, String, Boolean, CompareMethod))()
        For TestCaseCount = 1 To 5000
            ' Generate a random source string and pattern
            Dim sourceString As String = GenerateRandomString(rand, 6)
            ' Patterns start as a copy of the source, but not every expected result is True. A '#'
            ' from the source acts as a digit wildcard, and a bracketed '*' or '?' matches only
            ' itself.
            Dim pattern As String = GenerateRandomPattern(sourceString, rand)

            ' Use Visual Basic's LikeString function to determine the expected result
            Dim compareMethod As CompareMethod = CompareMethod.Text
            ' Text comparison ignores case, so ß, æ and Œ also depend on the current culture's
            ' text rules. The custom routine must get the same culture to agree.
            Dim expectedResult As Boolean = SimulateLikeOperator(sourceString, pattern, compareMethod)

            ' Add the test case to the list
            generatedTests.Add(Tuple.Create(sourceString, pattern, expectedResult, compareMethod))
        Next

        ' Loop through test cases and compare with your custom function
        Console.WriteLine("Testing LikeOperator.LikeString with dynamic cases")
        Console.WriteLine("=========================================")

        ' The counter is 1-based so printed case numbers start at 1.
        Dim index As Integer = 0
        For Each testcase In generatedTests
            index += 1
            Dim sourceString As String = testcase.Item1
            Dim pattern As String = testcase.Item2
            Dim expectedResult As Boolean = testcase.Item3
            Dim compareMethod As CompareMethod = testcase.Item4

            Try
                ' Call your custom function
                Dim ourResult As Boolean = LikeOperatorB.LikeString(sourceString, pattern, compareMethod, False)

                ' Compare results
                If expectedResult <> ourResult Then
                    Console.WriteLine($"{index} DIFFERENCE -> Source: '{sourceString}' Pattern: '{pattern}' like: {expectedResult} LikeOperatorB: {ourResult}")
                    Console.WriteLine("Press Enter to Continue.")
                    ' Execution waits here on each mismatch so it can be read before the run
                    ' continues.
                    Console.ReadLine()
                    ' Debug the issue if needed
                    Dim vbDebug As Boolean = LikeOperator.LikeString(sourceString, pattern, compareMethod)
                Else
                    Console.WriteLine($"{index} PASSED -> Source: '{sourceString}' Pattern: '{pattern}'")
                End If
            Catch ex As Exception
                ' Handle exceptions in case of errors
                Console.WriteLine($"ERROR -> Source: '{sourceString}' Pattern: '{pattern}': {ex.Message}")
                ' This stops in an attached debugger on each exception.
                Debugger.Break()
            End Try
        Next

        Console.WriteLine("Dynamic testing complete.")
        Console.ReadLine()
    End Sub

    ' Helper function to generate a random string
    Public Function GenerateRandomString(ByVal rand As Random, Optional ByVal length As Integer = 6) As String
        Dim chars = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789@#$%^&*()ßæŒ"
        ' Each of the length positions draws one character independently, so repeats are possible.
        Return New String(Enumerable.Repeat(chars, length).Select(Function(s) s(rand.Next(s.Length))).ToArray())
    End Function

    ' Helper function to generate a random pattern
    Public Function GenerateRandomPattern(ByVal source As String, ByVal rand As Random) As String
        ' Generate a random pattern for the source string
        ' This pattern will mimic typical usage of wildcards in Visual Basic like functions
        Dim pattern As String = source
        ' Include the '?' character in the pattern generation
        ' Randomly choose between 0 or 1
        If rand.Next(2) = 0 Then
            ' Replace a random character in the pattern with "?"
            pattern = pattern.Replace(pattern(rand.Next(pattern.Length)), "?")
        End If

        If rand.Next(2) = 0 Then
            ' Add "*" at the beginning
            pattern = "*" & pattern
        End If

        If rand.Next(2) = 0 Then
            ' Add "*" at the end
            pattern = pattern & "*"
        End If

        ' The And does not short-circuit, so Next(2) is always drawn. The length check keeps
        ' Next(1, Length) valid with at least one index to pick.
        If rand.Next(2) = 0 And pattern.Length > 2 Then
            ' Add a character group somewhere in the pattern
            Dim index As Integer = rand.Next(1, pattern.Length) ' Avoid index 0 to prevent simplification to single character
            Dim insertChar As Char = pattern(index)
            ' The chosen character is replaced by a one-character group of itself. For example,
            ' "abc" with index 1 becomes "a[b]c".
            pattern = pattern.Substring(0, index) & "[" & insertChar & "]" & pattern.Substring(index + 1)
        End If

        Return pattern
    End Function


    ' Helper function to simulate Visual Basic's Like operator
    Public Function SimulateLikeOperator(ByVal source As String, ByVal pattern As String, ByVal comparer As CompareMethod) As Boolean

        Return LikeOperator.LikeString(source, pattern, comparer)

    End Function

End Module
