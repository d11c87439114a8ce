''' <summary>
''' The carrying of negative ring masses, the equation solver and the formatting of the ring table:
''' each part has its own Module1 with them, and both test projects compile this file.
''' </summary>
Public Class TableRuleTests
    <Fact>
    Sub NegativeRingMassesAreCarriedOutwardButKeptOnTheFlatCurve()
        ' On the flat curve, the mass column of the second ring's row comes out negative.
        Assert.True(JobTests.Table("Tcurve=1").Columns(3)(3) < 0)
        Dim carried = JobTests.Table("Tcurve=2")
        Assert.Equal(0, carried.Columns(3)(3))
        Assert.True(carried.Columns(4)(3) > 0)
        Assert.NotEqual(carried.Columns(3)(1), carried.Columns(3)(2))
    End Sub

    <Fact>
    Sub SolveEquationsSolvesTheRingSystem()
        ' The matrix times (1, 2, 3) gives 2+2=4, 1+6+3=10 and 2+12=14, so z must end as (1, 2,
        ' 3); faa(1, 1) is checked to stay 2.
        Dim matrix = {{2.0, 1.0, 0.0}, {1.0, 3.0, 1.0}, {0.0, 1.0, 4.0}}
        For i = 1 To 3
            For j = 1 To 3
                Module1.faa(i, j) = matrix(i - 1, j - 1)
            Next
        Next
        Module1.z(1) = 4.0 : Module1.z(2) = 10.0 : Module1.z(3) = 14.0
        Module1.maxcoef = 3
        Module1.SOLVEEQUATIONS()
        Assert.Equal({1.0, 2.0, 3.0}, {CDbl(Module1.z(1)), CDbl(Module1.z(2)), CDbl(Module1.z(3))})
        Assert.Equal(2.0, CDbl(Module1.faa(1, 1)))
    End Sub

    <Fact>
    Sub UsingxFormatsLikePrintUsing()
        ' Each case is a value, a mask and the text expected. Decimals are cut, not rounded
        ' (3.14159 gives 3.1415), and integer digits beyond the mask are still written (12345
        ' under "###").
        Dim cases = {(3.14159, "###.####", "  3.1415"), (2.5, "#.##", "2.50"), (12345, "###", "12345"),
                     (123456.789, "###.##", "123456"), (40258764546.0, "##############", "   40258764546")}
        For Each item In cases
            ' The "x" shows that USINGX appends to out rather than replacing it.
            Dim out = "x"
            Module1.USINGX(item.Item1, item.Item2, out)
            Assert.Equal("x" & item.Item3, out)
        Next
    End Sub

    <Fact>
    Sub TestTabPadsShortLabelsOnly()
        Dim out = ""
        ' "ab" at 5 becomes six characters. The second call shows that out is replaced, and that a
        ' longer label is left uncut.
        Module1.TestTab("ab", out, 5)
        Assert.Equal("ab    ", out)
        Module1.TestTab("abcdef", out, 3)
        Assert.Equal("abcdef", out)
    End Sub
End Class
