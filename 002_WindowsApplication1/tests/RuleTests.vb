Imports System.Threading

''' <summary>
''' The rules that 002's jobs rest on: rotation curves, the clamps of the inputs, the carrying of
''' negative ring masses and the worker barrier.
''' </summary>
Public Class RuleTests
    Private Shared Function Targets(shot As Snapshot, firstRow As Integer) As Double()
        Return Enumerable.Range(firstRow, 3).Select(Function(row) shot.Columns(row)(1)).ToArray()
    End Function

    <Fact>
    Sub RotationCurvesBlackHoleAndExtendedDisc()
        Assert.Equal({200, 200, 200}, Targets(JobTests.Table("Tcurve=1"), 2))
        ' Curve 4 falls off beyond the middle ring as 200 e^(-C4 ring / 3).
        Assert.Equal({180.6, 198.1, 180.9}, Targets(JobTests.Table("Tcurve=4", "TC4=0.1"), 2))
        Assert.Equal({22.2, 88.8, 200}, Targets(JobTests.Table("Tcurve=5"), 2))
        ' Curve 6 gives the masses of a bulge of 5e8 suns a star, C6 3, and no target speeds.
        Dim bulge = JobTests.Table("Tcurve=6")
        Assert.Equal({0, 0, 0}, Targets(bulge, 2))
        Assert.Equal({1928652013, 270670566, 99574136}, Enumerable.Range(2, 3).Select(Function(row) bulge.Columns(row)(3)))

        Dim hole = JobTests.Table("TBH=4")
        Assert.Equal({0, 0, 0, 4000000}, hole.Columns(2).Take(4))
        Assert.Equal(1, hole.Columns(3)(0))

        Dim extended = JobTests.Table("TEdisk=2")
        Assert.Equal({40000, 80000, 120000}, Enumerable.Range(2, 3).Select(Function(row) extended.Columns(row)(5)))
        ' The standard disc ends at 60000 ly; the extended one holds all three rings.
        Assert.Equal(extended.Columns(2)(3), extended.Columns(6)(0))
        Assert.InRange(extended.Columns(7)(0) - extended.Columns(2)(3) - extended.Columns(3)(3) - extended.Columns(4)(3), -10, 10)
    End Sub

    <Fact>
    Sub InputsAreClamped()
        Dim low = JobTests.Table("Tnring=0", "Tnstar=1", "Tv=50", "Tmethode=3")
        Assert.Equal(" 1", low("Form1.Tnring"))
        Assert.Equal(" 50", low("Form1.Tnstar"))
        Assert.Equal(" 100", low("Form1.Tv"))
        Assert.Equal(1, Module1.methode)
        Dim high = JobTests.Table("Tnring=60", "Tnstar=2", "Tv=-500", "Tcurve=0")
        Assert.Equal(" 50", high("Form1.Tnring"))
        Assert.Equal("-400", high("Form1.Tv"))
        Assert.Equal(" 2", high("Form1.Tcurve"))
    End Sub

    <Fact>
    Sub NegativeRingMassesAreCarriedOutwardButKeptOnTheFlatCurve()
        Assert.True(JobTests.Table("Tcurve=1").Columns(3)(3) < 0)
        Dim carried = JobTests.Table("Tcurve=2")
        Assert.Equal(0, carried.Columns(3)(3))
        Assert.True(carried.Columns(4)(3) > 0)
        Assert.NotEqual(carried.Columns(3)(1), carried.Columns(3)(2))
    End Sub

    <Fact>
    Sub WorkerBarrierOpensWhenEveryWorkerHasArrived()
        Module2.np = 2
        Module2.trace_pp = 0
        For i = 1 To 4
            Module2.sync0(i) = 0
            Module2.sync1(i) = 0
        Next
        For Each stage In {1, 2}
            Dim second As New Thread(Sub() Module2.Synchronisation(2, stage))
            second.Start()
            Assert.False(second.Join(300), "worker 2 passed alone at stage " & stage)
            Module2.Synchronisation(1, stage)
            Assert.True(second.Join(5000), "worker 2 still waits at stage " & stage)
        Next
    End Sub
End Class
