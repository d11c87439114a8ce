Imports System
#If DEBUG Then
Imports Microsoft.VisualBasic.FileIO
#End If
Imports Microsoft.VisualBasic.Devices

Partial Module Module1


    '-------------------------------------------------------------------------------
    'Runge Kutta section
    'code distributed unpacked to spread the computations over successive passes
    'variables used: kax0,kax1,kax2,kax3,kay0,kay1,kay2,kay3
    'kbx0,kbx1,kbx2,kbx3,kby0,kby1,kby2,kby3, vx0,vx1,vy0,vy1
    'x0,x1,y0,y0,m,sdt
    '-------------------------------------------------------------------------------
    'this method computes the (generalized) accelerations
    'caution: the program that follows is not protected against bodies with
    'the same position, i.e. dist=0, since in balanced models stars may
    'coincide with the center of the galaxy
    Sub METHODE2(ByVal mybitmap As Object)
        'this method computes the accelerations willbe used in a Runge Kutta procedure

        sdt = 0 'cumulative time covered by run

        Dim m1, m2 As Object
        Dim dx, dy, dxy, dist, amod, aa As Object

        Dim tstart As Object = Timer

        Dim elapsed As Object
        Dim ttnow As Object
        ' timelast starts at 0, so the first cycle always redraws.
        Dim timelast As Object = 0
        Dim counter As Integer = 0

        Dim cvalues As String

        Form2.Tcycle.Text = counter
        '*******************************************************************
        '*******************************************************************
        'start DO loop
NextCycle:
        ' sdt grows by dt once per cycle and drives the displayed rotation angle.
        sdt = sdt + dt

        amax = 0

        'reset all transfer variables

        Locate(1, 1)

        ' The acceleration passes below only add to these arrays, so every stage array must be
        ' cleared at the start of each cycle or the previous step's sums would carry over.
        For m1 = istart To totstar
            kax0(m1) = 0
            kay0(m1) = 0
            kax1(m1) = 0
            kay1(m1) = 0
            kax2(m1) = 0
            kay2(m1) = 0
            kax3(m1) = 0
            kay3(m1) = 0

            kbx0(m1) = 0
            kby0(m1) = 0
            kbx1(m1) = 0
            kby1(m1) = 0
            kbx2(m1) = 0
            kby2(m1) = 0
            kbx3(m1) = 0
            kby3(m1) = 0
        Next

        'computations of the necessary variable for k0
        'changes in acceleration k0

        For m1 = istart To totstar
            For m2 = istart To totstar
                If m1 <> m2 Then
                    dx = x0(m1) - x0(m2)
                    dy = y0(m1) - y0(m2)
                    dxy = dx * dx + dy * dy
                    dist = Math.Sqrt(dxy)
                    ' This is the acceleration of star m2 toward star m1, so it uses m1's mass. dx
                    ' points from m2 to m1, so adding amod*dx/dist pulls m2 toward m1.
                    amod = G * m(m1) / dxy
                    'modified gravity test
                    ' ********** change from 0004 2010
                    If mond = 1 Then
                        ' The weak-field variant replaces amod by the square root of amod*monda0.
                        ' For example, amod=4 with monda0=1 gives 2. The sign branch keeps the
                        ' sign when the product is negative.
                        aa = amod * monda0 'location of line mond=1
                        If aa > 0 Then
                            amod = Math.Sqrt(aa)
                        Else
                            amod = -Math.Sqrt(-aa)
                        End If
                    End If
                    ' ********** change from 0004 2010

                    kax0(m2) = kax0(m2) + h * amod * dx / dist
                    kay0(m2) = kay0(m2) + h * amod * dy / dist

                End If
            Next
        Next

        'preparation of the change of position at variations k0 of v

        For m1 = istart To totstar
            kbx0(m1) = h * vx0(m1)
            kby0(m1) = h * vy0(m1)
        Next

        'updating variables used for changes in k1

        For m1 = istart To totstar
            For m2 = istart To totstar
                If m1 <> m2 Then
                    ' The k1 stage evaluates the forces at the midpoint positions, that is, half
                    ' of the k0 position increment.
                    dx = x0(m1) + kbx0(m1) / 2 - x0(m2) - kbx0(m2) / 2
                    dy = y0(m1) + kby0(m1) / 2 - y0(m2) - kby0(m2) / 2
                    dxy = dx * dx + dy * dy
                    dist = Math.Sqrt(dxy)
                    amod = G * m(m1) / dxy
                    ' amax is only updated in the k1 and k3 passes, and it holds the Newtonian
                    ' value before the weak-field change.
                    If amod > amax Then amax = amod
                    ' ********** change from 0004 2010
                    If mond = 1 Then
                        aa = amod * monda0 'location of line mond=1
                        If aa > 0 Then
                            amod = Math.Sqrt(aa)
                        Else
                            amod = -Math.Sqrt(-aa)
                        End If
                    End If
                    ' ********** change from 0004 2010

                    kax1(m2) = kax1(m2) + h * amod * dx / dist
                    kay1(m2) = kay1(m2) + h * amod * dy / dist

                End If
            Next
        Next

        'preparation of the change of position at variations k1 of v
        For m1 = istart To totstar
            ' The position increment for this stage uses the velocity advanced by half of the
            ' previous velocity stage. It must run after the kax0 pass is complete.
            kbx1(m1) = h * (vx0(m1) + kax0(m1) / 2)
            kby1(m1) = h * (vy0(m1) + kay0(m1) / 2)
        Next

        'updating variables used for changes in k2

        For m1 = istart To totstar
            For m2 = istart To totstar
                If m1 <> m2 Then
                    dx = x0(m1) + kbx1(m1) / 2 - x0(m2) - kbx1(m2) / 2
                    dy = y0(m1) + kby1(m1) / 2 - y0(m2) - kby1(m2) / 2
                    dxy = dx * dx + dy * dy
                    dist = Math.Sqrt(dxy)
                    amod = G * m(m1) / dxy
                    ' ********** change from 0004 2010
                    If mond = 1 Then
                        aa = amod * monda0 'location of line mond=1
                        If aa > 0 Then
                            amod = Math.Sqrt(aa)
                        Else
                            amod = -Math.Sqrt(-aa)
                        End If
                    End If
                    ' ********** change from 0004 2010
                    kax2(m2) = kax2(m2) + h * amod * dx / dist
                    kay2(m2) = kay2(m2) + h * amod * dy / dist
                End If
            Next
        Next

        'preparation of the change of position at variations k2 of v

        For m1 = istart To totstar
            kbx2(m1) = h * (vx0(m1) + kax1(m1) / 2)
            kby2(m1) = h * (vy0(m1) + kay1(m1) / 2)
        Next

        'updating variables used for changes in k3

        For m1 = istart To totstar
            For m2 = istart To totstar
                If m1 <> m2 Then
                    ' k3 uses the full k2 increment, not half, which matches the end-of-step
                    ' evaluation of classical Runge-Kutta.
                    dx = x0(m1) + kbx2(m1) - x0(m2) - kbx2(m2)
                    dy = y0(m1) + kby2(m1) - y0(m2) - kby2(m2)
                    dxy = dx * dx + dy * dy
                    dist = Math.Sqrt(dxy)
                    amod = G * m(m1) / dxy
                    If amod > amax Then amax = amod
                    ' ********** change from 0004 2010
                    If mond = 1 Then
                        aa = amod * monda0 'location of line mond=1
                        If aa > 0 Then
                            amod = Math.Sqrt(aa)
                        Else
                            amod = -Math.Sqrt(-aa)
                        End If
                    End If
                    ' ********** change from 0004 2010
                    kax3(m2) = kax3(m2) + h * amod * dx / dist
                    kay3(m2) = kay3(m2) + h * amod * dy / dist
                End If
            Next
        Next

        'preparation of the change of position at variations k3 of v

        For m1 = istart To totstar
            kbx3(m1) = h * (vx0(m1) + kax2(m1))
            kby3(m1) = h * (vy0(m1) + kay2(m1))
        Next

        'calculate the new positions after k0,k1,k2, and k3
        '*** kaxi are actually the k0,k1,k2 and k3 of the error control procedure
        For m1 = istart To totstar
            ' The stages are weighted 1,2,2,1 over 6. Equal stage values of 0.3 give a change of
            ' 0.3.
            vx1(m1) = vx0(m1) + (kax0(m1) + 2 * kax1(m1) + 2 * kax2(m1) + kax3(m1)) / 6
            vy1(m1) = vy0(m1) + (kay0(m1) + 2 * kay1(m1) + 2 * kay2(m1) + kay3(m1)) / 6
        Next

        For m1 = istart To totstar
            x1(m1) = x0(m1) + (kbx0(m1) + 2 * kbx1(m1) + 2 * kbx2(m1) + kbx3(m1)) / 6
            y1(m1) = y0(m1) + (kby0(m1) + 2 * kby1(m1) + 2 * kby2(m1) + kby3(m1)) / 6
        Next

        'define the new positions and velocities as the old ones
        For m1 = istart To totstar
            ' The new state is copied back only after every stage has finished, so all stars were
            ' evaluated from the same old state.
            x0(m1) = x1(m1)
            y0(m1) = y1(m1)
            vx0(m1) = vx1(m1)
            vy0(m1) = vy1(m1)

        Next

        'repeat orbits 

        ttnow = Timer
        elapsed = ttnow - tstart
        '////////////////////////////////////////////////////////////////////////////
        ' ********** changed from 0003 2010
        If ttnow > timelast + 0.5 Then
            'refresh screen less often (change from 0003.2010)
            timelast = ttnow
            Call DISPLAY0(mybitmap)  '0003 april 2010
            If trace_pp = 0 Then Call DISPLAY2()
            Form2.PictureBox1.Image = mybitmap  '(change from 0003.2010) '0003 april 2010
            ' Angle in degrees is sdt*360/trev, truncated to two decimals. For example, sdt equal
            ' to a quarter of trev shows 90.
            cvalues = Str((Int(sdt * 360 * 100 / trev)) / 100)

            Form2.TAngle.Text = cvalues
        End If
        ' ********** changed from 0003 2010
        counter = counter + 1 'cycles
        Form2.Tcycle.Text = counter
        ' The running time is truncated to tenths: a time of 12.37 shows 12.3.
        Form2.Ttime.Text = Str((Int(elapsed * 10)) / 10) ' running time
        '////////////////////////////////////////////////////////////////////////////
        System.Windows.Forms.Application.DoEvents()     ' allow the user to input "end" (STOP)
        ' End terminates the whole application at once.
        If Inkey = "End" Then End
        ' counter keeps counting after a continue, so the target pause fires only once.
        If Inkey = "Stop" Or counter = target Then
            '////////////////////////////////////////////////////////////////////
            Inkey = ""
            Form1.Command_End.Text = "End"
            Form1.Command_Start.Visible = True
            Form1.Command_Continue.Visible = True
            Form1.LMesg1.Text = "Continue ?"
            ' This wait polls the user interface until a button sets Inkey or initc.
            Do
                System.Windows.Forms.Application.DoEvents()     ' allow the user to select Continue
                If initc = 1 Then
                    ' The user has activated the Break/Continue button
                    If Form1.Command_Start.Text <> "Start" Then Form1.Command_Start.Text = "Start"
                    Form1.Command_Continue.Visible = False
                    Form1.LMesg1.Text = ""
                    Exit Sub
                End If
            Loop While Inkey = ""
            ' Restore "Usual" button values
            Form1.LMesg1.Text = ""
            Form1.Command_Start.Visible = False
            Form1.Command_Continue.Visible = False
            Form1.Command_End.Text = "Stop"
            If Inkey = "End" Then
                Exit Sub
            ElseIf Inkey = "No" Then
                Exit Sub
            ElseIf Inkey = "Yes" Then
                ' Yes resumes without resetting sdt, counter or tstart, so the totals include the
                ' time spent paused.
                GoTo NextCycle
            Else
                Exit Sub
            End If
            '////////////////////////////////////////////////////////////////////
        End If
        '///////////////////////////////////////////////////////////////////////////

        GoTo NextCycle
    End Sub

End Module
