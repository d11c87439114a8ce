''' <summary>
''' One test for each job of 001, through Module1.Main and the real forms. Form1_Load
''' fills in its defaults when Main shows the Control Form; a test that needs other settings shows
''' it first and types them, and three rings of four stars keep the runs short.
''' </summary>
Public Class JobTests
    ''' <summary>
    ''' Every run starts from these settings. Begin writes them before the test's own settings, so a
    ''' later entry for the same control overwrites them: in MondIterationShowsLoopCountAndError,
    ''' Tnring=10 replaces Tnring=3. Three rings on a 60000 ly disc put ring 1 at 20000 ly.
    ''' </summary>
    Private Shared ReadOnly Small As String() = {"Tnring=3", "Tnstar=4", "TMOND=Off", "Tcurve=3", "TEdisk=1"}

    ''' <summary>Types the settings into the Control Form and runs Main.</summary>
    Friend Shared Function Begin(ParamArray settings As String()) As Action
        ' The settings are typed only when the returned Action runs, so a Script or Capture
        ' decides when Main starts.
        Return Sub()
                   ' Showing the form first lets its load defaults settle, so they cannot
                   ' overwrite the text typed below.
                   ControlForm.Show()
                   For Each setting In Small.Concat(settings)
                       ' Each setting is a control name, an equals sign, then a value. "Tcurve="
                       ' gives an empty value, which clears the box.
                       Dim parts = setting.Split("="c)
                       ControlForm.Controls(parts(0)).Text = parts(1)
                   Next
                   Module1.Main()
               End Sub
    End Function

    ''' <summary>
    ''' Stops at the first "Perform Simulation ?", so the table is complete but no simulation has
    ''' started.
    ''' </summary>
    Friend Shared Function Table(ParamArray settings As String()) As Snapshot
        Return Capture(Function() Message() = "Perform Simulation ?", Begin(settings))
    End Function

    <Fact>
    Sub StartShowsTheFormsAndComputesTheDefaultTable()
        ' Main without Begin runs on the load defaults alone.
        Dim shot = Capture(Function() Message().StartsWith("Total mass"), AddressOf Module1.Main)
        Assert.True(shot.Shown("Form1") And shot.Shown("Form2") And shot.Shown("Form3"))
        Assert.Equal("grc  v target  v calc     m in m0   dens in ly  r in ly", shot.Row(1))
        ' Ten rings of an extended disc of 600000 ly; curve 4 with C4 3 leaves no mass.
        Assert.Equal(60000, shot.Columns(2)(5))
        ' Columns(row)(column): rows 2 to 11 hold the ten rings, and column 5 holds r in ly. Ring
        ' 10 lies ten times as far out as ring 1.
        Assert.Equal(600000, shot.Columns(11)(5))
        Assert.Equal(" 100", shot("Form1.Ttotstar"))
        Assert.Equal("Total mass Galaxy too low =  0", shot("Form1.LMesg1"))
    End Sub

    <Fact>
    Sub NewtonianRingTable()
        Dim shot = Table()
        ' With only the Small settings this is curve 3 with MOND off.
        AssertCurveThreeTable(shot, 250)
    End Sub

    <Fact>
    Sub MondIterationShowsLoopCountAndError()
        ' Ten rings of ten stars give 100 stars. TLoop=0 lets the iteration run on, rather than
        ' stopping after one pass as -1 does.
        Dim mond = {"Tnring=10", "Tnstar=10", "Tcurve=1", "TMOND=On", "TMinit=Yes", "Ta0=8", "TLoop=0"}
        Dim full = Table(mond)
        ' Ta0=8 is scaled by 1e-13, which gives 8e-13.
        Assert.Equal(0.0000000000008, CDbl(Module1.monda0), 15)
        Dim loops = Val(full("Form1.TLoop"))
        Assert.True(loops > 10, "loops " & loops)
        Assert.True(Val(full("Form1.Terror")) > 0)
        Assert.Equal(250, full.Columns(2)(1))

        Dim stopped As Snapshot = Nothing
        Dim script As New Script()
        ' Stop is clicked while the iteration is still running and the Continue button reads
        ' "Stop". The table is then captured at the prompt that follows.
        script.Upon(Function() ControlForm.Command_Continue.Visible AndAlso ControlForm.Command_Continue.Text = "Stop", Sub() ControlForm.Command_Continue.PerformClick()) _
              .Upon(Function() Message() = "Perform Simulation ?", Sub() stopped = New Snapshot()) _
              .LeaveUpon(Function() True)
        script.Run(Begin(mond))
        ' Stopping early must leave fewer passes than the full run above.
        Assert.True(Val(stopped("Form1.TLoop")) < loops)

        ' TLoop=-1 shows as -1, and the loop count is not replaced.
        Dim once = Table("Tcurve=1", "TMOND=On", "TMinit=No", "TLoop=-1")
        Assert.Equal("-1", once("Form1.TLoop"))
        ' Without M int the first pass makes the computed speeds the targets.
        Assert.NotEqual(250, once.Columns(2)(1))
    End Sub

    ''' <summary>
    ''' Yes, Stop at cycle 3, Start to resume, Stop again and End in the pause, which leaves the
    ''' simulation and Main. Returns the first pause and the cycle the run was resumed to.
    ''' </summary>
    Private Shared Function Simulate(methode As String, ByRef resumedTo As Double, ByRef pixelsDrawn As Integer) As Snapshot
        Dim paused As Snapshot = Nothing, cycle = 0.0, pixels = 0
        Dim script As New Script()
        ' At the prompt the Start button acts as Yes and starts the simulation.
        script.Upon(Function() Message() = "Perform Simulation ?", Sub() ControlForm.Command_Start.PerformClick()) _
              .Upon(Function() Val(DisplayForm.Tcycle.Text) >= 3, Sub() ControlForm.Command_End.PerformClick()) _
              .Upon(Function() ControlForm.Command_End.Text = "End", Sub()
                                                                        paused = New Snapshot()
                                                                        pixels = Drawn()
                                                                        ControlForm.Command_Start.PerformClick()
                                                                    End Sub) _
              .Upon(Function() Val(DisplayForm.Tcycle.Text) > Val(paused("Form2.Tcycle")) + 2, Sub()
                                                                                                  cycle = Val(DisplayForm.Tcycle.Text)
                                                                                                  ControlForm.Command_End.PerformClick()
                                                                                              End Sub) _
              .Upon(Function() ControlForm.Command_End.Text = "End", Sub() ControlForm.Command_End.PerformClick())
        script.Run(Begin("Tmethode=" & methode))
        resumedTo = cycle
        pixelsDrawn = pixels
        Return paused
    End Function

    ''' <summary>Star 1 stays on its ring of 20000 ly and has moved along it.</summary>
    Private Shared Sub AssertStarOneOrbits()
        ' x0 and y0 are in km, and about 9.46e12 km make one light-year.
        Dim x = CDbl(Module1.x0(1)), y = CDbl(Module1.y0(1))
        Assert.InRange(Math.Sqrt(x * x + y * y) / 9460000000000.0, 19800, 20200)
        ' Star 1 starts on the x axis at angle 0, so a positive y shows it has moved along its
        ' ring.
        Assert.True(y > 0)
    End Sub

    <Fact>
    Sub EulerSimulationPausesResumesAndEnds()
        Dim resumedTo As Double, drawn As Integer
        Dim paused = Simulate("1", resumedTo, drawn)
        Assert.True(Val(paused("Form2.Tcycle")) >= 3)
        Assert.True(Val(paused("Form2.TAngle")) > 0)
        ' The first display row names the ring and star counts from the settings, three and four.
        Assert.StartsWith("# ring  3    # star 4    angle", paused.Row(0))
        Assert.Equal(1, paused.Columns(1)(0))
        ' Column 1 of the star rows is r in ly, and star 1 stays near 20000 ly.
        Assert.InRange(paused.Columns(1)(1), 19800, 20200)
        Assert.True(paused.Shown("Form1.Command_Start"))
        Assert.True(drawn > 0)
        ' A resumed cycle above the paused one shows that Start continued the run and did not
        ' restart it.
        Assert.True(resumedTo > Val(paused("Form2.Tcycle")))
        AssertStarOneOrbits()
    End Sub

    <Fact>
    Sub RungeKuttaSimulationPausesResumesAndEnds()
        Dim resumedTo As Double, drawn As Integer
        ' The same script is run with integration method 2.
        Dim paused = Simulate("2", resumedTo, drawn)
        Assert.True(Val(paused("Form2.TAngle")) > 0)
        Assert.InRange(paused.Columns(1)(1), 19800, 20200)
        Assert.True(resumedTo > Val(paused("Form2.Tcycle")))
        AssertStarOneOrbits()
    End Sub

    <Fact>
    Sub NoAsksForModificationAndStartReadsTheSettingsAgain()
        Dim asked As Snapshot = Nothing, again As Snapshot = Nothing
        Dim script As New Script()
        ' At the prompt the Continue button reads "No", which leads to "Make Modification ?".
        script.Upon(Function() Message() = "Perform Simulation ?", Sub() ControlForm.Command_Continue.PerformClick()) _
              .Upon(Function() Message() = "Make Modification ?", Sub()
                                                                       asked = New Snapshot()
                                                                       ' Curve 1 is typed before Start, so the rerun must
                                                                       ' read the changed settings.
                                                                       ControlForm.Tcurve.Text = "1"
                                                                       ControlForm.Command_Start.PerformClick()
                                                                   End Sub) _
              .Upon(Function() Message() = "Perform Simulation ?", Sub() again = New Snapshot()) _
              .LeaveUpon(Function() True)
        script.Run(Begin())
        Assert.Equal("Start", asked("Form1.Command_Start"))
        ' Rows 2 to 4 are the three rings. Under curve 1 each target speed is 250.
        Assert.Equal({250, 250, 250}, Enumerable.Range(2, 3).Select(Function(row) again.Columns(row)(1)))
    End Sub

    <Fact>
    Sub RefusalsLeaveTheSettingsOpenForAnotherStart()
        Dim tooMany As Snapshot = Nothing, again As Snapshot = Nothing
        Dim script As New Script()
        ' Clicking Start from this message checks that the refusal leaves the settings open to
        ' change.
        script.Upon(Function() Message().StartsWith("Too many Stars for mass calc"), Sub()
                                                                                         tooMany = New Snapshot()
                                                                                         ControlForm.Tnstar.Text = "2"
                                                                                         ControlForm.Command_Start.PerformClick()
                                                                                     End Sub) _
              .Upon(Function() Message() = "Perform Simulation ?", Sub() again = New Snapshot()) _
              .LeaveUpon(Function() True)
        ' Ten rings of 401 stars give 4010, over the limit of 4000.
        script.Run(Begin("Tnring=10", "Tnstar=401"))
        Assert.Equal("Too many Stars for mass calc (max 4000) 4010", tooMany("Form1.LMesg1"))
        Assert.True(tooMany.Shown("Form1.Command_Start"))
        ' The refusal comes before the table, so row 1 is still empty.
        Assert.Equal("", tooMany.Row(1))
        ' Ten rings of two stars give 20.
        Assert.Equal(" 20", again("Form1.Ttotstar"))

        ' Two rings of 501 stars give 1002, over the simulation limit of 1000. The empty case runs
        ' on the load defaults, whose total mass is zero.
        For Each refusal In {({"Tnring=2", "Tnstar=501"}, "Too many Stars for simulation (max 1000) 1002"),
                             (New String() {}, "Total mass Galaxy too low =  0")}
            Dim refused As Snapshot = Nothing, started As Snapshot = Nothing
            script = New Script()
            ' Any message other than empty or the mass-progress text counts as the refusal.
            ' Continue, reading "No", is then clicked.
            script.Upon(Function() Message() <> "" And Message() <> "Calculate Mass distribution", Sub()
                                                                                                      refused = New Snapshot()
                                                                                                      ControlForm.Command_Continue.PerformClick()
                                                                                                  End Sub) _
                  .Upon(Function() Message() = "Make Modification ?" And ControlForm.Command_Start.Visible, Sub()
                                                                                                                ControlForm.Tnring.Text = "3"
                                                                                                                ControlForm.Tnstar.Text = "4"
                                                                                                                ControlForm.Tcurve.Text = "1"
                                                                                                                ControlForm.Command_Start.PerformClick()
                                                                                                            End Sub) _
                  .Upon(Function() Message() = "Perform Simulation ?", Sub() started = New Snapshot()) _
                  .LeaveUpon(Function() True)
            ' An empty settings array runs Main directly, so no Small settings are typed.
            If refusal.Item1.Length = 0 Then script.Run(AddressOf Module1.Main) Else script.Run(Begin(refusal.Item1))
            Assert.Equal(refusal.Item2, refused("Form1.LMesg1"))
            Assert.False(refused.Shown("Form1.Command_Start"))
            ' Three rings of four stars give 12.
            Assert.Equal(" 12", started("Form1.Ttotstar"))
        Next
    End Sub

    ''' <summary>End at a wait ends the program: the real program, clicked on the display.</summary>
    <Fact>
    Sub EndEndsTheProgram()
        ' The path of the program's own assembly is passed, so the real executable is the one run.
        AssertEndEndsTheProgram(GetType(Form1).Assembly.Location)
    End Sub
End Class
