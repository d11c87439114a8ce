' Runs a gravity simulation of stars stored ring by ring, stepping each star with semi-implicit
' Euler and showing the result as plotted points and as text rows. METHODE1 sums the pairwise
' accelerations itself, while METHODE1_PP hands each step to PROC1. Both then copy the new
' x1/y1/vx1/vy1 arrays back into x0/y0/vx0/vy0 for the next cycle. At most about every half second
' they redraw through DISPLAY0, and through DISPLAY2 when trace_pp is 0. The public fields below
' must be set before a run, and the loops react to Inkey and initc, which are polled through
' DoEvents.
Partial Module Module1
    Public trev, totstar, nstar As Object
    Public G As Object
    Public dt As Object
    Public dmax As Object
    Public mulx, nring As Object
    ''' <summary>
    ''' First star index that is simulated and drawn: 0 includes the reference star 0 and 1 leaves
    ''' it out.
    ''' </summary>
    Public istart As Object
    ''' <summary>
    ''' Simulated time, reset to 0 at each run start and raised by dt each cycle. The displayed
    ''' angle is sdt*360/trev.
    ''' </summary>
    Public sdt As Object
    Public isun As Object
    Public centerx, centery As Object
    Public mond As Object  ' = 0 or 1 : no mond
    Public monda0 As Object ' MOND accel.
    ''' <summary>
    ''' Reset to 0 each cycle; in METHODE1 it ends the cycle holding the largest Newtonian
    ''' acceleration, taken before any MOND change.
    ''' </summary>
    Public amax As Object ' maximal accel.

    Public Sub DISPLAY0(ByVal mybitmap As Object)  ' used for the PP methode
        Dim index, iring, ks, i, ikleur As Integer
        Dim ndisp As Integer
        ' Val gives 0 for empty or non-numeric text, so ndisp falls back to 1. Example: nstar 100,
        ' ndisp 10 gives ks 10, so every 10th star of a ring is drawn, in colour bands 0 to 9.
        ndisp = Val(Form2.Tndisp.Text)
        If ndisp = 0 Then ndisp = 1
        ks = Int(nstar / ndisp)
        If ks = 0 Then ks = ks + 1
        For i = istart To totstar
            ' Stars 1 to totstar are stored ring by ring, nstar per ring; index counts within the
            ' ring.
            iring = Int((i - 1) / nstar)
            index = i - iring * nstar - 1
            ikleur = Int(index / ks)
            ' For i = 0, Int floors -1/nstar to -1, so index becomes nstar-1 and is usually not a
            ' multiple of ks; the i = 0 test still draws star 0.
            If index Mod ks = 0 Or i = 0 Then Call DISPLAY(i, ikleur, mybitmap)
        Next i
    End Sub

    Public Sub DISPLAY(ByVal i, ByVal colourk, ByVal mybitmap) ' only valid for PP
        Dim x, y, icolour As Object
        ' Colours cycle through QB palette entries 1 to 15, for example colourk 16 gives 2. Entry
        ' 0 is kept for star 0.
        icolour = colourk Mod 15 + 1
        If i = 0 Then icolour = 0
        ' Positions are plotted relative to star 0, so it stays at centerx, centery. Screen y
        ' grows downward, so y is flipped.
        x = (x0(i) - x0(0)) * mulx / dmax + centerx
        y = centery - (y0(i) - y0(0)) * mulx / dmax
        Call Pset(x, y, QBcolor(icolour), mybitmap)
    End Sub

    Public Sub DISPLAY1(ByRef ind1 As Object, ByVal txt As Object)
        ' Writes to message slot ind1 and moves ind1 on, wrapping to 0 at nmesg, so repeated calls
        ' fill the rows in a circle.
        Call Form3Mesg(ind1, txt)  'txt on position
        ind1 = ind1 + 1
        If ind1 >= nmesg Then ind1 = 0
    End Sub

    Public Sub DISPLAY2() ' for PP only
        Dim j, seco As Object
        Dim r2, r, vr, vr2 As Double
        Dim i As Object
        Dim rowtext As String
        Dim j5 As Object, k As Object, fpi As Object
        Dim ii5 As Object
        Dim rr1, rrs As String
        Dim m2 As Object
        m2 = 0
        VBColor(Gray)
        Form1.Tsun.Text = Str(isun)
        ' Two decimals: Int(x*100)/100. Example: sdt = trev/4 gives 90.
        rrs = Str(Int(sdt * 360 * 100 / trev) / 100)
        rr1 = "# ring " & Form1.Tnring.Text & "    # star" & Form1.Tnstar.Text
        rr1 = rr1 & "    angle " & rrs
        seco = 0
        Call Form3Mesg(seco, rr1) 'txt on position
        If m2 = 1 Then GoTo Done
        j5 = nstar
        ' Rows per ring share the nmesg message slots, capped at nstar and at least 1. Example:
        ' nmesg 40, nring 4 gives 10 rows per ring.
        k = Int(nmesg / nring)
        If k >= nstar Then k = nstar
        If k = 0 Then k = 1
        fpi = 3
        seco = 1
        ' Star 0 gets its own row only when it is simulated. Row 0 already holds the header, so
        ' rows start at seco 1.
        If istart = 0 Then
            j = 0
            r2 = x1(j) * x1(j) + y1(j) * y1(j)
            r = Math.Sqrt(r2)
            vr2 = vx1(j) * vx1(j) + vy1(j) * vy1(j)
            vr = Math.Sqrt(vr2)
            rowtext = ""
            If m2 = 1 Then
                rr1 = ""
                Call USINGX(j, "####", rr1)
                rr1 = rr1 & " r "
                Call USINGX(r / lightyear1, "########.######", rr1)
                rr1 = rr1 & " v "
                Call USINGX(vr, "####.##", rr1)
            End If
            Call USINGX(j, "####", rowtext)
            ' The radius is divided by lightyear1; the speed is printed in the simulation's own
            ' units.
            Call USINGX(r / lightyear1, "#######.0000000000", rowtext)
            Call USINGX(vr, "#####.000000000000", rowtext)
            Call Form3Mesg(seco, rowtext) 'txt on position
            seco = seco + 1
            If seco = nmesg Then GoTo Done
        End If
        ' ii5 walks the first star of each ring (1, 1+nstar, ...), and the inner loop lists the
        ' first k stars of that ring until the slots run out.
        For ii5 = 1 To totstar Step j5
            For i = 0 To k - 1
                fpi = fpi + 1
                j = ii5 + i
                r2 = x1(j) * x1(j) + y1(j) * y1(j)
                r = Math.Sqrt(r2)
                vr2 = vx1(j) * vx1(j) + vy1(j) * vy1(j)
                vr = Math.Sqrt(vr2)
                If m2 = 1 Then Locate(Int(fpi), 1)
                rowtext = ""
                Call USINGX(j, "####", rowtext)
                Call USINGX(r / lightyear1, "#######.0000000000", rowtext)
                Call USINGX(vr, "#####.000000000000", rowtext)
                Call Form3Mesg(seco, rowtext) 'txt on position
                seco = seco + 1
                If seco = nmesg Then GoTo Done
            Next i
        Next ii5
Done:
    End Sub

    Public Sub METHODE1(ByVal mybitmap As Object)
        Dim ax, ay, r, r2 As Object
        Dim j, ii As Integer
        Dim tstart As Object
        Dim ss1 As String
        Dim counter As Integer
        Dim timelast As Object
        Dim dx, dy, a, t As Object
        sdt = 0
        ' Timer gives seconds since midnight, used only for the elapsed-time display and the
        ' refresh pacing.
        tstart = Timer
        Dim ttnow, elapsed As Object
        timelast = 0
        counter = 0
        Form2.Tcycle.Text = counter
        Do
            counter = counter + 1
            Form2.Tcycle.Text = counter
            sdt = sdt + dt
            ' j is the star being accelerated and ii runs over every source star. Both Do loops
            ' run at least once, so istart must not exceed totstar.
            j = istart
            amax = 0
            Locate(1, 1)
            Do
                ax = 0
                ay = 0
                ii = istart
                Do
                    ' A star skips itself, which would otherwise give r = 0.
                    If j <> ii Then
                        dx = x0(j) - x0(ii)
                        dy = y0(j) - y0(ii)
                        r2 = dx * dx + dy * dy
                        r = Math.Sqrt(r2)
                        ' Magnitude G*m/r²; the lines below split it into components with the unit
                        ' vector dx/r, dy/r.
                        a = G * m(ii) / r2
                        If a > amax Then amax = a
                        If mond = 1 Then
                            ' MOND swaps a for sqrt(a*a0) and keeps the sign. Example: a = 1E-12,
                            ' monda0 = 1E-10 gives 1E-11.
                            t = a * monda0
                            If t > 0 Then a = Math.Sqrt(t) Else a = -Math.Sqrt(-t)
                        End If
                        ax = ax + a * dx / r
                        ay = ay + a * dy / r
                    End If
                    ii = ii + 1
                Loop While ii <= totstar
                ' Velocity is updated first and the new velocity moves the position (semi-implicit
                ' Euler). The minus sign is needed because dx, dy point from the source ii toward
                ' star j.
                vx1(j) = vx0(j) - ax * dt
                vy1(j) = vy0(j) - ay * dt
                x1(j) = x0(j) + vx1(j) * dt
                y1(j) = y0(j) + vy1(j) * dt
                j = j + 1
            Loop While j <= totstar
            ttnow = Timer
            elapsed = ttnow - tstart
            ' timelast starts at 0, so the first cycle always redraws. DISPLAY0 plots the old x0
            ' positions, while DISPLAY2 lists the new x1 state, because the copy comes afterwards.
            If ttnow > timelast + 0.5 Then
                timelast = ttnow
                Call DISPLAY0(mybitmap)
                If trace_pp = 0 Then
                    Call DISPLAY2()
                End If
                Form2.PictureBox1.Image = mybitmap
                ss1 = Str(Int(sdt * 360 * 100 / trev) / 100)
                Form2.TAngle.Text = ss1
            End If
            ' Int(elapsed*10)/10 keeps one decimal. Example: 3.47 s shows 3.4.
            Form2.Ttime.Text = Str(Int(elapsed * 10) / 10)
            ' The copy waits until every star has its new values, so within a cycle each star
            ' feels the others at their old positions.
            For j = istart To totstar
                x0(j) = x1(j)
                y0(j) = y1(j)
                vx0(j) = vx1(j)
                vy0(j) = vy1(j)
            Next j
            ' DoEvents lets the form buttons run their handlers and set Inkey or initc during the
            ' run.
            System.Windows.Forms.Application.DoEvents()
            ' "End" ends the whole application at once.
            If Inkey = "End" Then End ' stop
            ' counter keeps counting after a pause, so target only stops the run once.
            If Inkey = "Stop" Or counter = target Then
                Inkey = ""
                Form1.Command_End.Text = "End"
                Form1.Command_Start.Visible = True
                Form1.Command_Continue.Visible = True
                Form1.LMesg1.Text = "Continue ?"
                ' Pauses by pumping events until a button sets Inkey. If initc becomes 1, the run
                ' is abandoned through LeaveRun instead.
                Do
                    System.Windows.Forms.Application.DoEvents()
                    If initc = 1 Then
                        If Form1.Command_Start.Text <> "Start" Then _
                           Form1.Command_Start.Text = "Start"
                        Form1.Command_Continue.Visible = False
                        Form1.LMesg1.Text = ""
                        GoTo LeaveRun
                    End If
                Loop Until Inkey <> ""
                Form1.LMesg1.Text = ""
                Form1.Command_Start.Visible = False
                Form1.Command_Continue.Visible = False
                Form1.Command_End.Text = "Stop"
                ' "End" or "No" leaves the run loop; any other Inkey value resumes stepping.
                If Inkey = "End" Then Exit Do
                If Inkey = "No" Then Exit Do
            End If
        Loop
LeaveRun:
    End Sub

    Public Sub METHODE1_PP(ByVal mybitmap As Object)
        Dim j As Integer
        Dim tstart As Object
        Dim ss1 As String
        Dim counter As Integer
        Dim timelast As Object
        sdt = 0
        tstart = Timer
        Dim ttnow, elapsed As Object
        timelast = 0
        counter = 0
        Form2.Tcycle.Text = counter
        Do
            counter = counter + 1
            Form2.Tcycle.Text = counter
            sdt = sdt + dt
            j = istart
            amax = 0
            Locate(1, 1)
            ' Only x1, y1, vx1 and vy1 are copied forward afterwards, so PROC1's step must leave
            ' the new state in those arrays.
            Call PROC1()
            ttnow = Timer
            elapsed = ttnow - tstart
            If ttnow > timelast + 0.5 Then
                timelast = ttnow
                Call DISPLAY0(mybitmap)
                If trace_pp = 0 Then
                    Call DISPLAY2()
                End If
                Form2.PictureBox1.Image = mybitmap
                ss1 = Str(Int(sdt * 360 * 100 / trev) / 100)
                Form2.TAngle.Text = ss1
            End If
            For j = istart To totstar
                x0(j) = x1(j)
                y0(j) = y1(j)
                vx0(j) = vx1(j)
                vy0(j) = vy1(j)
            Next j
            ' Here the time is shown after the copy, unlike METHODE1, but it uses the same
            ' one-decimal truncation.
            Form2.Ttime.Text = Str(Int(elapsed * 10) / 10)
            System.Windows.Forms.Application.DoEvents()
            If Inkey = "End" Then End ' stop
            If Inkey = "Stop" Or counter = target Then
                Inkey = ""
                Form1.Command_End.Text = "End"
                Form1.Command_Start.Visible = True
                Form1.Command_Continue.Visible = True
                Form1.LMesg1.Text = "Continue ?"
                Do
                    System.Windows.Forms.Application.DoEvents()
                    If initc = 1 Then
                        If Form1.Command_Start.Text <> "Start" Then _
                           Form1.Command_Start.Text = "Start"
                        Form1.Command_Continue.Visible = False
                        Form1.LMesg1.Text = ""
                        GoTo LeaveRun
                    End If
                Loop Until Inkey <> ""
                Form1.LMesg1.Text = ""
                Form1.Command_Start.Visible = False
                Form1.Command_Continue.Visible = False
                Form1.Command_End.Text = "Stop"
                If Inkey = "End" Then Exit Do
                If Inkey = "No" Then Exit Do
            End If
        Loop
LeaveRun:
        ' Runs on every exit path, whether the pause loop was left by "End" or "No" or abandoned
        ' through initc. Afterwards np is shown on Form4.
        Call Cancel(0)
        Form4.Tnp.Text = np
    End Sub

End Module
