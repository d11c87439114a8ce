' Builds and runs a planar galaxy model in which nstar stars sit evenly on each of nring
' concentric rings. Main reads and clamps the settings from Form1, places the rings, and fills faa
' with each ring's pull on a star of every ring. It then finds per-ring star masses that give the
' chosen rotation curve (a linear solve, or an iterative fit when MOND is on), sets circular start
' velocities, and waits for the user. After that it hands the shared module arrays to METHODE1 or
' METHODE2, which redraw through DISPLAY0 and DISPLAY2. Form1's buttons steer every stage through
' INKEY and initc.
Imports System.Math
Module Module1

    '***************************************************************************************
    '*****   Sub METHODE1(mybitmap1) runs with sequential calculation of velocities **********
    '*****   Sub METHODE2(mybitmap1) runs with Runge Kutta 4 th order calculation   *********
    '***** of velocities                                                            **********

    '***** The acceleration of a star is calculated with formulas: a = G * m / r² and
    '***** a = Sqrt(G * m * a0) / r for MOND option     ***********

    '***** Sub DISPLAY2 writes in Form1 the index of the Sun, sets the angle of the Sun
    '***** in Form2 and writes positions and velocities of the stars in Form3
    '***** Method is updating starpositions x1 y1 vx1 vy1 first, then
    '***** they are copied back to the arrays x0 y0 vx0 vy0.

    '***** The ring masses are calculated with Sub SOLVEEQUATIONS

    '***************************************************************************************
    '************ Several kinds of rotation curves can be simulated ************************
    '************ Initial settings are read from Form1 ***************************************
    '***************************************************************************************
    Public trev, tdelta As Object
    ''' <summary>
    ''' totstar is nstar × nring. Star k of ring r (both counted from 1) has index (r − 1) × nstar +
    ''' k, and index 0 is the central mass. maxcoef is the size of the system SOLVEEQUATIONS works
    ''' on and is set to nring before each call.
    ''' </summary>
    Public totstar, nstar, G As Object, maxcoef As Object = 0
    ''' <summary>
    ''' dt is the step in seconds; dmax, the outer ring radius in km, maps to mulx pixels on screen.
    ''' </summary>
    Public dt As Object, dmax As Object, height1 As Object
    ''' <summary>
    ''' istart is 0 with a black hole and 1 without, so every loop from istart includes or skips the
    ''' central mass. h is the Runge-Kutta step and equals dt; sdt sums the simulated seconds.
    ''' </summary>
    Public mulx As Object, nring As Object, istart As Object, h As Object, sdt As Object
    ''' <summary>
    ''' isun is the ring used as the Sun's orbit; msun is one solar mass in kg and the unit m0 of
    ''' all printed masses.
    ''' </summary>
    Public isun As Object, msun As Object
    Public centerx As Object, centery As Object
    ''' <summary>
    ''' mond is 1 unless TMOND reads exactly "Off"; monda0 is the MOND constant in km/s², since all
    ''' distances are kept in km.
    ''' </summary>
    Public mond, monda0, mondini As Object
    ''' <summary>
    ''' amax records the largest Newtonian pair acceleration of the current step.
    ''' </summary>
    Public amax, temp As Object
    ''' <summary>
    ''' Holds the caption of the last Form1 button clicked, or an empty string while nothing is
    ''' pending.
    ''' </summary>
    Public INKEY As String 'key to select Form1 actions
    Public initc As Integer
    Private Const zwart As Integer = 0
    Private Const grijsc As Integer = 7
    Private Const wit As Integer = 15
    Private Const TAB0 As Integer = 9
    ''' <summary>
    ''' Form3 has this many message rows, T0 to T29.
    ''' </summary>
    Public Const nmesg As Integer = 30
    Private Const lightyear1 As Double = 9460000000000.0 '  light year in kilometers
    ''' <summary>
    ''' 10^10 serves both as the mass unit of the summary rows and as the split point for large
    ''' numbers in USINGX.
    ''' </summary>
    Private Const powerten As Double = 10000000000.0      '  ten thousand million m0
    '--------------------- Ring Arrays -----------------------
    Public m(1000), vx0(1000), vy0(1000), x0(4000), y0(4000), faa(50, 50)
    Public vx1(1000), vy1(1000), x1(1000), y1(1000)
    ''' <summary>
    ''' vvr is the target speed per ring in km/s and dist the ring radius in km; index 0 is the
    ''' centre.
    ''' </summary>
    Public vvr(50), dist(50) 'in kilometer
    '*************** temporary arrays Runge Kutta **************************
    Public kax0(1000), kay0(1000), kbx0(1000), kby0(1000)
    Public kax1(1000), kay1(1000), kbx1(1000), kby1(1000)
    Public kax2(1000), kay2(1000), kbx2(1000), kby2(1000)
    Public kax3(1000), kay3(1000), kbx3(1000), kby3(1000)

    '************** Arrays for MOND option calculation ****************
    Public vv(50), vv2(50), mm(50), z(50), angle0(50), v(50), corr(50)
    ''' <summary>
    ''' Filled by Form1 on load; entries 0 to 15 are used.
    ''' </summary>
    Public QBcolor(16) As Color

    '********************** Main Module ***************************

    Sub Main()
        Dim force, hk0, hk1, vs, corrkeuze, factor, factor1 As Double
        Dim ax, ay, rsun, dx, dy, err1, err12, err11, sum1x, sum1y As Double
        Dim mstar4, totring2, totring1, pi As Double
        Dim afst2, dist1, totax, totay, xpos, ypos, vlin, fractie, tset As Double
        Dim linetext, wat, wat1, wat2, wat3, wat4, wat5 As String
        ' Most locals are Object, so arithmetic on them is late-bound and resolved at run time.
        Dim hoek, angle1, angle2, area1, area2, curvefactor, skipwat, curve, curvein As Object
        Dim hoekdiff, ringarea, inc, lijn, distr, xr, xr2, monda0in As Object
        Dim arrow1, debugmode, loop1, vin, vtarget, vsdisc, vtx, vty As Object
        Dim iring, iring2 As Object
        Dim rmax, radius As Long, mstar5 As Double
        Dim extfactor, extin, laatmessage, stap1, halfring, i, tel, bhin, runge, methode As Integer
        Dim indexx, index1, index2, stap, telrun, ringin, istar, loopflag, vsign As Integer
        Dim breedte As Integer
        ' Form2, the star plot, is made visible later when the run prompt appears.
        Form1.Show()
        Form3.Show()
        Dim hoogte As Integer = Form2.PictureBox1.Height
        breedte = Form2.PictureBox1.Width
        Dim MyBitmap1 As Bitmap
        ' One bitmap the size of Form2's picture box receives every dot drawn by Pset in every
        ' run; assigning it to the picture box shows it.
        MyBitmap1 = New Bitmap(breedte, hoogte)
' Start pressed at either wait prompt jumps back here, so all inputs are read again and the model
' is rebuilt from scratch.
TOET1:
        ' The Exit Do after the user answers "Yes" is the only way out of this loop into the
        ' simulation; the other exits are GoTo TOET1 and End.
        Do ' keep end control until ESC
            monda0 = 8 * 10 ^ -13

            ' The second assignment is the one that holds: a0 in km/s², replaced by Ta0 × 10^-13
            ' when MOND is on and Ta0 is positive.
            monda0 = 1.2 * 10 ^ -13


            '*******************************************************************
            '       Define parameters
            '******************************************************************
            ' radius = 25000light years
            radius = 25000
            ' rsun is the Sun's orbit radius in km, used only to find the Sun's ring.
            rsun = radius * lightyear1 'outer range distance kilometer
            ' This is the standard outer radius; rmax and dmax are both multiplied by the
            ' extended-disc factor further on.
            rmax = 60000 ' max light years
            dmax = rmax * lightyear1 'max kilometer
            ' G is in km³/(kg·s²), matching distances in km and speeds in km/s.
            G = 6.67E-20
            '******************************************************************
            '      test tryout different massa
            '*****************************************************************
            msun = 2.0 * 10 ^ 30 'zonnemassa in kilogrammen
            ' Seconds per year, used only to print periods in years.
            tset = 365.25 * 24 * 3600 'seconds in 1 year orbit
            initc = 0
            pi = (Atan(1) * 4)

            height1 = Form2.PictureBox1.Height
            ' Both centre coordinates are half the picture height, and mulx maps dmax to 40% of
            ' that height: a 500-pixel-high box gives centre 250 and mulx 200.
            centerx = height1 / 2
            centery = centerx
            mulx = height1 * 0.5 * 0.8
            Form1.Ttotstar.Visible = True
            Form1.Ltotstar.Visible = True
            Form2.LAngle.Visible = True
            Form2.TAngle.Visible = True
            '******************************************************************
            '****** start values
            '*****************************************************************
            nstar = 50
            nring = 50
            stap = 1000
            mstar4 = 0
            runge = 1
            ' telrun is zero whenever the rings are placed below, so every angle0 is zero and each
            ' ring starts with a star on the +x axis.
            telrun = 0
            loopflag = 0
            laatmessage = 0


            '****************************************************************
            '     Number of rings, stars, stapnumbers
            '****************************************************************

            Call ClsMesg()
            ' loop1 stays 0 unless MOND is on; a value of −1 makes the mass fit stop after one
            ' pass.
            loop1 = 0
            curvefactor = 0
            ' Clamped to 1..50 because dist, vvr, mm and faa have room for 50 rings; non-numeric
            ' text reads as 0 and so becomes 1.
            ringin = CInt(Val(Form1.Tnring.Text))
            If ringin < 1 Then ringin = 1
            If ringin > 50 Then ringin = 50
            nring = ringin
            If laatmessage = 0 Then
                wat = ("# of Rings (Max = 50, Standard = 10) ")
                Call TestTab(wat, wat, 52)
            End If
            Form1.Tnring.Text = Str(nring)
            If laatmessage = 0 Then
                wat = ("# of Stars per Ring (Standard = 50) ")
                Call TestTab(wat, wat, 52)
            End If
            ' Counts below 2, including non-numeric text, keep the default of 50 stars per ring.
            istar = CInt(Val(Form1.Tnstar.Text))
            If istar < 2 Then
            Else
                nstar = istar
            End If
            totstar = nstar * nring
            Form1.Tnstar.Text = Str(nstar)
            Form1.Ttotstar.Text = Str(totstar)
            '****** check if too many stars onscreen (max 1000)
            If totstar <= 1000 Then Form1.Ttotstar.ForeColor = QBcolor(zwart) Else Form1.Ttotstar.ForeColor = QBcolor(2) : laatmessage = 1
            ' max 4000 stars for mass calculation
            If totstar > 4000 Then
                wat4 = Str(totstar)
                linetext = "Too many Stars for mass calc (max 4000)" + wat4
                Form1.LMesg1.Text = linetext
                Form1.Command_Start.Visible = True
                '** wait for pressing Start
                INKEY = ""
                Do
                    ' initc is 1 once Start has been clicked; the caption is reset so that a later
                    ' click again reads "Start".
                    If initc = 1 Then '** First intial call
                        If Form1.Command_Start.Text <> "Start" Then Form1.Command_Start.Text = "Start"
                        Form1.Command_Start.Visible = True
                    End If
                    Application.DoEvents()
                Loop While INKEY = ""
                If INKEY = "Start" Then GoTo TOET1
                If INKEY = "End" Then End
            End If
            '**** inputvalue stapnumber per revolution
            wat = ("# of steps per revolution (Min = 100)")
            Call TestTab(wat, wat, 52)
            ' Below 100 steps per revolution, including non-numeric text, the default of 1000 is
            ' kept.
            stap1 = CInt(Val(Form1.Tnstep.Text))
            If stap1 < 100 Then
            Else
                stap = stap1
            End If
            Form1.Tnstep.Text = Str(stap)
            '     the mass factor of the black hole in the center
            wat = ("Mass factor of Black Hole in center (0 = no BH) ")
            Call TestTab(wat, wat, 52)
            ' The central mass is TBH × 10^6 solar masses, so 4 gives 8×10^36 kg. With no black
            ' hole, istart is 1 and index 0 drops out of the integration and display loops.
            bhin = CInt(Val(Form1.TBH.Text))
            If bhin <= 0 Then
                mstar4 = 0
                istart = 1
            Else
                mstar4 = bhin * msun * 10 ^ 6 ' central star(s)
                istart = 0
            End If
            ' scale factor for extended mass area
            extfactor = 1
            ' INKEY is forced to "Y", so this branch always runs and any button value pending at
            ' this point is discarded.
            INKEY = "Y"
            If UCase(INKEY) = "Y" Then
                wat = "Scale factor Extended Disc (1 = No, 10 = Standard) "
                Call TestTab(wat, wat, 52)
                ' A factor of 10 stretches the outer radius from 60000 to 600000 light years;
                ' values below 1 leave the factor at 1.
                extin = CInt(Val(Form1.TEdisk.Text))
                If extin >= 1 Then
                    extfactor = extin
                End If
                dmax = dmax * extfactor
                rmax = rmax * extfactor
            End If

            ' >> velocity in km/s
            vtarget = 200
            If nring > 0 Then
                wat = "v in km/sec (Min = 100, Max = 400) "
                Call TestTab(wat, wat, 52)
                ' Only the magnitude is used, clamped to 100..400 km/s. The sign is kept in vsign
                ' just to echo the clamped value back into Tv, so −500 becomes −400.
                vin = Val(Form1.Tv.Text)
                If vin > 0 Then
                    vsign = 1
                Else
                    vsign = -1
                End If
                vtarget = Abs(vin)
                If vtarget < 100 Then vtarget = 100
                If vtarget > 400 Then vtarget = 400
                Form1.Tv.Text = Str(vtarget * vsign)
            End If

            ' >> integration method
            wat = ("Integration methode 1 or 2")
            ' Any value other than 1 or 2 keeps METHODE1.
            methode = CInt(Val(Form1.Tmethode.Text))
            If methode = 1 Or methode = 2 Then
                runge = methode
            End If
            Call TestTab(wat, wat, 52)

            ' >> rotation curve
            curve = 2 ' standaard bijdrage ring-massa
            ' With a single ring the flat curve 1 is forced. Otherwise Tcurve picks 1 to 6
            ' (default 2), and TC4 sets the fall-off rate of curves 4 and 6.
            If nring > 1 Then
                wat = ("Galaxy rotation curve 1 to 6")
                curvein = Val(Form1.Tcurve.Text)
                If curvein >= 1 And curvein <= 6 Then curve = curvein
                Form1.Tcurve.Text = Str(curve)
                Call TestTab(wat, wat, 52)
                curvefactor = Val(Form1.TC4.Text)
            Else
                curve = 1
            End If

            '************************************************************
            '    make MOND calculations or not
            '**********************************************************
            linetext = Form1.TMOND.Text
            wat = ("Mond (Y or N) ")
            Call TestTab(wat, wat, 52)
            wat = wat + linetext
            ' Any TMOND text except exactly "Off" turns MOND on. TMinit "No" turns off the squared
            ' start values, and Ta0 = 1.2 gives a0 = 1.2×10^-13 km/s².
            If Form1.TMOND.Text = "Off" Then mond = 0 : mondini = 0 Else mond = 1
            If mond = 1 Then
                linetext = Form1.TMinit.Text
                wat = ("Mond Initialisation (Y or N) ")
                Call TestTab(wat, wat, 52)
                If linetext = "No" Then mondini = 0 Else mondini = 1
                monda0in = Val(Form1.Ta0.Text)
                If monda0in > 0 Then monda0 = monda0in * 10 ^ -13
                wat = ("Universal Constant a0 * 10^8 in cm/sec")
                Call TestTab(wat, wat, 52)
                skipwat = monda0 * 10 ^ 13
                USINGX(skipwat, "##.#", wat)
                loop1 = Val(Form1.TLoop.Text)
            End If


            '****************************************************************
            '     Define Ring characterics
            '****************************************************************



            '****************************************************************
            '     Initial value ring 0 = nucleus in centre
            '****************************************************************
            dist(0) = 0
            ' Ring 0 is the central mass at the origin, with mass mstar4, which is 0 without a
            ' black hole.
            x0(0) = 0
            y0(0) = 0
            ' define starmass, startposition and startvelocity
            m(0) = mstar4
            ' Every ring star gets unit mass, so faa comes out per kilogram of ring-star mass; the
            ' real masses are assigned after the solve.
            For iring = 1 To nring
                m(iring) = 1 ' mass star
                If iring = 1 Then dist(iring) = iring Else dist(iring) = iring
            Next
            ' Scaling by dmax / nring puts ring r at r/nring of the outer radius.
            inc = dmax / dist(nring)

            '***************************************************************
            '     Then radius and initial place of stars
            '***************************************************************
            isun = 1
            For iring = 1 To nring
                dist(iring) = dist(iring) * inc
                ' Radii are truncated to whole multiples of 10 light years: 7 rings over 600000 ly
                ' put ring 1 at 85714.3 ly, stored as 85710 ly.
                dist(iring) = 10 * Int(dist(iring) / lightyear1 / 10) * lightyear1
                ' Which index ring Sun in
                If dist(iring) <= rsun Then isun = iring
                distr = dist(iring)
                ' cyclusperiod based on the first ring and v
                trev = (2 * pi * dist(1)) / vtarget
                dt = (trev / stap) * 20 'timestap in seconds
                angle0(iring) = telrun * dt * vtarget / dist(iring)

                ' 1000 = maximum total of stars
                For i = 1 To nstar
                    ' With 10 stars per ring, star 4 of ring 3 gets index 24.
                    indexx = (iring - 1) * nstar + i

                    ' Stars are spread 2π/nstar apart, starting at the ring's phase.
                    hoek = ((i - 1) * pi * 2) / nstar
                    hoek = hoek + angle0(iring)
                    ' distribution startpoint stars over ring
                    xpos = distr * Cos(hoek)
                    ypos = distr * Sin(hoek)
                    If Abs(xpos) < 1.0E-10 Then xpos = 0
                    If Abs(ypos) < 1.0E-10 Then ypos = 0
                    x0(indexx) = xpos
                    y0(indexx) = ypos
                    ' end startpoints
                Next
                ' end rings
            Next

            '****************************************************************
            '     Then velocities per ring (rotation curve)
            '****************************************************************
            vvr(0) = 0
            vv(0) = 0
            ' Case 1 is flat at vtarget. Cases 2 to 5 build vvr from f = ring × extfactor / nring.
            ' Case 6 sets the per-star masses mm directly and leaves vvr at zero.
            Select Case curve
                Case 1
                    For iring = 1 To nring
                        vvr(iring) = vtarget
                    Next
                ' Curve 2: v = vtarget·(1 − e^(−5f)) with f = ring·scale/nring; at f = 1 that is
                ' 99.3% of vtarget.
                Case 2
                    For iring = 1 To nring
                        fractie = iring * extfactor / nring
                        vvr(iring) = vtarget - (vtarget * Exp(-fractie * 5))
                    Next
                ' Curve 3: v grows linearly with f and exceeds vtarget beyond f = 1.
                Case 3
                    For iring = 1 To nring
                        fractie = iring * extfactor / nring
                        vvr(iring) = vtarget * fractie
                    Next
                ' Curve 4 rises as vtarget·(1 − e^(−7f)) up to halfring.
                Case 4
                    For iring = 1 To nring
                        'test ondulaties
                        fractie = iring * extfactor / nring
                        vvr(iring) = 1 * vtarget - vtarget * Exp(-fractie * 7)
                        ' halfring is Integer, so the halfway ring count is rounded: 10 rings at
                        ' scale 1 give 5, and rings 6 to 10 then fall off as
                        ' vtarget·e^(−ring·curvefactor·scale/nring).
                        halfring = nring / (2 * extfactor)
                        If iring > halfring Then
                            vvr(iring) = vtarget * Exp((-iring * curvefactor * extfactor) / nring)
                        End If
                        If vvr(iring) < 0 Then vvr(iring) = 0
                    Next
                ' Curve 5: v = vtarget·f², quadratic in ring number.
                Case 5
                    For iring = 1 To nring
                        vlin = vtarget * iring * extfactor / nring
                        vvr(iring) = (vlin * vlin) / vtarget
                    Next
                ' Curve 6 assigns masses instead of speeds: mm rises as 5×10^8 solar masses × (1 −
                ' e^(−10f)) and past halfring decays as e^(−ring·curvefactor·extfactor/nring).
                ' halfring is stored as an Integer: 10 rings at scale 1 give 2.5, rounded to 2,
                ' and at scale 10 give 0, so every ring decays.
                Case 6
                    mstar5 = 5 * 10 ^ 8 * msun ' central star(s)
                    For iring = 1 To nring
                        fractie = iring * extfactor / nring
                        mm(iring) = 1 * mstar5 - mstar5 * Exp(-fractie * 10)
                        halfring = nring / (4 * extfactor)
                        If iring > halfring Then
                            mm(iring) = mstar5 * Exp((-iring * curvefactor * extfactor) / nring)
                        End If
                        If mm(iring) < 0 Then mm(iring) = 0
                        vvr(iring) = 0
                    Next iring
            End Select


            ' For each target ring, its first star is put on the +x axis and every star of every
            ' ring at its own angle. The x part of each unit-mass pull, summed per source ring,
            ' goes into faa. With the target on the +x axis, x is the radial direction.
            totay = 0
            totax = 0
            For iring = 1 To nring
                For iring2 = 1 To nring
                    sum1x = 0
                    sum1y = 0
                    For i = 1 To nstar
                        index1 = (iring2 - 1) * nstar + i
                        ' index2 is the first star of the target ring; the index comparison keeps
                        ' it from pulling on itself.
                        index2 = (iring - 1) * nstar + 1
                        xr = dist(iring)
                        xr2 = dist(iring2)
                        angle1 = angle0(iring)
                        angle2 = angle0(iring2)
                        hk0 = 0
                        hk1 = ((i - 1) * pi * 2) / nstar
                        x0(index2) = xr * Cos(hk0)
                        y0(index2) = xr * Sin(hk0)
                        ' Source stars are turned by the phase difference of the two rings; with
                        ' every angle0 zero these are the positions set above.
                        x0(index1) = xr2 * Cos(hk1 + angle2 - angle1)
                        y0(index1) = xr2 * Sin(hk1 + angle2 - angle1)

                        If index2 <> index1 Then
                            dx = x0(index1) - x0(index2)
                            dy = y0(index1) - y0(index2)
                            afst2 = dx * dx + dy * dy
                            dist1 = Sqrt(afst2)
                            ' dx points from the target to the source. With force negative, a
                            ' source nearer the centre (dx < 0) yields a positive x value, so faa
                            ' counts inward pull as positive.
                            force = -m(iring2) * G / afst2
                            If index1 = 0 Then force = force * mstar4
                            ax = force * dx / dist1
                            ay = force * dy / dist1
                            sum1x = sum1x + ax
                            sum1y = sum1y + ay
                        End If
                    Next
                    'total gravity disc force summation by x and y loop
                    totax = totax + sum1x
                    totay = totay + sum1y
                    ' Only the x sum is kept. The sources are mirror-symmetric about the x axis,
                    ' so their y pulls cancel up to rounding and appear only in totay.
                    faa(iring, iring2) = sum1x
                Next
            Next


            '******** display to control the sums **************************
            wat5 = "sum of ax " + Str(totax) + "  sum of ay " + Str(totay)
            ' Row 0 of Form3 shows the grand sums as a check.
            Call Form3Mesg(0, wat5)

            ' ***********************************************************************
            '    Now ring masses calculation.
            ' ***********************************************************************
            lijn = 1
            ' The masses solve Σ faa(r, s)·mm(s) = a_needed(r), where a_needed is v²/r minus the
            ' central mass's pull. Curve 6 already has its masses and skips this.
            If curve < 6 Then
                Select Case nring
                    Case 1
                        ' With one ring the system is a single equation, solved by dividing by
                        ' faa(1, 1).
                        mm(1) = ((vvr(1) * vvr(1)) / dist(1))
                        ' With mondini, the needed acceleration a is turned into the Newtonian
                        ' value a²/a0 that MOND maps onto it, since under MOND a = √(a_N·a0).
                        If mondini = 1 Then mm(1) = (mm(1) * mm(1) / monda0)
                        ' The central term is Newtonian GM/r² without MOND and its MOND form
                        ' √(GM·a0)/r with it.
                        If mond = 0 Then mm(1) = mm(1) - ((mstar4 * G) / (dist(1) * dist(1))) Else mm(1) = mm(1) - Sqrt((mstar4 * G * monda0) / (dist(1) * dist(1)))
                        mm(1) = mm(1) / faa(1, 1)
                        mm(0) = mstar4
                    Case Is >= 2
                        For iring = 1 To nring
                            mm(iring) = ((vvr(iring) * vvr(iring)) / dist(iring))
                            If mondini = 1 Then mm(iring) = (mm(iring) * mm(iring) / monda0)
                            mm(iring) = mm(iring) - ((mstar4 * G) / (dist(iring) * dist(iring)))
                        Next
                        For iring = 1 To nring
                            z(iring) = mm(iring)
                        Next
                        ' The solve works in place on z, so z is loaded with the needed
                        ' accelerations first.
                        maxcoef = nring
                        Call SOLVEEQUATIONS() 'at end of sub return solution in z(iring)
                        For iring = 1 To nring
                            mm(iring) = 0
                        Next
                        ' For curves above 1, a negative ring mass is moved outward: it is added
                        ' to the next ring and zeroed, and that ring is checked on the next pass.
                        ' On the last ring it is folded inward instead until a positive total
                        ' appears; masses 5 and −2 on the last two rings become 3 and 0. Anything
                        ' folded down to index 0 is replaced when mm(0) is set to the central
                        ' mass.
                        For iring = 1 To nring
                            mm(iring) = mm(iring) + z(iring)
                            If mm(iring) < 0 And curve > 1 Then
                                If iring < nring Then
                                    mm(iring + 1) = mm(iring + 1) + mm(iring)
                                    mm(iring) = 0
                                Else
                                    i = nring
                                    Do
                                        i = i - 1
                                        mm(i) = mm(i) + mm(i + 1)
                                        mm(i + 1) = 0
                                    Loop Until mm(i) > 0 Or i = 0
                                End If
                            End If
                        Next iring
                        mm(0) = mstar4
                End Select
            End If

            '*** total mass, standard disc up to 60001 light years *******
            totring1 = mm(0)
            For iring = 1 To nring
                totring1 = totring1 + nstar * mm(iring)
                If dist(iring) / lightyear1 <= 60001 Then totring2 = totring1
            Next

            ' Newtonian check: each ring's speed follows from v²/r = Σ faa(r, s)·mm(s) + GM/r², so
            ' an exact solve gives vv equal to vvr.
            If mond = 0 Then
                For iring = 1 To nring
                    vv2(iring) = 0
                    For i = 1 To nring
                        vv2(iring) = vv2(iring) + faa(iring, i) * mm(i)
                    Next
                    If mond = 1 Then vv2(iring) = Sqrt(vv2(iring) * monda0)
                    vv2(iring) = vv2(iring) + ((mstar4 * G) / (dist(iring) * dist(iring)))
                    ' A non-positive sum gives speed 0 instead of the square root of a negative
                    ' number.
                    If vv2(iring) > 0 Then vv(iring) = Sqrt(vv2(iring) * dist(iring)) Else vv(iring) = 0
                Next
            End If

            '*** calculate mass distribution from known velocities *********
            If mond = 1 Then
                Form1.LMesg1.Text = "Calculate Mass distribution"
                Form1.Command_Continue.Text = "Stop"
                Form1.Command_Continue.Visible = True
                ' tel counts fit passes.
                tel = 0
                debugmode = 0
                corrkeuze = 1
                If loopflag = 1 Then
                    arrow1 = 1.6E+9F / (G * msun * monda0)
                    vs = Sqrt((G * arrow1 * msun * monda0) / (dist(1) * dist(1)))
                    vsdisc = Sqrt(vs * dist(1))
                End If
                ' err1 is the newest sum of squared speed errors, err12 the previous one and err11
                ' the one before; the large seed keeps the first comparisons from ending the fit.
                err1 = (10 ^ 8)
                err12 = err1
                Do
                    err11 = err12
                    err12 = err1
                    err1 = 0
                    For iring = 1 To nring
                        sum1x = 0
                        sum1y = 0
                        For iring2 = 1 To nring
                            ' Positions are those left by the faa loop, with each ring's first
                            ' star on the +x axis.
                            For i = 1 To nstar
                                index1 = (iring2 - 1) * nstar + i
                                index2 = (iring - 1) * nstar + 1
                                If index2 <> index1 Then
                                    dx = x0(index1) - x0(index2)
                                    dy = y0(index1) - y0(index2)
                                    afst2 = dx * dx + dy * dy
                                    dist1 = Sqrt(afst2)
                                    ' A negative mass keeps its sign, as a repulsive pull of the
                                    ' same MOND size.
                                    If mm(iring2) > 0 Then force = Sqrt((G * mm(iring2) * monda0) / afst2) Else force = -Sqrt((-G * mm(iring2) * monda0) / afst2)
                                    ax = force * dx / dist1
                                    ay = force * dy / dist1
                                    sum1x = sum1x + ax
                                    sum1y = sum1y + ay
                                End If
                            Next
                        Next
                        temp = ((vvr(iring) * vvr(iring)) / dist(iring))
                        ' Here inward counts as negative, the opposite of faa, so the central term
                        ' is subtracted.
                        force = -(Sqrt((mstar4 * G * monda0) / (dist(iring) * dist(iring))))
                        sum1x = sum1x + (force)
                        ' factor is pulled / needed, clamped to 0.5..3. Needed 1×10^-13 and pulled
                        ' 1.5×10^-13 give 1.5, so the mass is divided by 1.5. Pulled 0.2×10^-13
                        ' gives 0.2, raised to 0.5, so the mass doubles.
                        factor = -sum1x / temp
                        If factor > 3 Then factor = 3
                        If factor < -1 Then factor = -1
                        If factor < 0.5 Then factor = 0.5
                        '************** force and correction factor ************
                        If debugmode = 1 Then
                            wat1 = "fx" + Str(sum1x) + " fy" + Str(sum1y)
                            wat1 = wat1 + " cor1"
                            USINGX(factor, "###.####", wat1)
                        End If

                        ' The achieved speed follows from |a| = v²/r; its squared gap to the
                        ' target accumulates in err1.
                        v(iring) = Sqrt((Abs(sum1x) * dist(iring)))
                        err1 = err1 + ((vvr(iring) - v(iring)) * (vvr(iring) - v(iring)))

                        ' Without mondini, the first pass replaces the targets with the speeds
                        ' achieved, so later passes converge on those.
                        If tel = 0 And mondini = 0 Then
                            vvr(iring) = v(iring)
                        End If
                        ' corr takes factor because corrkeuze is 1; factor1 is the alternative
                        ' correction, the speed ratio clamped to 0.5..1.5.
                        factor1 = v(iring) / vvr(iring)
                        If factor1 > 1.5 Then factor1 = 1.5
                        If factor1 < 0.5 Then factor1 = 0.5
                        ' The per-ring masses are copied into m's first slots; the per-star masses
                        ' overwrite them before a simulation.
                        m(iring) = mm(iring)
                        If corrkeuze = 1 Then
                            corr(iring) = factor
                        Else
                            corr(iring) = factor1
                        End If
                        If debugmode = 1 Then
                            wat1 = " cor2"
                            USINGX(factor1, "###.####", wat1)
                        End If
                        If debugmode = 1 Then
                            wat1 = "vvr"
                            skipwat = vvr(iring)
                            USINGX(skipwat, "#####.##", wat1)
                            wat1 = wat1 + " vx"
                            skipwat = v(iring)
                            USINGX(skipwat, "#####.##", wat1)
                            wat1 = wat1 + " m" + Str(mm(iring) / msun) + "mm" + Str(mm(iring) / msun)
                        End If
                    Next iring


                    ' loop1 = −1 ends the fit after one pass and shows −1 as the pass count.
                    If loop1 = -1 Then
                        tel = loop1
                        Exit Do
                    End If

                    tel = tel + 1
                    ' To make it less slow
                    If tel Mod 10 = 0 Then
                        Form1.TLoop.Text = CStr(tel)
                        Form1.Terror.Text = CStr(Int(Sqrt(err1) * 1000) / 1000)
                        Application.DoEvents()
                    End If
                    ' Decide to quit?
                    If Int(err1 * 1000) = Int(err12 * 1000) Then Exit Do
                    If tel = 1000 Then Exit Do
                    ' Get out if searches not working
                    If err1 > err12 And err12 > err11 Then
                        wat = ""
                        For iring = 1 To nring
                            wat = wat + Str(Int(mm(iring) / msun))
                        Next
                        Exit Do
                    End If
                    If INKEY = "Stop" Then Exit Do
                    ' Positive masses are divided by their correction. A non-positive mass becomes
                    ' a tenth of its size as a positive value and is dropped below one solar mass,
                    ' so −5×10^31 kg becomes 5×10^30 kg and −1×10^30 kg becomes 0.
                    For iring = 1 To nring
                        If mm(iring) > 0 Then
                            If corr(iring) > 0 Then
                                mm(iring) = mm(iring) / corr(iring)
                            Else
                                mm(iring) = mm(iring) / corr(iring)
                            End If
                        Else
                            mm(iring) = -mm(iring) / 10
                            If Abs(mm(iring)) < msun Then mm(iring) = 0
                        End If
                    Next
                Loop
                Form1.TLoop.Text = Str(tel)
                Form1.Terror.Text = CStr(Int(Sqrt(err1) * 1000) / 1000)
                Form1.Command_Continue.Visible = False
                Application.DoEvents()

                ' The fitted speeds replace vv for the table and the start velocities.
                For iring = 1 To nring
                    vv(iring) = v(iring)
                Next

            End If
            ' EIND MOND massaverdeling

            totring1 = mm(0)
            For iring = 1 To nring
                totring1 = totring1 + nstar * mm(iring)
                If dist(iring) / lightyear1 <= 60001 Then totring2 = totring1
            Next

            '******************************************************************
            '**** table of the rings in Form3 *******************
            '******************************************************************
            wat1 = "grc  v target  v calc     m in m0   dens in ly  r in ly"
            Call Form3Mesg(lijn, wat1)
            lijn = lijn + 1
            ' Starting at istart lists ring 0 only with a black hole; it uses a quarter of ring
            ' 1's disc area and counts mm(0) once.
            For iring = istart To nring
                If iring > 0 Then
                    area1 = pi * dist(iring - 1) * dist(iring - 1) / (lightyear1 * lightyear1)
                    area2 = pi * dist(iring) * dist(iring) / (lightyear1 * lightyear1)
                    ringarea = area2 - area1
                Else
                    ringarea = pi * dist(iring + 1) * dist(iring + 1) / (lightyear1 * lightyear1) / 4
                End If
                wat1 = ""
                USINGX(iring, "###", wat1)
                skipwat = vvr(iring)
                USINGX(skipwat, "#######.#", wat1)
                skipwat = vv(iring)
                USINGX(skipwat, "#######.#", wat1)
                If iring > 0 Then
                    skipwat = mm(iring) * nstar / msun
                    USINGX(skipwat, "##############", wat1)
                    skipwat = mm(iring) * nstar / (ringarea * msun)
                    USINGX(skipwat, "######.##", wat1)
                Else
                    skipwat = mm(iring) * 1 / msun
                    USINGX(skipwat, "##############", wat1)
                    skipwat = mm(iring) * 1 / (ringarea * msun)
                    USINGX(skipwat, "######.##", wat1)
                End If
                skipwat = dist(iring) / lightyear1
                USINGX(skipwat, "##########", wat1)
                Call Form3Mesg(lijn, wat1)
                lijn = lijn + 1
                ' Extra rings overwrite row 29. Afterwards the row is pulled back to at most 25,
                ' so the five summary rows fit within rows 25 to 29.
                If lijn > 29 Then lijn = 29
            Next
            If lijn > 25 Then lijn = 25

            wat = "# ring" + Str(nring)
            Call TestTab(wat, wat, 20)
            wat = wat + " # star" + Str(nstar)
            Call TestTab(wat, wat, 40)
            wat = wat + " total# star" + Str(totstar) + " maxcoef" + Str(maxcoef)
            wat1 = "r sun in ly" + Str(radius)
            wat2 = "     index sun" + Str(isun)
            ' Speeds print to one decimal by truncation, as Int(v × 10) / 10.
            wat3 = "        v sun" + Str(Int(vv(isun) * 10) / 10) + " km / sec "
            wat1 = wat1 + wat2
            wat1 = wat1 + wat3
            Call Form3Mesg(lijn, wat1)
            lijn = lijn + 1
            wat1 = "m standard disc in m0"
            skipwat = totring2 / msun
            USINGX(skipwat, "#############", wat1)
            wat1 = wat1 + "       in 10^10 * m0"
            skipwat = totring2 / msun / powerten
            USINGX(skipwat, "###.000", wat1)
            Call Form3Mesg(lijn, wat1)
            lijn = lijn + 1
            wat1 = "m extended disc in m0"
            USINGX(totring1 / msun, "#############", wat1)
            wat1 = wat1 + "       in 10^10 * m0"
            skipwat = totring1 / msun / powerten
            USINGX(skipwat, "###.000", wat1)
            Call Form3Mesg(lijn, wat1)
            lijn = lijn + 1

            ' mm(isun) is the mass of one star on the Sun's ring.
            wat1 = "m sun in m0          "
            skipwat = mm(isun) / msun
            USINGX(skipwat, "#############", wat1)
            wat1 = wat1 + "       in 10^10 * m0"
            skipwat = mm(isun) / msun / powerten
            USINGX(skipwat, "###.000", wat1)
            Call Form3Mesg(lijn, wat1)
            lijn = lijn + 1
            ' Each star gets its ring's per-star mass and speed vv(ring) at its angle plus π/2,
            ' perpendicular to its radius, so all rings start turning counterclockwise; the
            ' central mass starts at rest. This is done only up to 1000 stars, the size of m, vx0
            ' and vy0.
            If totstar <= 1000 Then
                For iring = 1 To nring
                    For i = 1 To nstar
                        indexx = (iring - 1) * nstar + i
                        m(indexx) = mm(iring)
                        hoek = ((i - 1) * pi * 2) / nstar + pi / 2
                        vtx = vv(iring) * Cos(hoek)
                        vty = vv(iring) * Sin(hoek)
                        If Abs(vtx) < 0.000000000000001 Then vtx = 0
                        If Abs(vty) < 0.000000000000001 Then vty = 0
                        vx0(indexx) = vtx
                        vy0(indexx) = vty
                    Next
                Next
                m(0) = mm(0)
                vx0(0) = 0
                vy0(0) = 0
            End If

            ' The step now comes from the Sun's ring: dt = 2πr / v / stap. At 60000 ly and 200
            ' km/s the period is about 1.78×10^16 s, some 565 million years, so 1000 steps give dt
            ' ≈ 565000 years.
            trev = 2 * pi * dist(isun) / vv(isun)
            dt = trev / stap
            tdelta = dt
            h = dt
            wat5 = "T sun    in year1 " + Str(Int(trev / tset))
            wat2 = " dt " + Str(Int(dt / tset))
            hoekdiff = Abs(angle0(2) - angle0(1))
            If hoekdiff <> 0 Then
                wat3 = "  angle " + Str(Int(hoekdiff * 180 * 1000 / pi) / 1000)
            Else
                wat3 = ""
            End If
            wat1 = wat5 + wat2 + wat3
            Call Form3Mesg(lijn, wat1)
            lijn = lijn + 1
            Call VBColor(grijsc)

            Call VBColor(wit)
            ' hier wordt ook een cyclus geteld
            telrun = telrun + 1
            ' Start is hidden when the star count exceeds the simulation arrays or the total mass
            ' is zero, leaving only End and No.
            If totstar > 1000 Then
                wat4 = Str(totstar)
                linetext = "Too many Stars for simulation (max 1000)" + wat4
                Form1.LMesg1.Text = linetext
                Form1.Command_Start.Visible = False
            Else
                If totring1 = 0 Then
                    wat4 = Str(totring1 / msun)
                    linetext = "Total mass Galaxy too low = " + wat4
                    Form1.LMesg1.Text = linetext
                    Form1.Command_Start.Visible = False
                Else
                    Form1.LMesg1.Text = "Perform Simulation ?"
                    Form1.Command_Start.Visible = True
                End If
            End If
            ' The prompt relabels the buttons so that their clicks deliver "Yes" (run), "No"
            ' (edit) and "End".
            Form1.Command_End.Text = "End"
            Form1.Command_Continue.Text = "No"
            Form1.Command_Start.Text = "Yes"
            Form1.Command_Continue.Visible = True
            Form2.Visible = True
            Form2.Tcycle.Text = "0"
            Form2.TAngle.Text = "0"
            Form2.Ttime.Text = "0"
            'capture screen cleared
            Form2.PictureBox1.Image = MyBitmap1

            '** wait for pressing Start
            initc = 0
            INKEY = ""
            Do
                Application.DoEvents()
                ' Start's click sets initc, so its caption reverts to "Start" for any later wait.
                If initc = 1 Then '** First intial call
                    Form1.Command_Start.Visible = True
                    If Form1.Command_Start.Text <> "Start" Then Form1.Command_Start.Text = "Start"
                    Form1.Command_Continue.Visible = False
                    Form1.LMesg1.Text = ""
                End If
                If INKEY = "End" Then End
                If INKEY = "Start" Then GoTo TOET1
                If INKEY = "No" Then
                    Form1.LMesg1.Text = "Make Modification ?"
                    Form1.Command_Start.Text = "Start"
                    Form1.Command_Start.Visible = True
                    INKEY = ""
                End If
            Loop Until INKEY = "Yes"
            '****** performing the simulation **********
            Exit Do
        Loop
        '*******************************
        '*********** end of construction
        '*******************************

        Form1.LMesg1.Text = ""
        ' During the run the End button reads "Stop", which pauses the integrator.
        Form1.Command_End.Text = "Stop"
        Form1.Command_Continue.Visible = False
        Form1.Command_Start.Visible = False
        Form2.Visible = True
        Form1.Lsun.Visible = True
        Form1.Tsun.Visible = True
        Form2.TAngle.Visible = True
        Form2.LAngle.Visible = True
        Call ClsMesg()
        Form2.Visible = False
        Application.DoEvents()
        Form2.Visible = True
        Call VBColor(grijsc)
        ' runge picks the integrator; each returns here when its pause prompt receives "End" or
        ' "No".
        Select Case runge

            Case 1
                Call METHODE1(MyBitmap1)
            Case 2
                Call METHODE2(MyBitmap1)
        End Select
        '******************* end actual simulation ************************************

        Form1.Command_Start.Visible = True
        Form1.Command_Start.Text = "Start"
        Form1.Command_End.Text = "End"
        Form1.Lsun.Visible = False
        Form1.Tsun.Visible = False
        Form1.Ttotstar.Visible = False
        Form1.Ltotstar.Visible = False

        ' Waits for initc = 1, which only Start's click sets; the prompt shows only while initc is
        ' still 0.
        If initc = 0 Then Form1.LMesg1.Text = "Make Modification ?"
        Do
            Application.DoEvents()
        Loop Until initc = 1
        Form1.LMesg1.Text = "" '*** end mainroutine only when initc = 1
    End Sub
    '**** end main routine **********************************************************************

    Sub DISPLAY0(mybitmap)
        '******************* display on screen ******************************************
        Dim radi, radix, i, iring, index, tel0 As Integer
        ' Tndisp is the number of colour groups per ring (0 or non-numeric counts as 1), and radix
        ' = nstar / groups is the group size, at least 1. Only the first star of each group is
        ' drawn, in the group's colour: 50 stars in 5 groups draw stars 0, 10, 20, 30 and 40 of
        ' each ring in colours 1 to 5.
        tel0 = CInt(Val(Form2.Tndisp.Text))
        If tel0 = 0 Then tel0 = 1
        radix = Int(nstar / tel0)
        If radix = 0 Then radix = radix + 1
        ' i runs from istart, so the central mass is drawn only with a black hole.
        For i = istart To totstar
            ' iring is the zero-based ring and index the zero-based place within it.
            iring = Int((i - 1) / nstar)
            index = i - iring * nstar - 1
            ' colour per star index within the ring
            radi = Int(index / radix)
            If index Mod radix = 0 Or i = 0 Then Call DISPLAY(i, radi, mybitmap)
        Next i
    End Sub

    ''' <summary>
    ''' Plots star i relative to the central mass at index 0. Without a black hole x0(0) never
    ''' leaves the origin, so the view stays fixed.
    ''' </summary>
    Sub DISPLAY(i, colourk, mybitmap)
        Dim colour1, x, y As Object
        ' Colours cycle through palette entries 1 to 15 (group 15 wraps to 1); the central mass is
        ' drawn in entry 0.
        colour1 = ((colourk Mod 15) + 1)
        If i = 0 Then colour1 = 0
        ' Screen y grows downward, so y is flipped; with mulx 200, a star at dmax lands 200 pixels
        ' from the centre.
        x = ((x0(i) - x0(0)) * mulx / dmax) + centerx
        y = centery - ((y0(i) - y0(0)) * mulx / dmax)
        Pset(x, y, QBcolor(colour1), mybitmap)
    End Sub


    ''' <summary>
    ''' Writes a status table to Form3. Row 0 holds the ring and star counts and the angle turned.
    ''' Each later row holds one sampled star, with its radius in light years and speed in km/s, up
    ''' to row 29.
    ''' </summary>
    Sub DISPLAY2()
        Dim wat, wat1, rowtext As String
        Dim tel, ili, aind, outm6, stap1 As Object
        Dim radius1, r2, vv1, v2 As Double
        Dim iring, istar As Object
        Dim tel1 As Integer
        '****************************************************************************
        '      Fix in FORM3
        '****************************************************************************
        tel1 = 0

        VBColor(grijsc)
        Form1.Tsun.Text = Str(isun)
        ' The angle is the simulated time as a fraction of the Sun's ring period, in degrees
        ' truncated to two decimals; sdt = trev/4 gives 90.
        wat1 = Str(Int((sdt * 360 * 100) / trev) / 100)
        Form2.TAngle.Text = wat1
        wat = "# ring " + Form1.Tnring.Text + "    # star" + Form1.Tnstar.Text
        wat = wat + "    angle " + wat1

        tel = 0

        Call Form3Mesg(tel, wat)
        aind = nstar
        ' Stars shown per ring: 30 rows shared among the rings, at most nstar and at least 1; 10
        ' rings give 3.
        outm6 = Int(nmesg / nring)
        If outm6 >= nstar Then outm6 = nstar
        If outm6 = 0 Then outm6 = 1

        stap1 = 3
        tel = 1
        ' With a black hole the central mass takes row 1 first.
        If istart = 0 Then
            ili = 0
            r2 = x1(ili) * x1(ili) + y1(ili) * y1(ili)
            radius1 = Sqrt(r2)
            v2 = vx1(ili) * vx1(ili) + vy1(ili) * vy1(ili)
            vv1 = Sqrt(v2)
            rowtext = ""
            If tel1 = 1 Then
                wat = ""
                USINGX(ili, "####", wat)
                wat = wat + " r "
                USINGX(radius1 / lightyear1, "########.######", wat)
                wat = wat + " v "
                USINGX(vv1, "####.##", wat)
            End If
            USINGX(ili, "####", rowtext)
            USINGX(radius1 / lightyear1, "#######.0000000000", rowtext)
            USINGX(vv1, "#####.000000000000", rowtext)
            Call Form3Mesg(tel, rowtext)
            tel = tel + 1
            If tel = nmesg Then Exit Sub
        End If
        ' iring steps through the first star index of each ring (1, nstar + 1, …) and shows that
        ' ring's first outm6 stars. Output stops when the next row would be 30, so with 10 rings
        ' and no black hole the last ring gets only 2 rows.
        For iring = 1 To totstar Step aind
            For istar = 0 To outm6 - 1 ' just print several values per ring
                stap1 = stap1 + 1
                ili = iring + istar
                r2 = x1(ili) * x1(ili) + y1(ili) * y1(ili)
                radius1 = Sqrt(r2)
                v2 = vx1(ili) * vx1(ili) + vy1(ili) * vy1(ili)
                vv1 = Sqrt(v2)
                If tel1 = 1 Then Locate(Int(stap1), 1)
                rowtext = ""
                USINGX(ili, "####", rowtext)
                USINGX(radius1 / lightyear1, "#######.0000000000", rowtext)
                USINGX(vv1, "#####.000000000000", rowtext)
                Call Form3Mesg(tel, rowtext)
                tel = tel + 1
                If tel = nmesg Then Exit Sub
            Next istar
        Next iring
    End Sub

    ''' <summary>
    ''' Advances the state one step per cycle. Each star's acceleration from all the others, at the
    ''' positions of the same step, sets its new velocity, and that new velocity moves the star.
    ''' Because every star reads the same old x0/y0, the order of the stars does not matter.
    ''' </summary>
    Sub METHODE1(mybitmap)
        Dim axx, vfi2, Vxj1, Vyj1, cyc0, zz, Xj, Yj, j, i, dist1, veloc1 As Object
        Dim time1, time2, timelast As Object

        sdt = 0
        ' Timer gives wall-clock seconds; it paces the redraw and feeds the elapsed-time box.
        time1 = Timer
        timelast = 0
        cyc0 = 0
        Form2.Tcycle.Text = CStr(cyc0)
        ' ******* PROGRAM LOOP ****************
        Do
            cyc0 = cyc0 + 1
            Form2.Tcycle.Text = CStr(cyc0)
            sdt = sdt + dt
            ' Vx1 = Vx0 - Dt * ax , Vy1 = Vy0 - Dt * ay
            ' x1 = x0 + Dt * Vx1 , y1 = y0 + Dt * Vy1
            j = istart
            amax = 0
            Locate(1, 1) ' the input displaywindow
            Do
                Vxj1 = 0
                Vyj1 = 0
                i = istart
                Do
                    ' The separation runs from i to j, so subtracting the summed acceleration
                    ' times dt turns star j's velocity toward star i.
                    If j <> i Then
                        Xj = x0(j) - x0(i)
                        Yj = y0(j) - y0(i)
                        veloc1 = Xj * Xj + Yj * Yj
                        dist1 = Sqrt(veloc1)
                        axx = (G * m(i) / veloc1)
                        If axx > amax Then amax = axx
                        ' The MOND form keeps the sign, so a negative mass still pushes instead of
                        ' pulling.
                        If mond = 1 Then
                            vfi2 = axx * monda0
                            If vfi2 > 0 Then axx = Sqrt(vfi2) Else axx = -Sqrt(-vfi2)
                        End If
                        Vxj1 = Vxj1 + ((axx * Xj) / dist1)
                        Vyj1 = Vyj1 + ((axx * Yj) / dist1)
                    End If
                    i = i + 1
                Loop While i <= totstar
                ' Velocity is updated first, then position with the new velocity.
                vx1(j) = vx0(j) - (Vxj1 * dt)
                vy1(j) = vy0(j) - (Vyj1 * dt)
                x1(j) = x0(j) + vx1(j) * dt
                y1(j) = y0(j) + vy1(j) * dt
                j = j + 1
            Loop While j <= totstar

            '****** end 1st cycle ***********
            time2 = Timer
            ' PROGRAM control
            If time2 > timelast + 0.5 Then
                timelast = time2
                '******************** display on screen ******************************************
                Call DISPLAY0(mybitmap)
                '*********** print on Form3 ******************************************
                Call DISPLAY2()

                'capture screen
                Form2.PictureBox1.Image = mybitmap
            End If
            ' totaaltijd
            zz = time2 - time1
            Form2.Ttime.Text = Str(Int(zz * 10) / 10)
            ' prepare new loop
            For j = istart To totstar
                x0(j) = x1(j)
                y0(j) = y1(j)

                vx0(j) = vx1(j)
                vy0(j) = vy1(j)
            Next

            Application.DoEvents()
            If INKEY = "End" Then End
            ' Stop, the End button's caption during a run, pauses here until the next click: Start
            ' resumes, while End or No returns to Main.
            If INKEY = "Stop" Then
                INKEY = ""
                Form1.Command_End.Text = "End" 'end full Program
                Form1.Command_Start.Visible = True
                Form1.Command_Continue.Visible = True
                Form1.LMesg1.Text = "Continue ?"
                Do
                    Application.DoEvents()
                    If initc = 1 Then
                        If Form1.Command_Start.Text <> "Start" Then Form1.Command_Start.Text = "Start"
                        Form1.Command_Continue.Visible = False
                        Form1.LMesg1.Text = ""
                    End If
                Loop While INKEY = ""
                Form1.LMesg1.Text = ""
                Form1.Command_Start.Visible = False
                Form1.Command_Continue.Visible = False
                Form1.Command_End.Text = "Stop"
                If INKEY = "End" Then Exit Sub
                If INKEY = "No" Then Exit Sub
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Advances dv/dt = a(x) and dx/dt = v together. Forces are evaluated at the start, at two
    ''' midpoints and at the end of the step, and the stages are combined with weights 1, 2, 2, 1
    ''' over 6.
    ''' </summary>
    Sub METHODE2(mybitmap)
        Dim a, vfi2, cyc0, t4, dx, dy, dist1, vdd2, j, i As Object
        Dim time1, time2, timelast As Object

        ' ******* PROGRAM LOOP ****************
        ' ***************************************************************
        sdt = 0
        time1 = Timer
        timelast = 0
        cyc0 = 0
        Form2.Tcycle.Text = CStr(cyc0)

        Do
            sdt = sdt + dt
            amax = 0
            Locate(1, 1) ' the input displaywindow
            '*****************************
            For j = istart To totstar
                kax0(j) = 0
                kay0(j) = 0
                kax1(j) = 0
                kay1(j) = 0
                kax2(j) = 0
                kay2(j) = 0
                kax3(j) = 0
                kay3(j) = 0

                kbx0(j) = 0
                kby0(j) = 0
                kbx1(j) = 0
                kby1(j) = 0
                kbx2(j) = 0
                kby2(j) = 0
                kbx3(j) = 0
                kby3(j) = 0
            Next
            '**** first step ****************
            For j = istart To totstar
                For i = istart To totstar
                    If j <> i Then
                        dx = x0(j) - x0(i)
                        dy = y0(j) - y0(i)
                        vdd2 = dx * dx + dy * dy
                        dist1 = Sqrt(vdd2)
                        ' a is the pull of star j on star i; dx runs from i to j, so adding it
                        ' moves i toward j.
                        a = (G * m(j) / vdd2)
                        If mond = 1 Then
                            vfi2 = a * monda0
                            If vfi2 > 0 Then
                                a = Sqrt(vfi2)
                            Else
                                a = -Sqrt(-vfi2)
                            End If
                        End If
                        kax0(i) = kax0(i) + (h * a * dx / dist1)
                        kay0(i) = kay0(i) + (h * a * dy / dist1)
                    End If
                Next
            Next
            ' Stage-0 position increments are h times the current velocity.
            For j = istart To totstar
                kbx0(j) = h * vx0(j)
                kby0(j) = h * vy0(j)
            Next
            '**** second step ****************
            For j = istart To totstar
                For i = istart To totstar
                    If j <> i Then
                        ' Stage 1 evaluates forces with every star shifted by half its stage-0
                        ' position increment.
                        dx = x0(j) + kbx0(j) / 2 - x0(i) - kbx0(i) / 2
                        dy = y0(j) + kby0(j) / 2 - y0(i) - kby0(i) / 2
                        vdd2 = dx * dx + dy * dy
                        dist1 = Sqrt(vdd2)
                        a = (G * m(j) / vdd2)
                        If a > amax Then amax = a
                        If mond = 1 Then
                            vfi2 = a * monda0
                            If vfi2 > 0 Then
                                a = Sqrt(vfi2)
                            Else
                                a = -Sqrt(-vfi2)
                            End If
                        End If
                        kax1(i) = kax1(i) + (h * a * dx / dist1)
                        kay1(i) = kay1(i) + (h * a * dy / dist1)
                    End If
                Next
            Next
            For j = istart To totstar
                ' Positions for stage 2 move with v0 plus half the stage-0 velocity increment,
                ' times h.
                kbx1(j) = h * (vx0(j) + (kax0(j) / 2))
                kby1(j) = h * (vy0(j) + (kay0(j) / 2))
            Next
            '**** third step ****************
            For j = istart To totstar
                For i = istart To totstar
                    If j <> i Then
                        ' Stage 2 uses half of the stage-1 position increments.
                        dx = x0(j) + kbx1(j) / 2 - x0(i) - kbx1(i) / 2
                        dy = y0(j) + kby1(j) / 2 - y0(i) - kby1(i) / 2
                        vdd2 = dx * dx + dy * dy
                        dist1 = Sqrt(vdd2)
                        a = (G * m(j) / vdd2)
                        If a > amax Then amax = a
                        If mond = 1 Then
                            vfi2 = a * monda0
                            If vfi2 > 0 Then
                                a = Sqrt(vfi2)
                            Else
                                a = -Sqrt(-vfi2)
                            End If
                        End If
                        kax2(i) = kax2(i) + (h * a * dx / dist1)
                        kay2(i) = kay2(i) + (h * a * dy / dist1)
                    End If
                Next
            Next
            For j = istart To totstar
                kbx2(j) = h * (vx0(j) + (kax1(j) / 2))
                kby2(j) = h * (vy0(j) + (kay1(j) / 2))
            Next
            '**** fourth step ****************
            For j = istart To totstar
                For i = istart To totstar
                    If j <> i Then
                        ' Stage 3 uses the full stage-2 increments, the end-of-step estimate.
                        dx = x0(j) + kbx2(j) - x0(i) - kbx2(i)
                        dy = y0(j) + kby2(j) - y0(i) - kby2(i)
                        vdd2 = dx * dx + dy * dy
                        dist1 = Sqrt(vdd2)
                        a = (G * m(j) / vdd2)
                        If a > amax Then amax = a
                        If mond = 1 Then
                            vfi2 = a * monda0
                            If vfi2 > 0 Then
                                a = Sqrt(vfi2)
                            Else
                                a = -Sqrt(-vfi2)
                            End If
                        End If
                        kax3(i) = kax3(i) + (h * a * dx / dist1)
                        kay3(i) = kay3(i) + (h * a * dy / dist1)
                    End If
                Next
            Next
            For j = istart To totstar
                kbx3(j) = h * (vx0(j) + kax2(j))
                kby3(j) = h * (vy0(j) + kay2(j))
            Next


            For j = istart To totstar
                vx1(j) = vx0(j) + (kax0(j) + 2 * kax1(j) + 2 * kax2(j) + kax3(j)) / 6
                vy1(j) = vy0(j) + (kay0(j) + 2 * kay1(j) + 2 * kay2(j) + kay3(j)) / 6
            Next
            For j = istart To totstar
                x1(j) = x0(j) + (kbx0(j) + 2 * kbx1(j) + 2 * kbx2(j) + kbx3(j)) / 6
                y1(j) = y0(j) + (kby0(j) + 2 * kby1(j) + 2 * kby2(j) + kby3(j)) / 6
            Next
            For j = istart To totstar
                ' also start values for next cycle
                x0(j) = x1(j)
                y0(j) = y1(j)
                vx0(j) = vx1(j)
                vy0(j) = vy1(j)
            Next
            '************ display *************************************************
            time2 = Timer
            ' PROGRAM control
            If time2 > timelast + 0.5 Then
                timelast = time2
                Call DISPLAY0(mybitmap)
                Call DISPLAY2()
                Form2.PictureBox1.Image = mybitmap
            End If
            cyc0 = cyc0 + 1
            Form2.Tcycle.Text = CStr(cyc0)
            t4 = time2 - time1
            Form2.Ttime.Text = Str(Int(t4 * 10) / 10)
            Application.DoEvents()
            If INKEY = "End" Then End
            ' Pause handling works as in METHODE1: Start resumes, End or No returns to Main.
            If INKEY = "Stop" Then
                INKEY = ""
                Form1.Command_End.Text = "End"
                Form1.Command_Start.Visible = True
                Form1.Command_Continue.Visible = True
                Form1.LMesg1.Text = "Continue ?"
                Do
                    Application.DoEvents()
                    If initc = 1 Then
                        If Form1.Command_Start.Text <> "Start" Then Form1.Command_Start.Text = "Start"
                        Form1.Command_Continue.Visible = False
                        Form1.LMesg1.Text = ""
                    End If
                Loop While INKEY = ""
                Form1.LMesg1.Text = ""
                Form1.Command_Start.Visible = False
                Form1.Command_Continue.Visible = False
                Form1.Command_End.Text = "Stop"
                If INKEY = "End" Then Exit Sub
                If INKEY = "No" Then Exit Sub
            End If
            ' end loops main program
        Loop
    End Sub

    ''' <summary>
    ''' Works on a copy, so faa stays intact for the velocity check in Main. No rows are exchanged,
    ''' so each pivot b(k, k) must be non-zero when reached. For faa = [[2, 1], [1, 3]] and z = (5,
    ''' 10), the first pivot gives rows (1, 0.5 | 2.5) and (0, 2.5 | 7.5), and the second gives z =
    ''' (1, 3).
    ''' </summary>
    Sub SOLVEEQUATIONS()
        '*** Gauss-Jordan elimination with faa, right side and solution in z()
        Dim b(50, 50) As Object
        Dim i, j, k, c As Object
        Dim power, ii, jj As Integer
        For i = 1 To maxcoef
            For j = 1 To maxcoef
                b(i, j) = faa(i, j)
            Next
        Next

        For k = 1 To maxcoef

            ' Row k is scaled by its pivot, then multiples of it are subtracted from every other
            ' row to clear column k.
            c = b(k, k)
            z(k) = z(k) / c
            For power = 1 To maxcoef
                b(k, power) = b(k, power) / c
            Next
            For ii = 1 To maxcoef
                If ii <> k Then
                    c = b(ii, k)
                    z(ii) = z(ii) - (c * z(k))
                    For jj = 1 To maxcoef
                        b(ii, jj) = b(ii, jj) - (c * b(k, jj))
                    Next
                End If

            Next
        Next

    End Sub

    Sub VBColor(kleur)
    End Sub

    Sub INPUTT(a)
    End Sub

    Sub Locate(x, y)
    End Sub

    ''' <summary>
    ''' Blanks all 30 Form3 rows.
    ''' </summary>
    Sub ClsMesg()
        Dim i As Integer
        For i = 0 To nmesg - 1
            Form3Mesg(i, "")
        Next
    End Sub

    ''' <summary>
    ''' Row i of Form3 is text box Ti; only 0 to 29 exist (nmesg = 30), and other values write
    ''' nothing.
    ''' </summary>
    Sub Form3Mesg(i, text)
        Select Case i
            Case 0
                Form3.T0.Text = text
            Case 1
                Form3.T1.Text = text
            Case 2
                Form3.T2.Text = text
            Case 3
                Form3.T3.Text = text
            Case 4
                Form3.T4.Text = text
            Case 5
                Form3.T5.Text = text
            Case 6
                Form3.T6.Text = text
            Case 7
                Form3.T7.Text = text
            Case 8
                Form3.T8.Text = text
            Case 9
                Form3.T9.Text = text
            Case 10
                Form3.T10.Text = text
            Case 11
                Form3.T11.Text = text
            Case 12
                Form3.T12.Text = text
            Case 13
                Form3.T13.Text = text
            Case 14
                Form3.T14.Text = text
            Case 15
                Form3.T15.Text = text
            Case 16
                Form3.T16.Text = text
            Case 17
                Form3.T17.Text = text
            Case 18
                Form3.T18.Text = text
            Case 19
                Form3.T19.Text = text
            Case 20
                Form3.T20.Text = text
            Case 21
                Form3.T21.Text = text
            Case 22
                Form3.T22.Text = text
            Case 23
                Form3.T23.Text = text
            Case 24
                Form3.T24.Text = text
            Case 25
                Form3.T25.Text = text
            Case 26
                Form3.T26.Text = text
            Case 27
                Form3.T27.Text = text
            Case 28
                Form3.T28.Text = text
            Case 29
                Form3.T29.Text = text
        End Select
    End Sub

    ''' <summary>
    ''' The bounds test keeps both pixels of the 2×2 dot inside the bitmap and leaves out row and
    ''' column 0: a 500-pixel width accepts x above 0 and below 498.
    ''' </summary>
    Sub Pset(x, y, kleur, mybitmap)
        ' draw a dot of 2 x 2 pixels
        If x < mybitmap.Width - 2 And y < mybitmap.Height - 2 And x > 0 And y > 0 Then
            mybitmap.SetPixel(x, y, kleur)
            mybitmap.SetPixel(x + 1, y, kleur)
            mybitmap.SetPixel(x, y + 1, kleur)
            mybitmap.SetPixel(x + 1, y + 1, kleur)

        End If
    End Sub


    ''' <summary>
    ''' Appends tab1 − length + 1 spaces, limited by the length of wat10, so long gaps are only
    ''' partly filled. A 26-character label with tab1 52 asks for 27 spaces. Labels at least tab1
    ''' long pass through unchanged.
    ''' </summary>
    Public Sub TestTab(ByVal in1 As String, ByRef out As String, ByVal tab1 As Integer)
        '************************************************************************
        'Labels are padded with spaces up to position tab1
        '***************************************************************************
        Dim lab As Integer
        Dim wat10 As String, wat11 As String
        wat10 = ("                            ")
        wat11 = in1
        lab = Len(wat11)
        If tab1 > lab Then
            wat11 = wat11 + Mid(wat10, 1, tab1 - lab + 1)
        End If
        out = wat11
    End Sub

    Public Sub USINGX(ByVal inx As Double, ByVal mask1 As String, ByRef out As String)
        '***********************************************************************
        '****** Input number inx, output string out appended ********
        '***** formats like the PRINT USING of older Basic versions *********
        '************************************************************************
        Dim aaa, outy2, outx, x, dp1 As String
        Dim d2, d3, d4, lp, dp, i As Object
        Dim outx1, inx1 As Object
        Dim vol As Double
        outx = ""
        aaa = ""
        outy2 = ""
        outx1 = inx
        x = "                    "
        dp1 = "000000000"
        ' Digits before the last '.' or ',' set the integer width d2 and those after it the
        ' decimals dp; a mask with no point has no decimals. "###.####" gives 3 and 4.
        lp = Len(mask1)
        d2 = lp
        dp = 0
        For i = 1 To lp
            aaa = Mid(mask1, i, 1)
            If aaa = "." Or aaa = "," Then
                dp = lp - i
                d2 = i - 1
            End If
        Next
        vol = 10 ^ d2
        ' A value wider than the mask widens the integer part and gives up decimals to keep the
        ' total width. 12345.6 with "###.####" gets 5 integer digits and 8 − 5 − 1 = 2 decimals,
        ' printing 12345.60.
        If inx > vol Then
            d2 = Int(Log(inx) / Log(10)) + 1
            If dp > 0 Then
                dp = lp - d2 - 1 'includes dp
                If dp < 0 Then
                    dp = 0
                End If
            End If
        End If
        '****************************************************************
        ' integer part, large numbers in two parts
        '****************************************************************
        If outx1 > powerten Then
            ' Above 10^10 the integer part is built from the quotient by 10^10 followed by the
            ' remainder in ten digits.
            inx1 = outx1 / powerten
            ' Str keeps a leading space for positive values, so 123456789012 becomes "
            ' 123456789012".
            aaa = Str(Int(inx1))
            outx1 = outx1 - Int(inx1) * powerten
            outy2 = Format(Int(outx1), "0000000000")
            aaa = aaa + outy2
            d3 = Len(aaa)
        Else
            ' Cut toward zero, so a negative value keeps its whole part and its sign.
            aaa = LTrim(Str(Fix(outx1)))
            ' Fix(−0.4) is 0, which would lose the sign, so such values print as "-0".
            If outx1 < 0 And outx1 > -1 Then aaa = "-0"
            d3 = Len(aaa)
        End If
        '****** align right *******************************************
        If d3 < d2 Then
            ' Right-aligns to d2 with spaces: 7 in a "###" mask becomes "  7".
            aaa = Mid(x, 1, d2 - d3) + aaa
            d3 = Len(aaa)
        End If
        ' add the decimals
        If dp > 0 Then
            ' The decimals come from the value's shortest decimal text, so 3.05 gives 05.
            outx1 = Abs(CDec(CDbl(outx1).ToString("R")) - CDec(Fix(outx1)))
            ' The fraction is scaled by 10^dp, truncated, and left-padded with zeros: 2.004 with
            ' two decimals gives 0.4, truncated to 0 and printed "00".
            vol = 10 ^ dp
            outx1 = outx1 * CDec(vol)
            outy2 = CStr(Int(outx1))
            d4 = Len(outy2)
            If d4 < dp Then
                outy2 = Mid(dp1, 1, dp - d4) + outy2
            End If
            outx = aaa + "." + outy2
        Else
            outx = aaa
        End If
        ' The text is appended, so callers build a row by successive calls on the same string.
        out = out + outx
    End Sub
End Module
