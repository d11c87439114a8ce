''' <summary>
''' Steps a two-dimensional many-body gravity simulation, splitting the stars among up to four
''' worker slots. Slot p takes every np-th star, starting at istart + p - 1. MainPP reads the trace
''' flag and the requested slot count from Form1 and clamps the count. Assign then starts one of
''' Form4's background workers for each slot from 2 up to that count, while slot 1 runs on the
''' calling thread. PROC1 and PROC2 run slot 1's share of one step, either a first-order update or a
''' Runge-Kutta update, then pump messages until every slot's state2 entry reads FinishedSt. The
''' Runge-Kutta routines share the increment and position arrays, so they meet at numbered
''' Synchronisation barriers before reading other slots' values.
''' </summary>
Module Module2
    ''' <summary>
    ''' Upper bound on worker slots; the arrays below are declared 0 to npmax, but the code here
    ''' only uses indices 1 to npmax.
    ''' </summary>
    Private Const npmax = 4

    Public nnin(npmax) As Integer
    ''' <summary>
    ''' np is the number of slots currently dividing the stars and is the stride of every star loop;
    ''' npreq is the clamped count read from the form.
    ''' </summary>
    Public np, npreq As Integer
    ''' <summary>
    ''' A value of 1 turns on the DISPLAY1 trace messages; any other value keeps them off.
    ''' </summary>
    Public trace_pp As Integer
    ''' <summary>
    ''' Per-slot running totals of stars handled; each Methode routine adds to its own entry,
    ''' Synchronisation prints it in traces, and MainPP clears it.
    ''' </summary>
    Public nnout(npmax) As Single
    ''' <summary>
    ''' Slot states kept in state1 and state2: the code here writes StartSt and CancelSt to state1,
    ''' and ActiveSt, FinishedSt and Endst to state2.
    ''' </summary>
    Public Const StartSt = 1
    Public Const ActiveSt = 2
    Public Const FinishedSt = 3
    Public Const CancelSt = 4
    Public Const Endst = 5

    Public Sub MainPP()
        np = 1
        ' Val reads only a leading number, so text that does not begin with one gives 0, which
        ' means tracing off here and no slots below.
        trace_pp = Val(Form1.TPPtrace.Text)
        npreq = Val(Form1.TNproc.Text)
        ' A negative count runs alone, and more than npmax workers run as npmax.
        If npreq < 0 Then npreq = 0
        If npreq > npmax Then npreq = npmax
        ' When no slots are requested, tracing is forced off whatever the form said.
        If npreq = 0 Then trace_pp = 0
        ' np was just set to 1 and Assign compares against it, so workers are started only when
        ' two or more slots are requested.
        Assign(npreq)
        Dim i As Integer

        ' Counters and both barrier arrays are cleared for all four slots, not just the requested
        ' ones, because Synchronisation sums all four entries; a slot left nonzero from an earlier
        ' run would keep that sum from matching.
        For i = 1 To npmax
            nnout(i) = 0
        Next i
        For i = 1 To npmax
            sync0(i) = 0
        Next i
        For i = 1 To npmax
            sync1(i) = 0
        Next i

        ' By now Assign has set np to the clamped count, so Form4 shows the two side by side.
        Form4.Tnp.Text = np
        Form4.TNproc.Text = npreq
        Form4.Monitor()

    End Sub

    ''' <summary>
    ''' Per-slot start and cancel flags: PROC1 and PROC2 set StartSt and Cancel sets CancelSt.
    ''' </summary>
    Public state1(npmax) As Integer
    ''' <summary>
    ''' Per-slot progress; PROC1 and PROC2 spin on these entries until each one reads FinishedSt.
    ''' </summary>
    Public state2(npmax) As Integer

    ''' <summary>
    ''' Barrier counters, one entry per slot: Synchronisation stores even stage numbers in sync0 and
    ''' odd ones in sync1.
    ''' </summary>
    Public sync0(npmax) As Integer
    Public sync1(npmax) As Integer
    Public syncarray(10) As Integer
    ''' <summary>
    ''' Slot count that Assign recorded for each slot it handled; PROC2 prints npl(1) in its trace.
    ''' </summary>
    Public npl(npmax) As Integer


    ''' <summary>
    ''' Raises the slot count to npreq1. When it exceeds np, slot 1 is only recorded, because it
    ''' runs on the calling thread. Slots 2, 3 and 4 are started on Form4's BackgroundWorker1, 2 and
    ''' 3, each getting its slot number as the argument. np takes npreq1 in every case, so an equal
    ''' or smaller count just lowers np and leaves running workers alone.
    ''' </summary>
    Private Sub Assign(npreq1)
        Dim msg As String
        Dim i As Object


        If trace_pp = 1 Then
            msg = "Assign np " & Str(np) & " npreq" & Str(npreq1)
            If trace_pp = 1 Then DISPLAY1(indd1, msg)
        End If


        ' Any count above 4 falls outside every Case below; MainPP's clamp keeps npreq1 at or
        ' below npmax.
        If npreq1 > np Then
            For i = 1 To npreq1
                msg = ""
                ' DoEvents before and after each launch lets the form process messages between
                ' worker starts.
                System.Windows.Forms.Application.DoEvents()
                Select Case i
                    Case 1
                        npl(i) = npreq1

                        If trace_pp = 1 Then msg = "Assign " & Str(i)

                    Case 2
                        npl(i) = npreq1
                        ' RunWorkerAsync throws when the worker is still busy, so calling Assign
                        ' again while slot 2 is running fails at this line.
                        Form4.BackgroundWorker1.RunWorkerAsync(i)
                        If trace_pp = 1 Then msg = "Assign " & Str(i)

                    Case 3
                        npl(i) = npreq1
                        Form4.BackgroundWorker2.RunWorkerAsync(i)
                        If trace_pp = 1 Then msg = "Assign " & Str(i)

                    Case 4
                        npl(i) = npreq1
                        Form4.BackgroundWorker3.RunWorkerAsync(i)
                        If trace_pp = 1 Then msg = "Assign " & Str(i)

                End Select
                If msg <> "" Then
                    If trace_pp = 1 Then DISPLAY1(indd1, msg)
                End If
                System.Windows.Forms.Application.DoEvents()
            Next i

        End If
        np = npreq1

        If trace_pp = 1 Then
            msg = "Assign np " & Str(np) & " npreq1" & Str(npreq1)
            If trace_pp = 1 Then DISPLAY1(indd1, msg)
        End If

        Form4.Tnp.Text = Str(np)


    End Sub

    ''' <summary>
    ''' Lowers the slot count to npreq1. When it is below np, every slot from 1 up to the old np
    ''' gets CancelSt in state1, not only the slots above npreq1. np and the Form4 display take
    ''' npreq1 even when it is not lower.
    ''' </summary>
    Public Sub Cancel(npreq1)
        Dim msg As String
        Dim i As Integer


        If trace_pp = 1 Then
            msg = "Cancel   np " & Str(np) & Str(npreq1)
            If trace_pp = 1 Then DISPLAY1(indd1, msg)
        End If

        If npreq1 < np Then 'Kill lower numbered processes first
            For i = 1 To np
                msg = ""
                System.Windows.Forms.Application.DoEvents()

                Select Case i
                    Case 1
                        state1(i) = CancelSt
                        If trace_pp = 1 Then msg = "Cancel " & Str(i)

                    Case 2
                        state1(i) = CancelSt
                        If trace_pp = 1 Then msg = "Cancel " & Str(i)

                    Case 3
                        state1(i) = CancelSt
                        If trace_pp = 1 Then msg = "Cancel " & Str(i)

                    Case 4
                        state1(i) = CancelSt
                        If trace_pp = 1 Then msg = "Cancel " & Str(i)

                End Select
                If msg <> "" Then
                    If trace_pp = 1 Then DISPLAY1(indd1, msg)
                End If

            Next i

        End If
        ' From here on every Methode routine strides by the new np.
        np = npreq1

        ' Slot 1 runs on this thread, so it is marked Endst directly and its cancel flag in state1
        ' is cleared again.
        state2(1) = Endst
        state1(1) = 0


        Form4.Tnp.Text = Str(np)
    End Sub

''' <summary>
''' Runs one first-order step. It flags slots 1 to np with StartSt and clears their state2, makes
''' slot 1 active, does slot 1's share in Methode_1_PP1, then marks slot 1 finished and waits. Code
''' here sets FinishedSt only for slot 1, so the wait ends only once each other slot up to np
''' reports it.
''' </summary>
Public Sub PROC1()


    For i = 1 To np
        state1(i) = StartSt
        state2(i) = 0
    Next i
    For i = 1 To 10
        syncarray(i) = 0
    Next i
    ' Slot 1 is made active at once and its StartSt flag cleared, because it runs below on this
    ' thread.
    state2(1) = ActiveSt
    state1(1) = 0
    Form4.TBstate11.Text = Str(state1(1))
    Form4.Monitor()


    ' This pass writes only x1, y1, vx1 and vy1; PROC1 does not copy them back into x0, y0, vx0
    ' and vy0.
    Methode_1_PP1()

    state2(1) = FinishedSt

    ' Slots are checked in order, and each inner loop blocks until that slot is done, so the whole
    ' wait lasts as long as the slowest slot.
    For i = 1 To np
        Do
            System.Windows.Forms.Application.DoEvents()
        Loop While state2(i) <> FinishedSt
    Next i

    Form4.Monitor()
End Sub

''' <summary>
''' Same start, run and wait sequence as PROC1, but for the Runge-Kutta pass Methode_2_PP1. That
''' routine meets the other slots at Synchronisation barriers and copies the new state back into x0,
''' y0, vx0 and vy0 itself.
''' </summary>
Public Sub PROC2()


    Dim msg As String


    For i = 1 To np
        state1(i) = StartSt
        state2(i) = 0
    Next i
    state2(1) = ActiveSt
    state1(1) = 0
    Form4.TBstate11.Text = Str(state1(1))
    Form4.Monitor()

    ' The trace shows np, the slot count Assign stored in npl(1), and slot 1's state1, which is 0
    ' by this point.
    If trace_pp = 1 Then
        msg = " BackgroundWorker0" & "  np" & Str(np) & " " & Str(npl(1)) & " " & "state" & Str(state1(1))
        DISPLAY1(indd1, msg)
    End If


    Methode_2_PP1()


    state2(1) = FinishedSt

    For i = 1 To np
        Do
            System.Windows.Forms.Application.DoEvents()
        Loop While state2(i) <> FinishedSt
    Next i

    Form4.Monitor()
End Sub


' ***************************************************************************************************
    Public Sub Methode_1_PP1()

        ' Worker 1's stars are istart, istart + np, istart + 2*np, and so on. With istart = 1, np
        ' = 4 and totstar = 10, worker 1 takes 1, 5 and 9 and worker 4 takes 4 and 8.
        Dim lim1 As Integer = istart
        ' For each of its stars, slot 1 sums the pull of every other star from istart to totstar
        ' into axsum and aysum. It then updates the velocity by dt and moves the star with that
        ' new velocity. Only x0, y0, vx0, vy0 and m are read, and only this slot's entries of x1,
        ' y1, vx1 and vy1 are written, so all slots read the same start-of-step positions.
        amax = 0
        Dim i As Integer
        ' Counts the stars this slot handles; the total is added to nnout(1) at the end.
        Dim n As Integer = 0

        ' Both loops test at the bottom, so each body runs once before any check; lim1 is expected
        ' to start at or below totstar.
        Do
            Dim axsum As Object = 0
            Dim aysum As Object = 0

            i = istart
            n = n + 1
            Do
                ' Skips the star itself, where dx and dy are 0 and r2 would be 0.
                If lim1 <> i Then
                    Dim dx = x0(lim1) - x0(i)
                    Dim dy = y0(lim1) - y0(i)
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    ' Pull per unit mass from star i, G*m(i)/r2, taken before any MOND change.
                    Dim a = G * m(i) / r2
                    ' amax keeps the largest pull seen in this pass, measured before the MOND
                    ' change below.
                    If a > amax Then amax = a
                    ' With mond = 1 the magnitude becomes the square root of a*monda0 and keeps
                    ' that product's sign; for example, a = 4 and monda0 = 1 give 2, and a product
                    ' of 0 gives 0.
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    ' dx/r and dy/r form the unit vector from star i toward this star, so axsum
                    ' and aysum point away from the other stars and are subtracted below.
                    axsum = axsum + (a * dx) / r
                    aysum = aysum + (a * dy) / r
                End If
                i = i + 1
            Loop While i <= totstar

            ' Example: this star at (0,0) and one star at (2,0) with G*m = 4 give dx = -2, r2 = 4,
            ' a = 1 and axsum = -1. Then vx1 = vx0 + dt, so the star speeds up toward x = 2.
            vx1(lim1) = vx0(lim1) - axsum * dt
            vy1(lim1) = vy0(lim1) - aysum * dt


            ' Position moves with the new velocity vx1, not vx0, so each star's velocity is
            ' updated first and its position second.
            x1(lim1) = x0(lim1) + vx1(lim1) * dt
            y1(lim1) = y0(lim1) + vy1(lim1) * dt

            lim1 = lim1 + np
        Loop While lim1 <= totstar
        ' nnout is only added to here; MainPP resets it.
        nnout(1) = nnout(1) + n
    End Sub
    '***************************************************************************************************
    Public Sub Methode_1_PP2()

        ' Slot 2's copy of Methode_1_PP1: it starts one star later, at istart + 1, and adds its
        ' count to nnout(2). The physics and the stride np are the same.
        Dim lim1 As Integer = istart + 1
        amax = 0
        Dim i As Integer
        Dim n As Integer = 0

        Do
            Dim axsum As Object = 0
            Dim aysum As Object = 0

            ' The inner loop still covers all stars from istart, not just this slot's, because
            ' every star pulls on this one.
            i = istart
            n = n + 1
            Do
                If lim1 <> i Then
                    Dim dx = x0(lim1) - x0(i)
                    Dim dy = y0(lim1) - y0(i)
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(i) / r2
                    If a > amax Then amax = a
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    axsum = axsum + (a * dx) / r
                    aysum = aysum + (a * dy) / r
                End If
                i = i + 1
            Loop While i <= totstar

            ' Same sign rule as slot 1: axsum points away from the other stars, so it is
            ' subtracted.
            vx1(lim1) = vx0(lim1) - axsum * dt
            vy1(lim1) = vy0(lim1) - aysum * dt


            ' Writing only x1 and y1 leaves x0 and y0 unchanged for slot 1 and the other slots
            ' while they run.
            x1(lim1) = x0(lim1) + vx1(lim1) * dt
            y1(lim1) = y0(lim1) + vy1(lim1) * dt

            lim1 = lim1 + np
        Loop While lim1 <= totstar
        nnout(2) = nnout(2) + n
    End Sub
    '***************************************************************************************************
    Public Sub Methode_1_PP3()

        ' Slot 3's version, starting at istart + 2; with istart = 1, np = 4 and totstar = 10 it
        ' handles stars 3 and 7.
        Dim lim1 As Integer = istart + 2
        amax = 0
        Dim i As Integer
        Dim n As Integer = 0

        Do
            Dim axsum As Object = 0
            Dim aysum As Object = 0

            i = istart
            n = n + 1
            Do
                If lim1 <> i Then
                    Dim dx = x0(lim1) - x0(i)
                    Dim dy = y0(lim1) - y0(i)
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(i) / r2
                    ' amax is one shared value; each Methode routine sets it to 0 on entry and
                    ' raises it here.
                    If a > amax Then amax = a
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    axsum = axsum + (a * dx) / r
                    aysum = aysum + (a * dy) / r
                End If
                i = i + 1
            Loop While i <= totstar

            vx1(lim1) = vx0(lim1) - axsum * dt
            vy1(lim1) = vy0(lim1) - aysum * dt


            x1(lim1) = x0(lim1) + vx1(lim1) * dt
            y1(lim1) = y0(lim1) + vy1(lim1) * dt

            lim1 = lim1 + np
        Loop While lim1 <= totstar
        ' Adds this slot's star count to its own nnout entry only.
        nnout(3) = nnout(3) + n
    End Sub
    '***************************************************************************************************
    Public Sub Methode_1_PP4()

        ' Slot 4's version, starting at istart + 3. With np below 4, the stars from istart + 3
        ' onward already fall to the lower slots through their stride, so this share applies only
        ' when np is 4.
        Dim lim1 As Integer = istart + 3
        amax = 0
        Dim i As Integer
        Dim n As Integer = 0

        Do
            Dim axsum As Object = 0
            Dim aysum As Object = 0

            i = istart
            n = n + 1
            Do
                If lim1 <> i Then
                    Dim dx = x0(lim1) - x0(i)
                    Dim dy = y0(lim1) - y0(i)
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(i) / r2
                    If a > amax Then amax = a
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    axsum = axsum + (a * dx) / r
                    aysum = aysum + (a * dy) / r
                End If
                i = i + 1
            Loop While i <= totstar

            ' The pull sum uses the same sign rule as Methode_1_PP1, so it is subtracted from vx0
            ' and vy0.
            vx1(lim1) = vx0(lim1) - axsum * dt
            vy1(lim1) = vy0(lim1) - aysum * dt

            ' New position from the new velocity; x0 and y0 stay unchanged for the other slots.
            x1(lim1) = x0(lim1) + vx1(lim1) * dt
            y1(lim1) = y0(lim1) + vy1(lim1) * dt

            lim1 = lim1 + np
        Loop While lim1 <= totstar
        nnout(4) = nnout(4) + n
    End Sub
    '***************************************************************************************************
    Public Sub Methode_2_PP1()
        ' Slot 1's fourth-order Runge-Kutta step. In each of four passes, every own star k gets
        ' the pull of all stars l added into the ka arrays, which are velocity changes already
        ' scaled by h. The kb arrays, which are position changes, are then set from vx0 plus part
        ' of the previous ka. A Synchronisation barrier follows each pass, because the next pass
        ' reads kb for every star, including stars owned by other slots.
        Inkey = ""
        Dim lim1 As Integer = istart
        amax = 0
        Dim sum = 0
        Dim i, l As Integer
        ' Resets this slot's barrier entries so the step's first barrier counts from zero; MainPP
        ' cleared them before the first step.
        sync0(1) = 0
        sync1(1) = 0
        ' Clears the sixteen increment arrays for this slot's stars only, because the passes below
        ' add into the ka arrays rather than assigning them.
        For i = lim1 To totstar Step np
            kax0(i) = 0 : kay0(i) = 0 : kax1(i) = 0 : kay1(i) = 0
            kax2(i) = 0 : kay2(i) = 0 : kax3(i) = 0 : kay3(i) = 0

            kbx0(i) = 0 : kby0(i) = 0 : kbx1(i) = 0 : kby1(i) = 0
            kbx2(i) = 0 : kby2(i) = 0 : kbx3(i) = 0 : kby3(i) = 0
            sum = sum + 1
        Next
        ' Unlike slots 2 to 4, slot 1 adds its count here, before the first barrier.
        nnout(1) = nnout(1) + sum
        ' Passing this first barrier means every slot has finished the previous step's copy into
        ' x0, which pass 1 reads for all stars.
        Synchronisation(1, 1)


        ' Pass 1 at the start positions. The outer loop runs over every star as a source, the
        ' inner loop over this slot's stars only. dx = x0(l) - x0(k) points from k toward l, the
        ' pulling star's mass m(l) is used, and the term is therefore added.
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) - x0(k)
                    Dim dy = y0(l) - y0(k)
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    ' Multiplying by h turns the pull into a velocity change over one step; for
                    ' example, h = 0.1, a = 2 and dx/r = 1 add 0.2.
                    kax0(k) = kax0(k) + (h * a * dx) / r
                    kay0(k) = kay0(k) + (h * a * dy) / r
                End If
            Next
        Next
        ' kb0 is the position change over one step at the start velocity.
        For i = lim1 To totstar Step np
            kbx0(i) = h * vx0(i)
            kby0(i) = h * vy0(i)
        Next
        ' Every slot must have written its kbx0 before pass 2, which reads kbx0(l) for every star
        ' l.
        Synchronisation(1, 2)
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    ' Pass 2 finds the pulls at positions moved half of kb0, the first midpoint
                    ' estimate.
                    Dim dx = x0(l) + kbx0(l) / 2 - x0(k) - kbx0(k) / 2
                    Dim dy = y0(l) + kby0(l) / 2 - y0(k) - kby0(k) / 2
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    ' In this routine amax is raised only in passes 2 and 4.
                    If a > amax Then amax = a
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax1(k) = kax1(k) + (h * a * dx) / r
                    kay1(k) = kay1(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            ' kb1 uses the velocity moved half of ka0, the matching midpoint velocity.
            kbx1(i) = h * (vx0(i) + kax0(i) / 2)
            kby1(i) = h * (vy0(i) + kay0(i) / 2)
        Next
        ' Waits until every slot has set kbx1, which pass 3 reads for all stars.
        Synchronisation(1, 3)
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    ' Pass 3 works at the midpoint again, this time with positions moved half of
                    ' kb1.
                    Dim dx = x0(l) + kbx1(l) / 2 - x0(k) - kbx1(k) / 2
                    Dim dy = y0(l) + kby1(l) / 2 - y0(k) - kby1(k) / 2
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax2(k) = kax2(k) + (h * a * dx) / r
                    kay2(k) = kay2(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            kbx2(i) = h * (vx0(i) + kax1(i) / 2)
            kby2(i) = h * (vy0(i) + kay1(i) / 2)
        Next
        ' Waits until every slot has set kbx2 for pass 4.
        Synchronisation(1, 4)
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    ' Pass 4 uses the full kb2, an estimate of the positions at the end of the
                    ' step.
                    Dim dx = x0(l) + kbx2(l) - x0(k) - kbx2(k)
                    Dim dy = y0(l) + kby2(l) - y0(k) - kby2(k)
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If a > amax Then amax = a
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax3(k) = kax3(k) + (h * a * dx) / r
                    kay3(k) = kay3(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            ' kb3 adds the full ka2 to the start velocity.
            kbx3(i) = h * (vx0(i) + kax2(i))
            kby3(i) = h * (vy0(i) + kay2(i))
        Next
        ' No slot passes this point until every slot has finished pass 4, the last read of other
        ' stars' x0 and kb values, so the copy into x0 below cannot disturb another slot's passes.
        Synchronisation(1, 5)
        For i = lim1 To totstar Step np
            ' The increments are weighted 1, 2, 2 and 1 and divided by 6; for example, increments
            ' of 1, 2, 2 and 1 give (1 + 4 + 4 + 1)/6 = 10/6, about 1.67.
            vx1(i) = vx0(i) + (kax0(i) + 2 * kax1(i) + 2 * kax2(i) + kax3(i)) / 6
            vy1(i) = vy0(i) + (kay0(i) + 2 * kay1(i) + 2 * kay2(i) + kay3(i)) / 6
        Next

        For i = lim1 To totstar Step np

            x1(i) = x0(i) + (kbx0(i) + 2 * kbx1(i) + 2 * kbx2(i) + kbx3(i)) / 6
            y1(i) = y0(i) + (kby0(i) + 2 * kby1(i) + 2 * kby2(i) + kby3(i)) / 6
        Next
        ' The stage numbers 1 to 6 must match in every slot's routine, because each barrier waits
        ' for all np slots to record the same number.
        Synchronisation(1, 6)
        ' Copying back makes the new state the starting state of the next call, and that call's
        ' first barrier waits for every slot's copy.
        For i = lim1 To totstar Step np

            x0(i) = x1(i)
            y0(i) = y1(i)
            vx0(i) = vx1(i)
            vy0(i) = vy1(i)
        Next
    End Sub
    '***************************************************************************************************
    Public Sub Methode_2_PP1_old()
        ' Variant of slot 1's Runge-Kutta step with ten barrier points: each acceleration pass and
        ' the kb update after it get separate barriers, and the count is added to nnout(1) at the
        ' end. Because each barrier waits for the same stage number from every slot, all slots
        ' must follow this same numbering.
        Dim lim1 As Integer = istart
        amax = 0
        Dim sum = 0
        Dim i, l As Integer
        sync0(1) = 0
        sync1(1) = 0

        For i = lim1 To totstar Step np
            kax0(i) = 0 : kay0(i) = 0 : kax1(i) = 0 : kay1(i) = 0
            kax2(i) = 0 : kay2(i) = 0 : kax3(i) = 0 : kay3(i) = 0

            kbx0(i) = 0 : kby0(i) = 0 : kbx1(i) = 0 : kby1(i) = 0
            kbx2(i) = 0 : kby2(i) = 0 : kbx3(i) = 0 : kby3(i) = 0
            sum = sum + 1
        Next
        Synchronisation(1, 1)


        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) - x0(k)
                    Dim dy = y0(l) - y0(k)
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax0(k) = kax0(k) + (h * a * dx) / r
                    kay0(k) = kay0(k) + (h * a * dy) / r
                End If
            Next
        Next
        ' Here the kb0 update waits for barrier 2 instead of sharing a stretch with pass 1.
        Synchronisation(1, 2)
        For i = lim1 To totstar Step np
            kbx0(i) = h * vx0(i)
            kby0(i) = h * vy0(i)
        Next
        Synchronisation(1, 3)
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) + kbx0(l) / 2 - x0(k) - kbx0(k) / 2
                    Dim dy = y0(l) + kby0(l) / 2 - y0(k) - kby0(k) / 2
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If a > amax Then amax = a
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax1(k) = kax1(k) + (h * a * dx) / r
                    kay1(k) = kay1(k) + (h * a * dy) / r
                End If
            Next
        Next
        ' Barrier 4 separates pass 2 from the kb1 update, which pass 3 then reads after barrier 5.
        Synchronisation(1, 4)
        For i = lim1 To totstar Step np
            kbx1(i) = h * (vx0(i) + kax0(i) / 2)
            kby1(i) = h * (vy0(i) + kay0(i) / 2)
        Next
        Synchronisation(1, 5)
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) + kbx1(l) / 2 - x0(k) - kbx1(k) / 2
                    Dim dy = y0(l) + kby1(l) / 2 - y0(k) - kby1(k) / 2
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax2(k) = kax2(k) + (h * a * dx) / r
                    kay2(k) = kay2(k) + (h * a * dy) / r
                End If
            Next
        Next
        Synchronisation(1, 6)
        For i = lim1 To totstar Step np
            kbx2(i) = h * (vx0(i) + kax1(i) / 2)
            kby2(i) = h * (vy0(i) + kay1(i) / 2)
        Next
        Synchronisation(1, 7)
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) + kbx2(l) - x0(k) - kbx2(k)
                    Dim dy = y0(l) + kby2(l) - y0(k) - kby2(k)
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If a > amax Then amax = a
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax3(k) = kax3(k) + (h * a * dx) / r
                    kay3(k) = kay3(k) + (h * a * dy) / r
                End If
            Next
        Next
        Synchronisation(1, 8)
        For i = lim1 To totstar Step np
            kbx3(i) = h * (vx0(i) + kax2(i))
            kby3(i) = h * (vy0(i) + kay2(i))
        Next
        ' Barrier 9 follows the last pass; after it each slot reads only its own stars'
        ' increments.
        Synchronisation(1, 9)
        For i = lim1 To totstar Step np
            vx1(i) = vx0(i) + (kax0(i) + 2 * kax1(i) + 2 * kax2(i) + kax3(i)) / 6
            vy1(i) = vy0(i) + (kay0(i) + 2 * kay1(i) + 2 * kay2(i) + kay3(i)) / 6
        Next

        For i = lim1 To totstar Step np

            x1(i) = x0(i) + (kbx0(i) + 2 * kbx1(i) + 2 * kbx2(i) + kbx3(i)) / 6
            y1(i) = y0(i) + (kby0(i) + 2 * kby1(i) + 2 * kby2(i) + kby3(i)) / 6
        Next
        Synchronisation(1, 10)
        For i = lim1 To totstar Step np

            x0(i) = x1(i)
            y0(i) = y1(i)
            vx0(i) = vx1(i)
            vy0(i) = vy1(i)
        Next
        ' The count is added after the state copy, unlike in Methode_2_PP1.
        nnout(1) = nnout(1) + sum
    End Sub
    '***************************************************************************************************
    Public Sub Methode_2_PP2()
        ' Slot 2's Runge-Kutta step: the same four passes and six barriers as Methode_2_PP1,
        ' starting at istart + 1. It uses its own sync0(2) and sync1(2) entries and adds its count
        ' to nnout(2) at the end.
        Dim lim1 As Integer = istart + 1
        amax = 0
        Dim sum = 0
        Dim i, l As Integer
        ' Clears only slot 2's barrier entries, since each slot resets its own.
        sync0(2) = 0
        sync1(2) = 0

        For i = lim1 To totstar Step np
            kax0(i) = 0 : kay0(i) = 0 : kax1(i) = 0 : kay1(i) = 0
            kax2(i) = 0 : kay2(i) = 0 : kax3(i) = 0 : kay3(i) = 0

            kbx0(i) = 0 : kby0(i) = 0 : kbx1(i) = 0 : kby1(i) = 0
            kbx2(i) = 0 : kby2(i) = 0 : kbx3(i) = 0 : kby3(i) = 0
            sum = sum + 1
        Next i
        Synchronisation(2, 1)


        ' Every star is a source here; only stars from istart + 1 in steps of np receive
        ' increments.
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) - x0(k)
                    Dim dy = y0(l) - y0(k)
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax0(k) = kax0(k) + (h * a * dx) / r
                    kay0(k) = kay0(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            kbx0(i) = h * vx0(i)
            kby0(i) = h * vy0(i)
        Next
        ' Passing barrier 2 means every slot has set its kbx0, which the next pass reads for all
        ' stars.
        Synchronisation(2, 2)

        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    ' Midpoint positions for both stars, each moved half its own kb0.
                    Dim dx = x0(l) + kbx0(l) / 2 - x0(k) - kbx0(k) / 2
                    Dim dy = y0(l) + kby0(l) / 2 - y0(k) - kby0(k) / 2
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If a > amax Then amax = a
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax1(k) = kax1(k) + (h * a * dx) / r
                    kay1(k) = kay1(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            kbx1(i) = h * (vx0(i) + kax0(i) / 2)
            kby1(i) = h * (vy0(i) + kay0(i) / 2)
        Next
        Synchronisation(2, 3)
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) + kbx1(l) / 2 - x0(k) - kbx1(k) / 2
                    Dim dy = y0(l) + kby1(l) / 2 - y0(k) - kby1(k) / 2
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax2(k) = kax2(k) + (h * a * dx) / r
                    kay2(k) = kay2(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            kbx2(i) = h * (vx0(i) + kax1(i) / 2)
            kby2(i) = h * (vy0(i) + kay1(i) / 2)
        Next
        ' Barrier 4: every slot's kbx2 is ready for pass 4.
        Synchronisation(2, 4)
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) + kbx2(l) - x0(k) - kbx2(k)
                    Dim dy = y0(l) + kby2(l) - y0(k) - kby2(k)
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If a > amax Then amax = a
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax3(k) = kax3(k) + (h * a * dx) / r
                    kay3(k) = kay3(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            kbx3(i) = h * (vx0(i) + kax2(i))
            kby3(i) = h * (vy0(i) + kay2(i))
        Next
        ' Barrier 5: all slots are done reading x0, so the copy below cannot change positions
        ' another slot still needs.
        Synchronisation(2, 5)
        For i = lim1 To totstar Step np
            vx1(i) = vx0(i) + (kax0(i) + 2 * kax1(i) + 2 * kax2(i) + kax3(i)) / 6
            vy1(i) = vy0(i) + (kay0(i) + 2 * kay1(i) + 2 * kay2(i) + kay3(i)) / 6
        Next

        For i = lim1 To totstar Step np

            x1(i) = x0(i) + (kbx0(i) + 2 * kbx1(i) + 2 * kbx2(i) + kbx3(i)) / 6
            y1(i) = y0(i) + (kby0(i) + 2 * kby1(i) + 2 * kby2(i) + kby3(i)) / 6
        Next
        Synchronisation(2, 6)
        For i = lim1 To totstar Step np

            ' Overwrites only slot 2's stars, making them the start state of the next call.
            x0(i) = x1(i)
            y0(i) = y1(i)
            vx0(i) = vx1(i)
            vy0(i) = vy1(i)
        Next
        ' Adds slot 2's star count to nnout(2).
        nnout(2) = nnout(2) + sum
    End Sub
    '***************************************************************************************************
    Public Sub Methode_2_PP3()
        ' Slot 3's Runge-Kutta step, as in Methode_2_PP2 but starting at istart + 2 and using slot
        ' 3's sync entries and nnout(3). With istart = 1 and np = 3 it handles stars 3, 6, 9 and
        ' so on.
        Dim lim1 As Integer = istart + 2
        amax = 0
        Dim sum = 0
        Dim i, l As Integer
        sync0(3) = 0
        sync1(3) = 0

        For i = lim1 To totstar Step np
            kax0(i) = 0 : kay0(i) = 0 : kax1(i) = 0 : kay1(i) = 0
            kax2(i) = 0 : kay2(i) = 0 : kax3(i) = 0 : kay3(i) = 0

            kbx0(i) = 0 : kby0(i) = 0 : kbx1(i) = 0 : kby1(i) = 0
            kbx2(i) = 0 : kby2(i) = 0 : kbx3(i) = 0 : kby3(i) = 0
            sum = sum + 1
        Next i
        Synchronisation(3, 1)


        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) - x0(k)
                    Dim dy = y0(l) - y0(k)
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax0(k) = kax0(k) + (h * a * dx) / r
                    kay0(k) = kay0(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            kbx0(i) = h * vx0(i)
            kby0(i) = h * vy0(i)
        Next
        ' Barrier 2 for slot 3; the next pass reads kbx0 of stars owned by other slots.
        Synchronisation(3, 2)

        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) + kbx0(l) / 2 - x0(k) - kbx0(k) / 2
                    Dim dy = y0(l) + kby0(l) / 2 - y0(k) - kby0(k) / 2
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If a > amax Then amax = a
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax1(k) = kax1(k) + (h * a * dx) / r
                    kay1(k) = kay1(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            kbx1(i) = h * (vx0(i) + kax0(i) / 2)
            kby1(i) = h * (vy0(i) + kay0(i) / 2)
        Next
        Synchronisation(3, 3)
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) + kbx1(l) / 2 - x0(k) - kbx1(k) / 2
                    Dim dy = y0(l) + kby1(l) / 2 - y0(k) - kby1(k) / 2
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax2(k) = kax2(k) + (h * a * dx) / r
                    kay2(k) = kay2(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            kbx2(i) = h * (vx0(i) + kax1(i) / 2)
            kby2(i) = h * (vy0(i) + kay1(i) / 2)
        Next
        Synchronisation(3, 4)
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) + kbx2(l) - x0(k) - kbx2(k)
                    Dim dy = y0(l) + kby2(l) - y0(k) - kby2(k)
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If a > amax Then amax = a
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax3(k) = kax3(k) + (h * a * dx) / r
                    kay3(k) = kay3(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            kbx3(i) = h * (vx0(i) + kax2(i))
            kby3(i) = h * (vy0(i) + kay2(i))
        Next
        ' After this barrier no slot reads another star's data for the rest of the step.
        Synchronisation(3, 5)
        ' Same 1, 2, 2, 1 weighting over 6 as slot 1.
        For i = lim1 To totstar Step np
            vx1(i) = vx0(i) + (kax0(i) + 2 * kax1(i) + 2 * kax2(i) + kax3(i)) / 6
            vy1(i) = vy0(i) + (kay0(i) + 2 * kay1(i) + 2 * kay2(i) + kay3(i)) / 6
        Next

        For i = lim1 To totstar Step np

            x1(i) = x0(i) + (kbx0(i) + 2 * kbx1(i) + 2 * kbx2(i) + kbx3(i)) / 6
            y1(i) = y0(i) + (kby0(i) + 2 * kby1(i) + 2 * kby2(i) + kby3(i)) / 6
        Next
        Synchronisation(3, 6)
        For i = lim1 To totstar Step np

            ' Copy-back for slot 3's stars only.
            x0(i) = x1(i)
            y0(i) = y1(i)
            vx0(i) = vx1(i)
            vy0(i) = vy1(i)
        Next
        nnout(3) = nnout(3) + sum
    End Sub

    Public Sub Methode_2_PP4()
        ' Slot 4's Runge-Kutta step, starting at istart + 3 and using slot 4's sync entries and
        ' nnout(4). With istart = 1 and np = 4 it handles stars 4, 8, 12 and so on up to totstar.
        Dim lim1 As Integer = istart + 3
        amax = 0
        Dim sum = 0
        Dim i, l As Integer
        sync0(4) = 0
        sync1(4) = 0

        For i = lim1 To totstar Step np
            kax0(i) = 0 : kay0(i) = 0 : kax1(i) = 0 : kay1(i) = 0
            kax2(i) = 0 : kay2(i) = 0 : kax3(i) = 0 : kay3(i) = 0

            kbx0(i) = 0 : kby0(i) = 0 : kbx1(i) = 0 : kby1(i) = 0
            kbx2(i) = 0 : kby2(i) = 0 : kbx3(i) = 0 : kby3(i) = 0
            sum = sum + 1
        Next
        Synchronisation(4, 1)


        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) - x0(k)
                    Dim dy = y0(l) - y0(k)
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax0(k) = kax0(k) + (h * a * dx) / r
                    kay0(k) = kay0(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            kbx0(i) = h * vx0(i)
            kby0(i) = h * vy0(i)
        Next
        ' Barrier 2 for slot 4: every slot's kbx0 is ready before pass 2.
        Synchronisation(4, 2)
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) + kbx0(l) / 2 - x0(k) - kbx0(k) / 2
                    Dim dy = y0(l) + kby0(l) / 2 - y0(k) - kby0(k) / 2
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If a > amax Then amax = a
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax1(k) = kax1(k) + (h * a * dx) / r
                    kay1(k) = kay1(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            kbx1(i) = h * (vx0(i) + kax0(i) / 2)
            kby1(i) = h * (vy0(i) + kay0(i) / 2)
        Next
        Synchronisation(4, 3)
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) + kbx1(l) / 2 - x0(k) - kbx1(k) / 2
                    Dim dy = y0(l) + kby1(l) / 2 - y0(k) - kby1(k) / 2
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax2(k) = kax2(k) + (h * a * dx) / r
                    kay2(k) = kay2(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            kbx2(i) = h * (vx0(i) + kax1(i) / 2)
            kby2(i) = h * (vy0(i) + kay1(i) / 2)
        Next
        Synchronisation(4, 4)
        For l = istart To totstar
            For k = lim1 To totstar Step np
                If l <> k Then
                    Dim dx = x0(l) + kbx2(l) - x0(k) - kbx2(k)
                    Dim dy = y0(l) + kby2(l) - y0(k) - kby2(k)
                    Dim r2 = dx * dx + dy * dy
                    Dim r = Math.Sqrt(r2)
                    Dim a = G * m(l) / r2
                    If a > amax Then amax = a
                    If mond = 1 Then
                        Dim t = a * monda0
                        If t > 0 Then
                            a = Math.Sqrt(t)
                        Else
                            a = -Math.Sqrt(-t)
                        End If
                    End If
                    kax3(k) = kax3(k) + (h * a * dx) / r
                    kay3(k) = kay3(k) + (h * a * dy) / r
                End If
            Next
        Next
        For i = lim1 To totstar Step np
            kbx3(i) = h * (vx0(i) + kax2(i))
            kby3(i) = h * (vy0(i) + kay2(i))
        Next
        ' Barrier 5 for slot 4: pass 4 has ended in every slot before any copy into x0.
        Synchronisation(4, 5)
        For i = lim1 To totstar Step np
            vx1(i) = vx0(i) + (kax0(i) + 2 * kax1(i) + 2 * kax2(i) + kax3(i)) / 6
            vy1(i) = vy0(i) + (kay0(i) + 2 * kay1(i) + 2 * kay2(i) + kay3(i)) / 6
        Next

        For i = lim1 To totstar Step np

            x1(i) = x0(i) + (kbx0(i) + 2 * kbx1(i) + 2 * kbx2(i) + kbx3(i)) / 6
            y1(i) = y0(i) + (kby0(i) + 2 * kby1(i) + 2 * kby2(i) + kby3(i)) / 6
        Next
        Synchronisation(4, 6)
        For i = lim1 To totstar Step np

            ' Overwrites slot 4's stars with the new state for the next call.
            x0(i) = x1(i)
            y0(i) = y1(i)
            vx0(i) = vx1(i)
            vy0(i) = vy1(i)
        Next
        nnout(4) = nnout(4) + sum
    End Sub
    '***************************************************************************************************
    Public Sub Synchronisation(pnbr, stat)
        Dim j, n As Integer
        Dim msg As String

        ' The stage's parity picks the array; with a single array, a fast slot's next stage would
        ' change the sum while a slower slot was still waiting for the current one.
        If stat Mod 2 = 0 Then
            sync0(pnbr) = stat
            n = 0
            Do
                j = sync0(1) + sync0(2) + sync0(3) + sync0(4)
                ' Only slot 1 pumps messages while it waits, because slot 1 is the slot run
                ' directly by PROC2, which also pumps messages; the other slots spin without
                ' yielding.
                If pnbr = 1 Then System.Windows.Forms.Application.DoEvents()
            Loop While j <> np * stat
            ' n is set to 0 and never raised, so this message appears only when tracing is on, and
            ' only slot 1 writes it.
            If trace_pp = 1 Or n > 0 Then
                msg = "Synchronisation" & Str(pnbr) & Str(sync0(1)) & Str(sync0(2)) & Str(sync0(3)) & Str(sync0(4)) & " np " & Str(np) & " match" & Str(n) & Str(nnout(pnbr))
                If pnbr = 1 Then DISPLAY1(indd1, msg)
            End If
        Else
            ' Odd stages wait the same way, on sync1.
            sync1(pnbr) = stat
            n = 0
            Do
                j = sync1(1) + sync1(2) + sync1(3) + sync1(4)
                If pnbr = 1 Then System.Windows.Forms.Application.DoEvents()
            Loop While j <> np * stat
            If trace_pp = 1 Or n > 0 Then
                msg = "Synchronisation" & Str(pnbr) & Str(sync1(1)) & Str(sync1(2)) & Str(sync1(3)) & Str(sync1(4)) & " np " & Str(np) & " match" & Str(n) & Str(nnout(pnbr))
                If pnbr = 1 Then DISPLAY1(indd1, msg)
            End If
        End If

    End Sub
End Module
