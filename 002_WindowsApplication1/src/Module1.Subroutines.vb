' Runs a cyclic simulation loop that advances the shared time sdt by dt, calls PROC2 on every
' pass, and refreshes the bitmap and form fields at most twice a second. The loop pauses when
' Inkey is "Stop" or the cycle count reaches target, and checks Inkey and initc after each
' Application.DoEvents call. Alongside it are several helpers: a Gauss-Jordan solver that works on
' a copy of faa and the module vector z, sized by maxcoef; a 2 by 2 pixel plotter; a router from
' an index to one of thirty Form3 text boxes; and two string formatters for padding and mask-based
' number output.
Imports System.Math

Partial Module Module1
    ''' <summary>
    ''' Number of unknowns SOLVEEQUATIONS works on, with rows and columns indexed 1 to maxcoef; it
    ''' must stay at most 50 to fit the local array, and at 0 the solver does nothing.
    ''' </summary>
    Public maxcoef As Object = 0
    ''''sub's and functions 


    Sub METHODE2_PP(ByVal mybitmap)

        ' sdt restarts at zero so the displayed angle counts from the start of this run.
        sdt = 0
        Dim tstart As Object = DateAndTime.Timer
        Dim counter As Integer
        Dim elapsed As Object
        counter = 0
        Form2.Tcycle.Text = counter
        Dim timetext2 As String
        Dim timelast As Object = 0
        While True
            sdt += dt
            Dim ttnow As Object
            amax = 0

            Call Locate(1, 1)

            PROC2()
            ttnow = DateAndTime.Timer
            elapsed = ttnow - tstart
            ' Redraws and angle updates are throttled to once per half second of wall time, while
            ' the cycle counter and elapsed time update on every pass.
            If ttnow > timelast + 0.5 Then
                timelast = ttnow
                DISPLAY0(mybitmap)
                If trace_pp = 0 Then
                    DISPLAY2()

                End If
                Form2.PictureBox1.Image = mybitmap
                ' Angle in degrees of the simulated time as a fraction of trev, cut to two
                ' decimals: sdt 0.25 with trev 1 gives 90.
                timetext2 = Str(Int(sdt * 360 * 100 / trev) / 100)
                Form2.TAngle.Text = timetext2

            End If
            counter = counter + 1
            Form2.Tcycle.Text = counter
            ' The time keeps one decimal: 3.47 shows as 3.4.
            Form2.Ttime.Text = Str(Int(elapsed * 10) / 10)

            ' DoEvents lets button clicks run and change Inkey or initc; without it the loop could
            ' not see any request.
            Application.DoEvents()

            If Inkey = "End" Then End
            ' Reaching target pauses only once, since counter keeps rising after the pass that
            ' matched it.
            If Inkey = "Stop" Or counter = target Then
                Inkey = ""
                Form1.Command_End.Text = "End"
                Form1.Command_Start.Visible = True
                Form1.Command_Continue.Visible = True

                Form1.LMesg1.Text = "Continue ?"
                ' Waits, still pumping events, until Inkey holds any value; if initc becomes 1
                ' first, the loop is left directly and the Start button is reset.
                Do
                    Application.DoEvents()
                    If initc = 1 Then
                        If Form1.Command_Start.Text <> "Start" Then Form1.Command_Start.Text = "Start"
                        Form1.Command_Continue.Visible = False
                        Form1.LMesg1.Text = ""
                        Exit While
                    End If
                Loop While Inkey = ""
                Form1.LMesg1.Text = ""
                Form1.Command_Start.Visible = False
                Form1.Command_Continue.Visible = False
                Form1.Command_End.Text = "Stop"

                ' Any other nonempty Inkey resumes the cycles; Inkey is not cleared on that path.
                If Inkey = "End" Then Exit While
                If Inkey = "No" Then Exit While
            End If

        End While
        ' Reached only through the pause exits, because End at the top of the loop terminates the
        ' application without coming here.
        Call Cancel(0)
        Form4.Tnp.Text = np
    End Sub


    ''' <summary>
    ''' Solves the system faa times x equals z by Gauss-Jordan elimination and leaves the solution
    ''' in z; faa is copied first, so it stays unchanged. No rows are swapped, so each diagonal
    ''' pivot met during elimination must be nonzero. Example: faa rows (2,0) and (0,4) with z (4,8)
    ''' give z (2,2).
    ''' </summary>
    Sub SOLVEEQUATIONS()
        Dim a(50, 50) As Object

        For j As Object = 1 To maxcoef
            For k As Object = 1 To maxcoef
                a(j, k) = faa(j, k)
            Next k
        Next j

        Dim pivot As Object
        For i As Object = 1 To maxcoef
            pivot = a(i, i)
            ' Row i and its right-hand side are scaled so the pivot becomes 1, then column i is
            ' cleared from every other row.
            z(i) /= pivot
            For j As Integer = 1 To maxcoef
                a(i, j) /= pivot
            Next j
            For j As Integer = 1 To maxcoef
                If j = i Then
                    Continue For
                End If
                pivot = a(j, i)
                z(j) -= pivot * z(i)
                For k As Integer = 1 To maxcoef
                    a(j, k) -= pivot * a(i, k)
                Next k
            Next j
        Next i

    End Sub

    Sub VBColor(ByVal kleur)
    End Sub
    Sub INPUTT(ByVal a)

    End Sub
    Sub Locate(ByVal x, ByVal y)

    End Sub

    Sub ClsMesg()
        ' Empties all thirty message boxes, T0 to T29, through Form3Mesg.
        For int1 = 0 To 29
            Form3Mesg(int1, "")
        Next int1
    End Sub
    ''' <summary>
    ''' The index picks text box T0 to T29 by number; any other index matches no case and changes
    ''' nothing.
    ''' </summary>
    Sub Form3Mesg(ByVal i, ByVal text)
        Select Case i
            Case 0
                Form3.T0.Text = (text)
            Case 1
                Form3.T1.Text = (text)
            Case 2
                Form3.T2.Text = (text)
            Case 3
                Form3.T3.Text = (text)
            Case 4
                Form3.T4.Text = (text)
            Case 5
                Form3.T5.Text = (text)
            Case 6
                Form3.T6.Text = (text)
            Case 7
                Form3.T7.Text = (text)
            Case 8
                Form3.T8.Text = (text)
            Case 9
                Form3.T9.Text = (text)
            Case 10
                Form3.T10.Text = (text)
            Case 11
                Form3.T11.Text = (text)
            Case 12
                Form3.T12.Text = (text)
            Case 13
                Form3.T13.Text = (text)
            Case 14
                Form3.T14.Text = (text)
            Case 15
                Form3.T15.Text = (text)
            Case 16
                Form3.T16.Text = (text)
            Case 17
                Form3.T17.Text = (text)
            Case 18
                Form3.T18.Text = (text)
            Case 19
                Form3.T19.Text = (text)
            Case 20
                Form3.T20.Text = (text)
            Case 21
                Form3.T21.Text = (text)
            Case 22
                Form3.T22.Text = (text)
            Case 23
                Form3.T23.Text = (text)
            Case 24
                Form3.T24.Text = (text)
            Case 25
                Form3.T25.Text = (text)
            Case 26
                Form3.T26.Text = (text)
            Case 27
                Form3.T27.Text = (text)
            Case 28
                Form3.T28.Text = (text)
            Case 29
                Form3.T29.Text = (text)

        End Select
    End Sub

    ''' <summary>
    ''' Plots a 2 by 2 block whose top-left corner is at x, y. The strict bounds test keeps x+1 and
    ''' y+1 inside the bitmap and skips row and column 0, so a point near the edge is dropped rather
    ''' than clipped.
    ''' </summary>
    Sub Pset(ByVal x As Object, ByVal y As Object, ByVal kleur As Object, ByVal mybitmap As Object)

        If x < mybitmap.Width - 2 And y < mybitmap.Height - 2 And x > 0 And y > 0 Then

            mybitmap.SetPixel(x, y, kleur)
            mybitmap.SetPixel(x + 1, y, kleur)

            mybitmap.SetPixel(x, y + 1, kleur)
            mybitmap.SetPixel(x + 1, y + 1, kleur)
        End If
    End Sub

    ''' <summary>
    ''' Pads in1 with spaces to tab1 plus one characters when it is shorter than tab1, and otherwise
    ''' passes it unchanged; the padding is cut from a 28-space string, so at most 28 spaces are
    ''' added. Example: "ab" with tab1 5 gets four spaces, six characters in all.
    ''' </summary>
    Sub TestTab(ByVal in1 As String, ByRef out As String, ByVal tab1 As Integer)
        Dim temp, temp1 As String
        temp1 = "                            "
        temp = in1
        Dim len1 As Integer
        len1 = Len(temp)
        If tab1 > len1 Then
            temp = temp + Mid(temp1, 1, tab1 - len1 + 1)
        End If
        out = temp
    End Sub

    ''' <summary>
    ''' The result is appended to out rather than assigned, so a caller needs an empty string to get
    ''' a fresh value.
    ''' </summary>
    Sub USINGX(ByVal inx As Double, ByVal mask1 As String, ByRef out As String)

        Dim temp As String

        'INX takes a numeric value and outputs it as a string according to the mask settings.
        '
        'MASK1$ takes a template of the following 3 types of strings:
        '        mask1$ = "###,###,###,###.###"
        '        mask1$ = "##0,000,000,000.00"
        '        mask1$ = "----############.##############"
        Dim total_digits, int_digits, dec_digits, len1, len2, i As Object
        Dim letter, out1, out2, zeros, liltpart As String
        Dim bignumber As Double
        Dim inx1, power_ten As Object

        out1 = ""
        letter = ""
        temp = ""
        inx1 = inx
        out2 = "                    "
        zeros = "000000000"


        'PROCESS DECIMAL SYMBOLS. COMMA OR POINT  
        total_digits = Len(mask1)
        int_digits = total_digits
        dec_digits = 0
        ' The last point or comma in the mask sets the split, so the grouping commas in
        ' "###,###,###,###.###" are ignored, giving 15 integer and 3 decimal places.
        For i = 1 To total_digits
            letter = Mid(mask1, i, 1)
            If letter = "." Or letter = "," Then
                dec_digits = total_digits - i

                int_digits = i - 1

            End If
        Next i


        bignumber = 10 ^ int_digits


        ' When the value has more integer digits than the mask allows, the integer width grows to
        ' the actual digit count and the decimals shrink to keep the total width: mask "##.##"
        ' with 12345 gives 5 integer digits and 0 decimals.
        If inx > bignumber Then
            int_digits = Int(Math.Log(inx) / Math.Log(10)) + 1
            If dec_digits > 0 Then

                dec_digits = total_digits - int_digits - 1
                If dec_digits < 0 Then
                    dec_digits = 0
                End If

            End If

        End If


        'PROCESS INTEGER PART BIG NUMBER

        If inx > powerten Then

            ' Above 10^10 the integer part is built from a high part and the remainder in ten
            ' digits, concatenated.
            power_ten = inx / powerten
            ' Str puts a leading space before a positive number, and that space stays at the front
            ' of out1 here.
            out1 = Str(Int(power_ten))

            inx -= Int(power_ten) * powerten

            temp = Format(Int(inx), "0000000000")
            out1 += temp


            len1 = Len(out1)
        Else

            'PROCESS INTEGER PART OF SMALL NUMBER UNWIND
            ' Cut toward zero, so a negative value keeps its whole part and its sign.
            out1 = LTrim(Str(Fix(inx)))
            If inx < 0 And inx > -1 Then out1 = "-0"
            len1 = Len(out1)
        End If

        ' Pads on the left with spaces up to int_digits so columns align; out2 supplies at most 20
        ' spaces.
        If len1 < int_digits Then
            out1 = Mid(out2, 1, int_digits - len1) & out1
            len1 = Len(out1)
        End If


        'PROCESS DECIMAL PART SMALL NUMBER UNWIND

        If dec_digits > 0 Then
            ' Subtracting in Decimal avoids the binary error of a Double subtraction: with
            ' Doubles, 3.05 minus 3 times 100 truncates to 4, not 5.
            inx1 = Abs(CDec(inx.ToString("R")) - CDec(Fix(inx)))


            power_ten = 10 ^ dec_digits

            inx1 *= CDec(power_ten)


            ' Fraction of the value's shortest decimal text, scaled and truncated: 3.05 with 2
            ' decimals gives 5, padded below to "05".
            liltpart = Int(inx1)

            len2 = Len(liltpart)

            If len2 < dec_digits Then

                ' zeros supplies at most nine leading zeros.
                liltpart = Mid(zeros, 1, dec_digits - len2) & liltpart
            End If

            ' The separator written is always a point, whatever character the mask used.
            out2 = out1 & "." & liltpart

        Else

            out2 = out1

        End If

        out += out2
    End Sub

End Module
