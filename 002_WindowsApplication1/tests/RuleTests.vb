Imports System.Threading

''' <summary>
''' The rules that 002's jobs rest on: rotation curves, the clamps of the inputs and the worker
''' barrier.
''' </summary>
Public Class RuleTests
    <Fact>
    Sub RotationCurvesBlackHoleAndExtendedDisc()
        Assert.Equal({200, 200, 200}, JobTests.Table("Tcurve=1").RingColumn(1))
        ' Curve 4 falls off beyond the middle ring as 200 e^(-C4 ring / 3).
        Assert.Equal({180.6, 198.1, 180.9}, JobTests.Table("Tcurve=4", "TC4=0.1").RingColumn(1))
        Assert.Equal({22.2, 88.8, 200}, JobTests.Table("Tcurve=5").RingColumn(1))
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
        Dim low = JobTests.Table("Tnring=0", "Tnstar=1", "Tv=50", "Tmethode=3")
        Assert.Equal(" 1", low("Form1.Tnring"))
        Assert.Equal(" 50", low("Form1.Tnstar"))
        Assert.Equal(" 100", low("Form1.Tv"))
        Assert.Equal(1, Module1.methode)
        Dim high = JobTests.Table("Tnring=60", "Tnstar=2", "Tv=-500", "Tcurve=0")
        Assert.Equal(" 50", high("Form1.Tnring"))
        Assert.Equal("-400", high("Form1.Tv"))
        Assert.Equal(" 2", high("Form1.Tcurve"))
        Assert.Equal(" 2", JobTests.Table("Tcurve=")("Form1.Tcurve"))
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
