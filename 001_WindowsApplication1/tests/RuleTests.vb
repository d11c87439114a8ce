''' <summary>
''' The rules that 001's jobs rest on: rotation curves and the clamps of the inputs.
''' </summary>
Public Class RuleTests
    <Fact>
    Sub RotationCurvesBlackHoleAndExtendedDisc()
        Assert.Equal({250, 250, 250}, JobTests.Table("Tcurve=1").RingColumn(1))
        ' Curve 4 falls off beyond the middle ring as 250 e^(-C4 ring / 3).
        Assert.Equal({225.7, 247.6, 226.2}, JobTests.Table("Tcurve=4", "TC4=0.1").RingColumn(1))
        Assert.Equal({27.7, 111.1, 250}, JobTests.Table("Tcurve=5").RingColumn(1))
        ' Curve 6 gives the masses of a bulge of 5e8 suns a star, C6 3, and no target speeds.
        Dim bulge = JobTests.Table("Tcurve=6")
        Assert.Equal({0, 0, 0}, bulge.RingColumn(1))
        Assert.Equal({1928652013, 270670566, 99574136}, bulge.RingColumn(3))

        Dim hole = JobTests.Table("TBH=4")
        Assert.Equal({0, 0, 0, 4000000}, hole.Columns(2).Take(4))
        Assert.Equal(1, hole.Columns(3)(0))

        Dim extended = JobTests.Table("TEdisk=2")
        Assert.Equal({40000, 80000, 120000}, extended.RingColumn(5))
        ' The standard disc ends at 60000 ly; the extended one holds all three rings.
        Assert.Equal(extended.Columns(2)(3), extended.Columns(6)(0))
        Assert.InRange(extended.Columns(7)(0) - extended.RingColumn(3).Sum(), -10, 10)
    End Sub

    <Fact>
    Sub InputsAreClamped()
        Dim low = JobTests.Table("Tnring=0", "Tnstar=1", "Tv=50", "Tnstep=10")
        Assert.Equal(" 1", low("Form1.Tnring"))
        Assert.Equal(" 50", low("Form1.Tnstar"))
        Assert.Equal(" 100", low("Form1.Tv"))
        Assert.Equal(" 1000", low("Form1.Tnstep"))
        Dim high = JobTests.Table("Tnring=60", "Tnstar=2", "Tv=-500", "Tcurve=0", "Tnstep=500")
        Assert.Equal(" 50", high("Form1.Tnring"))
        Assert.Equal("-400", high("Form1.Tv"))
        Assert.Equal(" 2", high("Form1.Tcurve"))
        Assert.Equal(" 2", JobTests.Table("Tcurve=")("Form1.Tcurve"))
        Assert.Equal(" 500", high("Form1.Tnstep"))
    End Sub
End Class
