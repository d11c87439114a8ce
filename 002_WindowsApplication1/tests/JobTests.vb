''' <summary>
''' One test for each job of 002, through Form1's Start button and Module1.Main as the
''' program joins them. Three rings of four stars keep the runs short.
''' </summary>
Public Class JobTests
    ''' <summary>
    ''' These settings are concatenated ahead of each caller's settings and typed in order, so a
    ''' caller's value for the same field wins: Begin("Tnring=10") types Tnring 3, then 10. Three
    ''' rings of four stars make the 12 stars that Stars reads. With TTarget 0 the counter, which is
    ''' already 1 after the first step, never equals the target, so no run pauses by itself.
    ''' </summary>
    Private Shared ReadOnly Small As String() = {"Tnring=3", "Tnstar=4", "TNproc=0", "TMOND=Off", "TTarget=0"}

    ''' <summary>Shows the Control Form, types the settings and presses Start.</summary>
    Friend Shared Function Begin(ParamArray settings As String()) As Action
        ' Nothing happens until the returned action is invoked, so the caller decides when the
        ' form is shown and Start is pressed.
        Return Sub()
                   ControlForm.Show()
                   For Each setting In Small.Concat(settings)
                       ' Each setting needs an "=": "Ta0=8" splits into "Ta0" and "8". Without
                       ' one, parts(1) is out of range. The control is found by its Name, and an
                       ' unknown name yields Nothing, so the Text assignment then fails.
                       Dim parts = setting.Split("="c)
                       ControlForm.Controls(parts(0)).Text = parts(1)
                   Next
                   ' Start is pressed only after every field has been typed, so the run sees all
                   ' settings, including the field handlers' corrections of them.
                   ControlForm.Command_Start.PerformClick()
               End Sub
    End Function

    Friend Shared Function Table(ParamArray settings As String()) As Snapshot
        ' The snapshot is taken when the program asks "Perform Simulation ?", before any step is
        ' run, so it holds the ring table that Start wrote.
        Return Capture(Function() Message() = "Perform Simulation ?", Begin(settings))
    End Function

    ''' <summary>
    ''' Yes, Stop once the run reaches cycle 3 (or the pause at its Target), then No. Returns what the
    ''' forms show in the pause, after whilePaused, and once the simulation is left.
    ''' </summary>
    Friend Shared Function Simulate(whilePaused As Action, ParamArray settings As String()) As Snapshot()
        ' A snapshot stays Nothing if its condition is never met, and indexing into it then
        ' throws.
        Dim paused As Snapshot = Nothing, left As Snapshot = Nothing
        Dim script As New Script()
        ' With TTarget 0 there is no automatic pause, so Stop is pressed once cycle 3 is shown.
        ' With any other target the run pauses by itself and shows "Continue ?", and PressStop
        ' leaves the button alone.
        script.Upon(Function() Message() = "Perform Simulation ?", Sub() ControlForm.Command_Start.PerformClick()) _
              .Upon(Function() (Val(DisplayForm.Tcycle.Text) >= 3 And ControlForm.TTarget.Text = "0") OrElse Message() = "Continue ?", AddressOf PressStop) _
              .Upon(Function() Message() = "Continue ?", Sub()
                                                              ' whilePaused runs before the snapshot, so whatever
                                                              ' it changes on the forms appears in the first
                                                              ' returned snapshot.
                                                              whilePaused()
                                                              paused = New Snapshot()
                                                              ' Continue is the No of the summary: it leaves the
                                                              ' run instead of stepping on.
                                                              ControlForm.Command_Continue.PerformClick()
                                                          End Sub) _
              .Upon(Function() Message() = "Make Modification ?", Sub() left = New Snapshot()) _
              .LeaveUpon(Function() True)
        script.Run(Begin(settings))
        ' Index 0 is the pause and index 1 is the state after leaving; tests pick them by these
        ' positions.
        Return {paused, left}
    End Function

    ''' <summary>Presses Stop, unless the run has paused at its Target, where the button is End.</summary>
    Private Shared Sub PressStop()
        ' At a Target pause METHODE2_PP sets this caption to "End", and clicking it there would
        ' end the whole process.
        If ControlForm.Command_End.Text = "Stop" Then ControlForm.Command_End.PerformClick()
    End Sub

    ''' <summary>Positions and speeds of all stars of the last run.</summary>
    Private Shared Function Stars() As Double()
        ' The 12 matches the stars of Small. Each star adds x, y, vx and vy in that order, giving
        ' 48 values.
        Return Enumerable.Range(1, 12).SelectMany(Function(i) {CDbl(Module1.x0(i)), CDbl(Module1.y0(i)), CDbl(Module1.vx0(i)), CDbl(Module1.vy0(i))}).ToArray()
    End Function

    Private Shared Sub AssertSameStars(expected As Double(), actual As Double())
        For i = 0 To expected.Length - 1
            ' The tolerance is relative, one part in 10^9: an expected 2.0 accepts 2 ± 2e-9, while
            ' an expected 0 must match exactly.
            Assert.InRange(actual(i), expected(i) - Math.Abs(expected(i)) * 0.000000001, expected(i) + Math.Abs(expected(i)) * 0.000000001)
        Next
    End Sub

    <Fact>
    Sub ControlFormFieldHandlers()
        Dim script As New Script()
        script.Run(Sub()
                       Dim form = ControlForm
                       form.Show()
                       Assert.False(form.TC4.Visible)
                       Assert.False(form.Command_Continue.Visible)
                       ' The first click shows Off, and the MOND fields are hidden until a second
                       ' click turns MOND back on.
                       ClickOn(form.TMOND)
                       Assert.Equal("Off", form.TMOND.Text)
                       Assert.False(form.Ta0.Visible Or form.TMinit.Visible Or form.TLoop.Visible Or form.Terror.Visible)
                       ClickOn(form.TMOND)
                       Assert.True(form.Ta0.Visible And form.TMinit.Visible And form.TLoop.Visible And form.Terror.Visible)
                       ClickOn(form.TMinit)
                       Assert.Equal("No", form.TMinit.Text)
                       ClickOn(form.Tmethode)
                       Assert.Equal("2", form.Tmethode.Text)
                       ClickOn(form.Tmethode)
                       Assert.Equal("1", form.Tmethode.Text)
                       ' A curve above 6 is set back to 6. Curve 6 shows TC4 as "C6 con" with 3,
                       ' curve 4 shows 0.1, and curve 2 hides it.
                       form.Tcurve.Text = "7"
                       Assert.Equal("6", form.Tcurve.Text)
                       Assert.True(form.TC4.Visible)
                       Assert.Equal("C6 con", form.LC4.Text)
                       Assert.Equal("3", form.TC4.Text)
                       form.Tcurve.Text = "4"
                       Assert.Equal("0.1", form.TC4.Text)
                       form.Tcurve.Text = "2"
                       Assert.False(form.TC4.Visible)
                       ' TEdisk is capped at 10.
                       form.TEdisk.Text = "12"
                       Assert.Equal("10", form.TEdisk.Text)
                       form.TNproc.Text = "0"
                       Assert.False(form.TPPtrace.Visible)
                       ' The trace field is shown only when there are workers.
                       form.TNproc.Text = "3"
                       Assert.True(form.TPPtrace.Visible)
                       ClickOn(form.TPPtrace)
                       Assert.Equal("1", form.TPPtrace.Text)
                       ' An empty TBH reads 0 after one click and 1 after the next; with the text
                       ' "x" a click still gives 1.
                       form.TBH.Text = ""
                       ClickOn(form.TBH)
                       Assert.Equal("0", form.TBH.Text)
                       ClickOn(form.TBH)
                       Assert.Equal("1", form.TBH.Text)
                       form.TBH.Text = "x"
                       ClickOn(form.TBH)
                       Assert.Equal("1", form.TBH.Text)
                   End Sub)
    End Sub

    <Fact>
    Sub StartShowsTheFormsAndTheNewtonianRingTable()
        Dim shot = Table("Tcurve=3")
        Assert.True(shot.Shown("Form2") And shot.Shown("Form3"))
        Assert.False(shot.Shown("Form4"))
        Assert.Equal("grc  v target  v calc     m in m0   dens in ly  r in ly", shot.Row(1))
        AssertCurveThreeTable(shot, 200)
        ' The leading space comes from Str, which reserves a sign place for positive numbers. 3
        ' rings × 4 stars = 12.
        Assert.Equal(" 12", shot("Form1.Ttotstar"))
        ' The drawing area is kept square.
        Assert.Equal(shot.Size("Form2.PictureBox1").Width, shot.Size("Form2.PictureBox1").Height)
    End Sub

    <Fact>
    Sub MondIterationShowsLoopCountAndError()
        ' 10 rings of 10 stars; Ta0 8 gives monda0 8e-13, compared to 15 decimal places below.
        Dim mond = {"Tnring=10", "Tnstar=10", "TMOND=On", "TMinit=Yes", "Ta0=8", "TLoop=0"}
        Dim full = Table(mond)
        Assert.Equal(0.0000000000008, CDbl(Module1.monda0), 15)
        Dim loops = Val(full("Form1.TLoop"))
        Assert.True(loops > 10, "loops " & loops)
        Assert.True(Val(full("Form1.Terror")) > 0)
        Assert.Equal(200, full.Columns(2)(1))

        Dim stopped As Snapshot = Nothing
        Dim script As New Script()
        ' Pressing the visible Continue button while it reads "Stop" breaks off the MOND iteration
        ' early, so it reports fewer loops than the full run.
        script.Upon(Function() ControlForm.Command_Continue.Visible AndAlso ControlForm.Command_Continue.Text = "Stop", Sub() ControlForm.Command_Continue.PerformClick()) _
              .Upon(Function() Message() = "Perform Simulation ?", Sub() stopped = New Snapshot()) _
              .LeaveUpon(Function() True)
        script.Run(Begin(mond))
        Assert.True(Val(stopped("Form1.TLoop")) < loops)

        ' A TLoop of -1 is shown back unchanged.
        Dim once = Table("TMOND=On", "TMinit=No", "TLoop=-1")
        Assert.Equal("-1", once("Form1.TLoop"))
        ' Without M int the first pass makes the computed speeds the targets.
        Assert.NotEqual(200, once.Columns(2)(1))
    End Sub

    <Fact>
    Sub EulerRunsAloneAndWithWorkers()
        Dim pixels = 0
        ' TTarget 3 makes the run pause by itself at cycle 3, where pixels counts what has been
        ' drawn.
        Dim alone = Simulate(Sub() pixels = Drawn(), "TTarget=3")
        ' Read after Simulate returns, so these are the stars once the run is left.
        Dim onOneThread = Stars()
        Assert.Equal("3", alone(0)("Form2.Tcycle"))
        Assert.True(Val(alone(0)("Form2.TAngle")) > 0)
        Assert.StartsWith("# ring  3    # star 4    angle", alone(0).Row(0))
        Assert.Equal(1, alone(0).Columns(1)(0))
        Assert.True(pixels > 0)

        ' Sub() Return does nothing in the pause. The workers must end with the same stars as the
        ' single thread.
        Dim withWorkers = Simulate(Sub() Return, "TTarget=3", "TNproc=2")
        AssertSameStars(onOneThread, Stars())
        Assert.True(withWorkers(0).Shown("Form4"))
        ' Each worker counts the stars it moved: six a step for each of the two.
        Assert.Equal(" 18", withWorkers(0)("Form4.TBx1"))
        ' 12 stars split over two workers is six each; six stars × 3 steps = 18. The third worker
        ' moves none.
        Assert.Equal(" 18", withWorkers(0)("Form4.TBx2"))
        Assert.Equal(" 0", withWorkers(0)("Form4.TBx3"))

        ' More than four workers run as four, and a negative count runs alone.
        Dim tooMany = Simulate(Sub() Return, "TTarget=3", "TNproc=5")
        AssertSameStars(onOneThread, Stars())
        ' Four workers get three stars each: 3 × 3 steps = 9.
        Assert.Equal(" 9", tooMany(0)("Form4.TBx4"))
        Simulate(Sub() Return, "TTarget=3", "TNproc=-1")
        AssertSameStars(onOneThread, Stars())
    End Sub

    <Fact>
    Sub RungeKuttaRunsAloneAndBehindTheWorkerBarriers()
        Simulate(Sub() Return, "TTarget=3", "Tmethode=2")
        Dim onOneThread = Stars()
        Dim withWorkers = Simulate(Sub() Return, "TTarget=3", "Tmethode=2", "TNproc=3")
        AssertSameStars(onOneThread, Stars())
        ' Three workers get four stars each: 4 × 3 steps = 12, and the fourth worker stays at 0.
        Assert.Equal(" 12", withWorkers(0)("Form4.TBx3"))
        Assert.Equal(" 0", withWorkers(0)("Form4.TBx4"))
    End Sub

    <Fact>
    Sub MonitorButtonRefreshesTheMonitorForm()
        Dim shots = Simulate(Sub()
                                 Dim monitor = My.MyProject.Forms.Form4
                                 ' These fields are cleared first, so the values asserted below
                                 ' can only come from the button.
                                 monitor.TBx2.Text = ""
                                 monitor.Tnp.Text = ""
                                 monitor.MonitorButton.PerformClick()
                             End Sub, "TTarget=2", "TNproc=2")
        ' With Target 2, worker 2 moves six stars on each of two steps, 12 in all.
        Assert.Equal(" 12", shots(0)("Form4.TBx2"))
        Assert.Equal(" 2", shots(0)("Form4.Tnp"))
        Assert.Equal(" 3", shots(0)("Form4.TBstate21"))
        ' After leaving, METHODE2_PP writes np without Str, hence "0" with no leading space.
        Assert.Equal("0", shots(1)("Form4.Tnp"))
    End Sub

    ''' <summary>
    ''' A long Runge-Kutta run with two workers and the trace, which redraws the forms while the
    ''' worker waits at its barriers, still reaches its Target.
    ''' </summary>
    <Fact>
    Sub PpTraceWritesTheWorkerMessages()
        ' A single step with the trace on is enough for an "Assign" row to be written by the time
        ' the run is left.
        Assert.Contains(Simulate(Sub() Return, "TTarget=1", "TNproc=2", "TPPtrace=1")(1).Rows(), Function(row) row.StartsWith("Assign"))
        ' 400 steps give the trace many chances to redraw while the worker waits, and the pause
        ' must still land on cycle 400.
        Dim shots = Simulate(Sub() Return, "TTarget=400", "TNproc=2", "TPPtrace=1", "Tmethode=2")
        Assert.Equal("400", shots(0)("Form2.Tcycle"))
        Dim rows = shots(1).Rows()
        Assert.Contains(rows, Function(row) row.StartsWith("Synchronisation 1"))
        Assert.Contains(rows, Function(row) row.StartsWith("Cancel"))
    End Sub

    <Fact>
    Sub TargetPausesTheRunAtThatCycle()
        ' A single worker still pauses exactly at the Target.
        Assert.Equal("5", Simulate(Sub() Return, "TTarget=5", "TNproc=1")(0)("Form2.Tcycle"))
    End Sub

    <Fact>
    Sub StopPausesYesResumesNoLeavesAndStartRunsAgain()
        ' The script stops at cycle 2, resumes with Start, stops again and leaves. It then sets 5
        ' stars per ring, starts again and is left at the second pause.
        Dim pausedAt, resumedTo As Double, stopCaption = ""
        Dim second As Snapshot = Nothing
        Dim script As New Script()
        script.Upon(Function() Message() = "Perform Simulation ?", Sub() ControlForm.Command_Start.PerformClick()) _
              .Upon(Function() Val(DisplayForm.Tcycle.Text) >= 2, Sub()
                                                                         ControlForm.Command_End.PerformClick()
                                                                         ' The caption is read right after the click, while
                                                                         ' the stop is pending.
                                                                         stopCaption = ControlForm.Command_End.Text
                                                                     End Sub) _
              .Upon(Function() Message() = "Continue ?", Sub()
                                                              pausedAt = Val(DisplayForm.Tcycle.Text)
                                                              ' During the pause Start counts as a nonempty Inkey,
                                                              ' so stepping resumes.
                                                              ControlForm.Command_Start.PerformClick()
                                                          End Sub) _
              .Upon(Function() Val(DisplayForm.Tcycle.Text) > pausedAt + 2, Sub()
                                                                                   resumedTo = Val(DisplayForm.Tcycle.Text)
                                                                                   ControlForm.Command_End.PerformClick()
                                                                               End Sub) _
              .Upon(Function() Message() = "Continue ?", Sub() ControlForm.Command_Continue.PerformClick()) _
              .Upon(Function() Message() = "Make Modification ?", Sub() ControlForm.Tnstar.Text = "5") _
              .Upon(Function() Message() = "Perform Simulation ?", Sub() ControlForm.Command_Start.PerformClick()) _
              .Upon(Function() Message() = "Continue ?", Sub()
                                                              second = New Snapshot()
                                                              ControlForm.Command_Continue.PerformClick()
                                                          End Sub) _
              .LeaveUpon(Function() Message() = "Make Modification ?")
        script.Run(Sub()
                       ' The Target of 2 is typed only after the first Start. The run after the
                       ' star change pauses after two steps: 7 stars × 2 = 14 for worker 2.
                       Begin("TNproc=2", "TTarget=0")()
                       ControlForm.TTarget.Text = "2"
                       ControlForm.Command_Start.PerformClick()
                   End Sub)
        Assert.Equal("Stop !", stopCaption)
        Assert.True(resumedTo > pausedAt)
        ' 3 rings × 5 stars = 15.
        Assert.Equal(" 15", second("Form1.Ttotstar"))
        Assert.Equal(" 14", second("Form4.TBx2"))
    End Sub

    <Fact>
    Sub RefusalsLeaveTheSettingsOpenForAnotherStart()
        Dim tooMany As Snapshot = Nothing, again As Snapshot = Nothing
        Dim script As New Script()
        ' 10 × 401 = 4010 stars exceeds the mass-calculation limit of 4000. Lowering Tnstar to 2
        ' lets the next Start produce 20 stars.
        script.Upon(Function() Message().StartsWith("Too many Stars for mass calc"), Sub()
                                                                                         tooMany = New Snapshot()
                                                                                         ControlForm.Tnstar.Text = "2"
                                                                                     End Sub) _
              .Upon(Function() ControlForm.Command_Start.Visible, Sub() ControlForm.Command_Start.PerformClick()) _
              .Upon(Function() Message() = "Perform Simulation ?", Sub() again = New Snapshot()) _
              .LeaveUpon(Function() True)
        script.Run(Begin("Tnring=10", "Tnstar=401"))
        Assert.Equal("Too many Stars for mass calc (max 4000) 4010", tooMany("Form1.LMesg1"))
        Assert.True(tooMany.Shown("Form1.Command_Start"))
        ' When the refusal comes, the table row is still empty.
        Assert.Equal("", tooMany.Row(1))
        Assert.Equal(" 20", again("Form1.Ttotstar"))

        Dim forTable As Snapshot = Nothing, edited As Snapshot = Nothing
        script = New Script()
        script.Upon(Function() Message().StartsWith("Too many Stars for simulation"), Sub()
                                                                                          forTable = New Snapshot()
                                                                                          ControlForm.Tnstar.Text = "4"
                                                                                      End Sub) _
              .Upon(Function() ControlForm.Command_Start.Visible, Sub() edited = New Snapshot()) _
              .LeaveUpon(Function() True)
        ' 2 × 501 = 1002 stars pass the mass limit but exceed the simulation limit of 1000. The
        ' table is already written, and Start is hidden at that point.
        script.Run(Begin("Tnring=2", "Tnstar=501"))
        Assert.Equal("Too many Stars for simulation (max 1000) 1002", forTable("Form1.LMesg1"))
        Assert.False(forTable.Shown("Form1.Command_Start"))
        Assert.Equal(2, forTable.Columns(3)(0))
        Assert.Equal("Start", edited("Form1.Command_Start"))
        Assert.False(edited.Shown("Form1.Command_Continue"))

        ' Start writes the curve back, which resets C6 to 3 for a new curve; the second Start keeps 1000.
        Dim tooLow As Snapshot = Nothing
        script = New Script()
        ' The C6 value is typed only after the table is shown, so the second Start reads 1000 and
        ' then reports the mass as too low.
        script.Upon(Function() Message() = "Perform Simulation ?", Sub() ControlForm.TC4.Text = "1000") _
              .Upon(Function() ControlForm.Command_Start.Text = "Start", Sub() ControlForm.Command_Start.PerformClick()) _
              .Upon(Function() Message().StartsWith("Total mass"), Sub() tooLow = New Snapshot()) _
              .LeaveUpon(Function() True)
        script.Run(Begin("Tcurve=6", "TEdisk=10"))
        Assert.Equal("Total mass Galaxy too low =  0", tooLow("Form1.LMesg1"))
        Assert.False(tooLow.Shown("Form1.Command_Start"))
    End Sub

    <Fact>
    Sub NoAsksForModificationAndStartReadsTheSettingsAgain()
        Dim asked As Snapshot = Nothing, again As Snapshot = Nothing
        Dim script As New Script()
        ' Continue at "Perform Simulation ?" is No, which leads to "Make Modification ?".
        script.Upon(Function() Message() = "Perform Simulation ?", Sub() ControlForm.Command_Continue.PerformClick()) _
              .Upon(Function() Message() = "Make Modification ?", Sub()
                                                                       asked = New Snapshot()
                                                                       ' 2 rings × 4 stars = 8, and the new table starts
                                                                       ' from the changed settings.
                                                                       ControlForm.Tnring.Text = "2"
                                                                       ControlForm.Command_Start.PerformClick()
                                                                   End Sub) _
              .Upon(Function() Message() = "Perform Simulation ?", Sub() again = New Snapshot()) _
              .LeaveUpon(Function() True)
        script.Run(Begin())
        Assert.Equal("Start", asked("Form1.Command_Start"))
        Assert.Equal(" 8", again("Form1.Ttotstar"))
        Assert.Equal(2, again.Columns(3)(0))
        Assert.StartsWith("r sun", again.Row(4))
    End Sub

    ''' <summary>End at a wait ends the program: the real program, clicked on the display.</summary>
    <Fact>
    Sub EndEndsTheProgram()
        ' The program is launched from its own assembly file, so End can stop it without stopping
        ' the tests.
        AssertEndEndsTheProgram(GetType(Form1).Assembly.Location)
    End Sub

End Class
