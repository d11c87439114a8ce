' Builds a disc galaxy of concentric star rings, works out from a chosen target rotation curve the
' mass each ring's stars need, prints a table of the result and then runs an orbit simulation.
' Masses come from a linear solve under Newtonian gravity, or from an iterative correction loop
' under MOND. Main reads every setting from Form1 text boxes and stores geometry, masses and
' velocities in shared arrays (dist, x0, y0, faa, mm, vvr, vv, m, vx0, vy0) that the integration
' routines read afterwards. Control is steered by the shared fields Inkey and initc, polled in
' DoEvents loops: "Start" jumps back to Start1 to redo the whole setup, "End" ends the program,
' and "Yes" starts the simulation. The steps depend on their order: star positions come before the
' force matrix faa, faa before the mass solve, masses before speeds, and Module2.MainPP before the
' METHODE routine.
Imports System.Math

Partial Module Module1

    ''' <summary>
    ''' Runs as one long procedure steered by the labels Start1, NextPass and MondDone; everything
    ''' after Start1 is redone on each restart, while the bitmap above it is created only once.
    ''' </summary>
    Sub Main()

        Dim massdisc As Double
        Dim forceG As Double
        Dim tteg, linetext As String
        Dim cangle, phi0, phi1 As Object
        Dim phi, phitarget As Double
        Dim area1, area2 As Object
        Dim ho As Double
        Dim nstr, ttt, tts, tts3 As String
        Dim curvefactor, value1 As Object
        Dim corrkeuze, fact, fact2 As Double
        Dim curve, curvein, anglediff, ringarea, ringspacing As Object
        Dim xsum0, ysum0 As Double
        Dim extfactor, extin As Integer
        Dim rmaxly As Long
        Dim rsun As Double
        Dim rsunly As Long
        Dim distx, disty, err1, err12, err11 As Double
        Dim skipprompt As Integer
        Dim xsum, ysum As Double
        Dim row, rring, r2, r1 As Object
        Dim halfring, star, indx As Integer
        Dim mhole As Double
        Dim bhin, methin As Integer
        Dim massbulge As Double
        Dim totmass As Double
        Dim a0in, ho2 As Object
        Dim bmp As Bitmap
        Dim ptr, ptr2, ptr1, estep As Integer
        Dim pi As Double
        Dim debugmode As Object
        Dim rsum As Double
        Dim istep, nringin As Integer
        Dim rdist, totay, totax As Double
        Dim nstarin, ring1tel As Integer
        Dim tt3x As String
        Dim loopmode As Object
        Dim vin, vtarget As Object
        Dim vsign As Integer
        Dim vvhole As Object
        Dim vlin As Double
        Dim vxs, vys As Object
        Dim xstar0 As Double
        Dim pictureWidth As Integer
        Dim frac, ystar0 As Double
        Dim ring, ring2 As Object

        indd1 = 0
        RESIZEX(1)

        Dim pictureHeight As Integer = Form2.PictureBox1.Height
        pictureWidth = Form2.PictureBox1.Width
        ' The bitmap is sized to the picture box on entry, reused by every restart and handed to
        ' the METHODE routine at the end.
        bmp = New Bitmap(pictureWidth, pictureHeight)
        Form2.PictureBox1.Image = bmp

Start1:

        ' Units are km, kg and s: G = 6.67E-20 km³/(kg·s²), so radii are in km and speeds in km/s,
        ' and monda0 ends as 1.2E-13 km/s².
        monda0 = 8.0E-13
        monda0 = 1.2E-13
        ' The Sun's reference radius of 25000 ly picks isun below; the base disc radius of 60000
        ' ly is later scaled by the extension factor.
        rsunly = 25000
        rsun = rsunly * lightyear1
        rmaxly = 60000
        dmax = rmaxly * lightyear1
        G = 6.67E-20
        msun = 2.0E+30
        Dim year1 As Double = 31557600.0
        initc = 0
        pi = Atan(1) * 4

        height1 = Form2.PictureBox1.Height
        centerx = height1 / 2
        centery = centerx
        ' centerx and centery are both half the picture height, and mulx is 0.45 of that height,
        ' so the disc fills 90% of a square of side height1.
        mulx = height1 * 0.5 * 0.9

        Form1.Ttotstar.Visible = True
        Form1.Ltotstar.Visible = True
        Form2.LAngle.Visible = True
        Form2.TAngle.Visible = True

        ' These defaults (50 stars, 50 rings, 1000 steps per revolution, no central mass, method
        ' 1) hold unless the form inputs below replace them.
        nstar = 50
        nring = 50
        estep = 1000
        mhole = 0
        methode = 1
        istep = 0
        ring1tel = 0
        skipprompt = 0
        ClsMesg()
        loopmode = 0
        curvefactor = 0

        ' The ring count is clamped to 1..50; Val of empty or non-numeric text is 0, so an empty
        ' box gives one ring and 80 gives 50.
        nringin = CInt(Val(Form1.Tnring.Text))
        If nringin < 1 Then
            nringin = 1
        End If
        If nringin > 50 Then
            nringin = 50
        End If
        nring = nringin

        If skipprompt = 0 Then
            tt3x = "# of Rings (Max = 50, Standard = 10) "
            TestTab(tt3x, tt3x, 52)
        End If

        Form1.Tnring.Text = Str(nring)

        If skipprompt = 0 Then
            tt3x = "# of Stars per Ring (Standard = 50) "
            TestTab(tt3x, tt3x, 52)
        End If

        ' The stars-per-ring value is kept only when it is at least 2, otherwise 50 stays; it has
        ' no upper bound of its own, only the total is checked.
        nstarin = CInt(Val(Form1.Tnstar.Text))
        If nstarin >= 2 Then
            nstar = nstarin
        End If

        totstar = nstar * nring
        Form1.Tnstar.Text = Str(nstar)
        Form1.Ttotstar.Text = Str(totstar)

        ' A green total marks more than 1000 stars, the simulation limit checked at the end; the
        ' mass calculation still runs up to 4000 stars.
        If totstar <= 1000 Then
            Form1.Ttotstar.ForeColor = QBcolor(Black)
        Else
            Form1.Ttotstar.ForeColor = QBcolor(Groen)
            skipprompt = 1
        End If

        ' Above 4000 stars, setup pauses and polls Inkey until it holds text: "Start" redoes setup
        ' from Start1, "End" ends the program, and any other value carries on into the mass
        ' calculation.
        If totstar > 4000 Then

            nstr = Str(totstar)
            linetext = "Too many Stars for mass calc (max 4000)" + nstr
            Form1.LMesg1.Text = linetext
            Inkey = ""

            Do
                If initc = 1 Then
                    If Form1.Command_Start.Text <> "Start" Then Form1.Command_Start.Text = "Start"
                    Form1.Command_Start.Visible = True
                End If
                Application.DoEvents()
            Loop While Inkey = ""

            If Inkey = "Start" Then GoTo Start1

            If Inkey = "End" Then
                End
            End If

        End If

        tt3x = "# of steps per revolution (Min = 100)"

        ' A positive integer in TBH gives a central mass of that many million solar masses, e.g. 4
        ' gives 4E+06 × 2E+30 = 8E+36 kg; istart 0 then adds the central mass as row 0 of the
        ' table.
        bhin = CInt(Val(Form1.TBH.Text))

        If bhin <= 0 Then
            mhole = 0
            istart = 1
        Else
            mhole = bhin * msun * 1000000.0
            istart = 0
        End If

        extfactor = 1
        ' Inkey is set to "Y" just before the test, so the extended-disc block always runs; an
        ' extension factor of 10 spreads the rings out to 600000 ly.
        Inkey = "Y"

        If UCase(Inkey) = "Y" Then
            tt3x = "Scale factor Extended Disc (1 = No, 10 = Standard) "
            TestTab(tt3x, tt3x, 52)
            extin = CInt(Val(Form1.TEdisk.Text))
            If extin >= 1 Then
                extfactor = extin
            End If
            dmax = dmax * extfactor
            rmaxly = rmaxly * extfactor
        End If

        vtarget = 200

        If nring > 0 Then
            tt3x = "v in km/sec (Min = 100, Max = 400) "
            TestTab(tt3x, tt3x, 52)
            ' The sign of Tv only changes the redisplayed text, and the magnitude is clamped to
            ' 100..400 km/s: -500 gives vtarget 400 shown as -400, and zero or empty text gives
            ' -100 because vsign is -1 for any value not above 0.
            vin = Val(Form1.Tv.Text)
            If vin > 0 Then
                vsign = 1
            Else
                vsign = -1
            End If
            vtarget = Abs(vin)
            If vtarget < 100 Then
                vtarget = 100
            End If
            If vtarget > 400 Then
                vtarget = 400
            End If
            Form1.Tv.Text = Str(vtarget * vsign)
        End If

        tt3x = "Integration methode 1 or 2"
        methin = CInt(Val(Form1.Tmethode.Text))
        ' Only 1 or 2 replace the default method; it chooses METHODE1 or METHODE2 at the end.
        If methin = 1 Or methin = 2 Then
            methode = methin
        End If
        TestTab(tt3x, tt3x, 52)

        ' Curve 2 is the default; a single ring is forced to curve 1, a flat curve at vtarget, and
        ' curvefactor, the decay rate for curves 4 and 6, is read only for several rings.
        curve = 2

        If nring > 1 Then
            tt3x = "Galaxy rotation curve 1 to 6"
            curvein = Val(Form1.Tcurve.Text)
            If curvein >= 1 And curvein <= 6 Then
                curve = curvein
            End If
            Form1.Tcurve.Text = Str(curve)
            TestTab(tt3x, tt3x, 52)
            curvefactor = Val(Form1.TC4.Text)
        Else
            curve = 1
        End If

        linetext = Form1.TMOND.Text
        tt3x = "Mond (Y or N) "
        TestTab(tt3x, tt3x, 52)
        tt3x = tt3x + linetext

        ' Only the exact text "Off" disables MOND; any other text, including empty, turns it on,
        ' and MOND off also forces mondini to 0.
        If Form1.TMOND.Text = "Off" Then
            mond = 0
            mondini = 0
        Else
            mond = 1
        End If

        If mond = 1 Then
            linetext = Form1.TMinit.Text
            tt3x = "Mond Initialisation (Y or N) "
            TestTab(tt3x, tt3x, 52)
            If linetext = "No" Then
                mondini = 0
            Else
                mondini = 1
            End If
            ' Ta0 is entered in units of 1E-13 km/s², which equals 1E-8 cm/s², so 1.2 gives the
            ' standard value; zero or a negative value keeps 1.2E-13.
            a0in = Val(Form1.Ta0.Text)
            If a0in > 0 Then
                monda0 = a0in * 1.0E-13
            End If
            tt3x = "Universal Constant a0 * 10^8 in cm/sec"
            TestTab(tt3x, tt3x, 52)
            value1 = monda0 * 1.0E+13
            USINGX(value1, "##.#", tt3x)
            ' A loopmode of -1 stops the MOND iteration after its first pass.
            loopmode = Val(Form1.TLoop.Text)
        End If

        ' Index 0 is the centre: zero radius and position, carrying the central mass.
        dist(0) = 0
        x0(0) = 0
        y0(0) = 0
        m(0) = mhole

        ' Each radius starts as its ring index and each m(ring) is set to 1, so the force matrix
        ' built below is per unit source mass.
        For ring = 1 To nring
            m(ring) = 1
            If ring = 1 Then
                dist(ring) = ring
            Else
                dist(ring) = ring
            End If
        Next ring

        ' Because dist(nring) is nring, ringspacing is dmax / nring and the outer ring lands on
        ' dmax; with 10 rings and extension 1, ring 3 sits at 18000 ly.
        ringspacing = dmax / dist(nring)

        ' isun ends as the outermost ring at or inside 25000 ly, e.g. ring 4 (24000 ly) for 10
        ' rings; if ring 1 already lies beyond that radius, isun stays 1.
        isun = 1

        For ring = 1 To nring

            dist(ring) = dist(ring) * ringspacing
            ' The radius is rounded down to a whole multiple of 10 light-years.
            dist(ring) = 10 * Int(dist(ring) / lightyear1 / 10) * lightyear1

            If dist(ring) <= rsun Then
                isun = ring
            End If

            rring = dist(ring)

            ' istep is reset to 0 at Start1, so angle0 comes out 0 for every ring here, and trev
            ' and dt feed only that product.
            trev = 2 * pi * dist(1) / vtarget
            dt = trev / estep * 20
            angle0(ring) = istep * dt * vtarget / dist(ring)

            For star = 1 To nstar

                ' Stars are numbered ring by ring from 1, so with 50 per ring, star 1 of ring 2 is
                ' index 51; index 0 is left for the central mass.
                ptr = (ring - 1) * nstar + star

                cangle = (star - 1) * pi * 2 / nstar
                cangle = cangle + angle0(ring)
                xstar0 = rring * Cos(cangle)
                ystar0 = rring * Sin(cangle)

                ' Coordinates within 1E-10 km of zero are snapped to 0, which clears cos and sin
                ' rounding at the quarter angles.
                If Abs(xstar0) < 1.0E-10 Then
                    xstar0 = 0
                End If
                If Abs(ystar0) < 1.0E-10 Then
                    ystar0 = 0
                End If

                x0(ptr) = xstar0
                y0(ptr) = ystar0

            Next star

        Next ring

        vvr(0) = 0
        vv(0) = 0

        ' vvr holds each ring's target speed in km/s; frac is the ring radius as a fraction of the
        ' unextended disc, so with extension 10 it runs up to 10.
        Select Case curve
            Case 1
                For ring = 1 To nring
                    vvr(ring) = vtarget
                Next ring
            Case 2
                For ring = 1 To nring
                    ' Curve 2 rises as 1 - e^(-5·frac); ring 5 of 10 at 200 km/s gives 200·(1 -
                    ' e^-2.5) ≈ 183.6 km/s.
                    frac = ring * extfactor / nring
                    vvr(ring) = vtarget - vtarget * Exp(-frac * 5)
                Next ring
            Case 3
                For ring = 1 To nring
                    frac = ring * extfactor / nring
                    vvr(ring) = vtarget * frac
                Next ring
            Case 4
                For ring = 1 To nring
                    frac = ring * extfactor / nring
                    vvr(ring) = 1 * vtarget - vtarget * Exp(-frac * 7)
                    ' halfring is rounded to an Integer; rings past it switch to an exponential
                    ' fall at rate curvefactor, so a curvefactor of 0 keeps them flat at vtarget.
                    halfring = nring / (2 * extfactor)
                    If ring > halfring Then
                        vvr(ring) = vtarget * Exp(-ring * curvefactor * extfactor / nring)
                    End If
                    If vvr(ring) < 0 Then
                        vvr(ring) = 0
                    End If
                Next ring
            Case 5
                For ring = 1 To nring
                    ' Curve 5 grows with frac squared; ring 5 of 10 at 200 km/s gives 100·100/200
                    ' = 50 km/s.
                    vlin = vtarget * ring * extfactor / nring
                    vvr(ring) = vlin * vlin / vtarget
                Next ring
            Case 6
                ' Curve 6 sets the per-star ring masses mm directly around a bulge of 5E+8 solar
                ' masses and leaves vvr at 0; the mass solve below is skipped for it.
                massbulge = 500000000.0 * msun
                For ring = 1 To nring
                    frac = ring * extfactor / nring
                    mm(ring) = 1 * massbulge - massbulge * Exp(-frac * 10)
                    halfring = nring / (4 * extfactor)
                    If ring > halfring Then
                        mm(ring) = massbulge * Exp(-ring * curvefactor * extfactor / nring)
                    End If
                    If mm(ring) < 0 Then
                        mm(ring) = 0
                    End If
                    vvr(ring) = 0
                Next ring
        End Select

        totay = 0
        totax = 0

        ' faa(ring, ring2) is the inward pull on star 1 of ring, per unit star mass, summed over
        ' all stars of ring2; inward comes out positive because forceG is negative and distx runs
        ' from the probe to the source.
        For ring = 1 To nring

            For ring2 = 1 To nring

                xsum = 0
                ysum = 0

                For star = 1 To nstar

                    ptr2 = (ring2 - 1) * nstar + star
                    ptr1 = (ring - 1) * nstar + 1

                    r1 = dist(ring)
                    r2 = dist(ring2)

                    phi1 = angle0(ring)
                    phi0 = angle0(ring2)

                    phitarget = 0
                    phi = (star - 1) * pi * 2 / nstar

                    ' The probe star of each ring sits on the x axis at angle 0, so its radial
                    ' pull is the x sum alone. Ring symmetry should leave totay near zero.
                    x0(ptr1) = r1 * Cos(phitarget)
                    y0(ptr1) = r1 * Sin(phitarget)

                    x0(ptr2) = r2 * Cos(phi + phi0 - phi1)
                    y0(ptr2) = r2 * Sin(phi + phi0 - phi1)

                    ' The probe does not pull on itself; that pair occurs only when ring2 equals
                    ' ring and star is 1.
                    If ptr1 <> ptr2 Then

                        distx = x0(ptr2) - x0(ptr1)
                        disty = y0(ptr2) - y0(ptr1)

                        rsum = distx * distx + disty * disty
                        rdist = Sqrt(rsum)

                        forceG = -m(ring2) * G / rsum

                        If ptr2 = 0 Then
                            forceG = forceG * mhole
                        End If

                        xsum0 = forceG * distx / rdist
                        ysum0 = forceG * disty / rdist

                        xsum = xsum + xsum0
                        ysum = ysum + ysum0

                    End If

                Next star

                ' totax and totay add up every matrix entry and are shown only as a check, in
                ' message row 0.
                totax = totax + xsum
                totay = totay + ysum

                ' Only the x sum is stored, since the probe lies on the x axis.
                faa(ring, ring2) = xsum

            Next ring2

        Next ring

        tteg = "sum of ax " + Str(totax) + "  sum of ay " + Str(totay)

        Form3Mesg(0, tteg)

        row = 1

        ' Curves 1 to 5 derive their masses from vvr here; curve 6 already has them.
        If curve < 6 Then

            Select Case nring

                Case 1

                    ' For one ring, the needed inward acceleration v²/r, less the central pull,
                    ' divided by the ring's self-pull faa(1,1), gives the per-star mass.
                    mm(1) = vvr(1) * vvr(1) / dist(1)

                    ' MOND initialisation replaces the target acceleration a with the Newtonian
                    ' value a²/a0, the one that deep MOND maps back to a.
                    If mondini = 1 Then
                        mm(1) = mm(1) * mm(1) / monda0
                    End If

                    If mond = 0 Then
                        mm(1) = mm(1) - mhole * G / (dist(1) * dist(1))
                    Else
                        ' Under MOND the central mass's pull is taken as sqrt(G·M·a0)/r.
                        mm(1) = mm(1) - Sqrt(mhole * G * monda0 / (dist(1) * dist(1)))
                    End If

                    mm(1) = mm(1) / faa(1, 1)
                    mm(0) = mhole

                Case Is >= 2

                    For ring = 1 To nring

                        ' For several rings, each right-hand side is v²/r less the Newtonian
                        ' central pull; the values are loaded into z for SOLVEEQUATIONS with
                        ' maxcoef = nring, and the results in z are read back as per-star ring
                        ' masses.
                        mm(ring) = vvr(ring) * vvr(ring) / dist(ring)

                        If mondini = 1 Then
                            mm(ring) = mm(ring) * mm(ring) / monda0
                        End If

                        mm(ring) = mm(ring) - mhole * G / (dist(ring) * dist(ring))

                    Next ring

                    For ring = 1 To nring
                        z(ring) = mm(ring)
                    Next ring

                    maxcoef = nring

                    SOLVEEQUATIONS()

                    For ring = 1 To nring
                        mm(ring) = 0
                    Next ring

                    For ring = 1 To nring

                        mm(ring) = mm(ring) + z(ring)

                        ' For curves other than 1, a negative mass is pushed outward into the next
                        ' ring and that ring is set to 0. On the last ring the loop walks inward,
                        ' merging each ring into the one below until one is positive or index 0 is
                        ' reached, so masses 5 and -2 end as 3 and 0.
                        If mm(ring) < 0 And curve > 1 Then

                            If ring < nring Then
                                mm(ring + 1) = mm(ring + 1) + mm(ring)
                                mm(ring) = 0
                            Else
                                star = nring
                                Do
                                    star = star - 1
                                    mm(star) = mm(star) + mm(star + 1)
                                    mm(star + 1) = 0
                                Loop Until mm(star) > 0 Or star = 0
                            End If

                        End If

                    Next ring

                    mm(0) = mhole

            End Select

        End If

        ' totmass is the central mass plus nstar stars of every ring; massdisc keeps the running
        ' total up to the last ring within 60001 ly, so with extension 1 it equals totmass.
        totmass = mm(0)

        For ring = 1 To nring

            totmass = totmass + nstar * mm(ring)

            If dist(ring) / lightyear1 <= 60001 Then
                massdisc = totmass
            End If

        Next ring

        ' Newtonian speeds: vv2 is the inward acceleration from all rings through faa plus the
        ' central pull, and v = sqrt(a·r); an acceleration that is not positive gives a speed of
        ' 0.
        If mond = 0 Then

            For ring = 1 To nring

                vv2(ring) = 0

                For star = 1 To nring
                    vv2(ring) = vv2(ring) + faa(ring, star) * mm(star)
                Next star

                If mond = 1 Then
                    vv2(ring) = Sqrt(vv2(ring) * monda0)
                End If

                vv2(ring) = vv2(ring) + mhole * G / (dist(ring) * dist(ring))

                If vv2(ring) > 0 Then
                    vv(ring) = Sqrt(vv2(ring) * dist(ring))
                Else
                    vv(ring) = 0
                End If

            Next ring

        End If

        ' MOND corrects the masses pass by pass until the computed speeds match vvr; the Continue
        ' button is relabelled Stop, and an Inkey of "Stop" ends the loop after the current pass.
        If mond = 1 Then

            Form1.LMesg1.Text = "Calculate Mass distribution"
            Form1.Command_Continue.Text = "Stop"
            Form1.Command_Continue.Visible = True

            indx = 0
            debugmode = 0
            corrkeuze = 1

            If ring1tel = 1 Then
                ho2 = 1.6E+09F / (G * msun * monda0)
                ho = Sqrt(G * ho2 * msun * monda0 / (dist(1) * dist(1)))
                vvhole = Sqrt(ho * dist(1))
            End If

            ' err11, err12 and err1 hold the squared errors of the last three passes; seeding the
            ' older two at 1E+8 means the rising-error stop needs two real rises.
            err1 = 100000000.0
            err12 = err1

NextPass:

            err11 = err12
            err12 = err1
            err1 = 0

            ' For each ring, the pull on its star 1 uses the positions left by the force-matrix
            ' loop; every source star adds sqrt(G·m·a0)/r with the sign of its mass, and inward
            ' pulls come out negative here, unlike in faa.
            For ring = 1 To nring

                xsum = 0
                ysum = 0

                For ring2 = 1 To nring

                    For star = 1 To nstar

                        ptr2 = (ring2 - 1) * nstar + star
                        ptr1 = (ring - 1) * nstar + 1

                        If ptr1 <> ptr2 Then

                            distx = x0(ptr2) - x0(ptr1)
                            disty = y0(ptr2) - y0(ptr1)

                            rsum = distx * distx + disty * disty
                            rdist = Sqrt(rsum)

                            If mm(ring2) > 0 Then
                                forceG = Sqrt(G * mm(ring2) * monda0 / rsum)
                            Else
                                forceG = -Sqrt(-G * mm(ring2) * monda0 / rsum)
                            End If

                            xsum0 = forceG * distx / rdist
                            ysum0 = forceG * disty / rdist

                            xsum = xsum + xsum0
                            ysum = ysum + ysum0

                        End If

                    Next star

                Next ring2

                temp = vvr(ring) * vvr(ring) / dist(ring)

                ' The central mass adds its deep-MOND pull sqrt(G·M·a0)/r inward.
                forceG = -Sqrt(mhole * G * monda0 / (dist(ring) * dist(ring)))

                xsum = xsum + forceG

                ' fact is the computed pull over the target acceleration; after the clamps it lies
                ' between 0.5 and 3, so a pull twice the target gives 2, and the ring mass is
                ' later divided by it.
                fact = -xsum / temp

                If fact > 3 Then
                    fact = 3
                End If

                If fact < -1 Then
                    fact = -1
                End If

                If fact < 0.5 Then
                    fact = 0.5
                End If

                If debugmode = 1 Then
                    tteg = "fx" + Str(xsum) + " fy" + Str(ysum)
                    tteg = tteg + " cor1"
                    USINGX(fact, "###.####", tteg)
                End If

                ' The speed this pull can carry, sqrt(|a|·r), is compared with vvr, and the
                ' squared gap is added to err1.
                v(ring) = Sqrt(Abs(xsum) * dist(ring))

                err1 = err1 + (vvr(ring) - v(ring)) * (vvr(ring) - v(ring))

                ' With MOND initialisation off, the first pass replaces the target curve with the
                ' computed one. Later passes measure change against that curve, while this pass's
                ' err1 still uses the original target.
                If indx = 0 And mondini = 0 Then
                    vvr(ring) = v(ring)
                End If

                fact2 = v(ring) / vvr(ring)

                If fact2 > 1.5 Then
                    fact2 = 1.5
                End If

                If fact2 < 0.5 Then
                    fact2 = 0.5
                End If

                m(ring) = mm(ring)

                ' corrkeuze stays 1 in this routine, so corr always takes fact and fact2 only
                ' feeds the debugmode output.
                If corrkeuze = 1 Then
                    corr(ring) = fact
                Else
                    corr(ring) = fact2
                End If

                If debugmode = 1 Then
                    tteg = " cor2"
                    USINGX(fact2, "###.####", tteg)
                End If

                If debugmode = 1 Then
                    tteg = "vvr"
                    value1 = vvr(ring)
                    USINGX(value1, "#####.##", tteg)
                    tteg = tteg + " vx"
                    value1 = v(ring)
                    USINGX(value1, "#####.##", tteg)
                    tteg = tteg + " m" + Str(mm(ring) / msun) + "mm" + Str(mm(ring) / msun)
                End If

            Next ring

            ' With loopmode -1, indx becomes -1 and the loop ends after this single pass.
            If loopmode = -1 Then
                indx = loopmode
                GoTo MondDone
            End If

            indx = indx + 1

            ' The progress display refreshes only every 10 passes.
            If indx Mod 10 = 0 Then
                Form1.TLoop.Text = CStr(indx)
                Form1.Terror.Text = CStr(Int(Sqrt(err1) * 1000) / 1000)
                Application.DoEvents()
            End If

            ' The loop stops when the error matches the previous pass to three decimals, after
            ' 1000 passes, when the error has risen two passes running (the masses are then
            ' gathered into tt3x), or on Stop.
            If Int(err1 * 1000) = Int(err12 * 1000) Then
                GoTo MondDone
            End If

            If indx = 1000 Then
                GoTo MondDone
            End If

            If err1 > err12 And err12 > err11 Then

                tt3x = ""

                For ring = 1 To nring
                    tt3x = tt3x + Str(Int(mm(ring) / msun))
                Next ring

                GoTo MondDone

            End If

            If Inkey = "Stop" Then
                GoTo MondDone
            End If

            ' A positive mass is divided by its fact, so a ring that pulls too hard loses mass and
            ' a weak one gains; each pass changes a mass by a factor between 1/3 and 2.
            For ring = 1 To nring

                If mm(ring) > 0 Then

                    If corr(ring) > 0 Then
                        mm(ring) = mm(ring) / corr(ring)
                    Else
                        mm(ring) = mm(ring) / corr(ring)
                    End If

                Else

                    ' A negative mass is flipped positive and shrunk by 10. Anything under one
                    ' solar mass is dropped to zero.
                    mm(ring) = -mm(ring) / 10

                    If Abs(mm(ring)) < msun Then
                        mm(ring) = 0
                    End If

                End If

            Next ring

            GoTo NextPass

MondDone:

            Form1.TLoop.Text = Str(indx)
            Form1.Terror.Text = CStr(Int(Sqrt(err1) * 1000) / 1000)
            Form1.Command_Continue.Visible = False

            Application.DoEvents()

            ' The speeds from the last MOND pass become the ring speeds used by the table and by
            ' the star velocities.
            For ring = 1 To nring
                vv(ring) = v(ring)
            Next ring

        End If

        ' Totals are recomputed because the MOND loop may have changed mm.
        totmass = mm(0)

        For ring = 1 To nring

            totmass = totmass + nstar * mm(ring)

            If dist(ring) / lightyear1 <= 60001 Then
                massdisc = totmass
            End If

        Next ring

        tteg = "grc  v target  v calc     m in m0   dens in ly  r in ly"

        Form3Mesg(row, tteg)
        row = row + 1

        ' Rows start at ring 0 only when a central mass exists. A ring's area is the annulus
        ' between it and the previous radius in square light-years; ring 1 uses dist(0) = 0, so
        ' its area is a full disc, and row 0 uses a quarter of ring 1's disc.
        For ring = istart To nring

            If ring > 0 Then

                area1 = pi * dist(ring - 1) * dist(ring - 1) / (lightyear1 * lightyear1)

                area2 = pi * dist(ring) * dist(ring) / (lightyear1 * lightyear1)

                ringarea = area2 - area1

            Else

                ringarea = pi * dist(ring + 1) * dist(ring + 1) / (lightyear1 * lightyear1) / 4

            End If

            tteg = ""

            USINGX(ring, "###", tteg)

            value1 = vvr(ring)
            USINGX(value1, "#######.#", tteg)

            value1 = vv(ring)
            USINGX(value1, "#######.#", tteg)

            ' A ring row shows the mass of all nstar stars and their surface density in solar
            ' masses per square light-year; row 0 shows the central mass once.
            If ring > 0 Then

                value1 = mm(ring) * nstar / msun
                USINGX(value1, "##############", tteg)

                value1 = mm(ring) * nstar / (ringarea * msun)
                USINGX(value1, "######.##", tteg)

            Else

                value1 = mm(ring) * 1 / msun
                USINGX(value1, "##############", tteg)

                value1 = mm(ring) * 1 / (ringarea * msun)
                USINGX(value1, "######.##", tteg)

            End If

            value1 = dist(ring) / lightyear1
            USINGX(value1, "##########", tteg)

            Form3Mesg(row, tteg)
            row = row + 1

            ' The row is capped at 29, so later rings overwrite the last line, and the summary
            ' then starts no lower than row 25.
            If row > 29 Then
                row = 29
            End If

        Next ring

        If row > 25 Then
            row = 25
        End If

        tt3x = "# ring" + Str(nring)
        TestTab(tt3x, tt3x, 20)

        tt3x = tt3x + " # star" + Str(nstar)
        TestTab(tt3x, tt3x, 40)

        tt3x = tt3x + " total# star" + Str(totstar) + " maxcoef" + Str(maxcoef)

        tteg = "r sun in ly" + Str(rsunly)

        tts = "     index sun" + Str(isun)

        ' The Sun's speed is the ring speed at isun, truncated to 0.1 km/s.
        tts3 = "        v sun" + Str(Int(vv(isun) * 10) / 10) + " km / sec "

        tteg = tteg + tts
        tteg = tteg + tts3

        Form3Mesg(row, tteg)
        row = row + 1

        tteg = "m standard disc in m0"

        value1 = massdisc / msun
        USINGX(value1, "#############", tteg)

        tteg = tteg + "       in 10^10 * m0"

        value1 = massdisc / msun / powerten
        USINGX(value1, "###.000", tteg)

        Form3Mesg(row, tteg)
        row = row + 1

        tteg = "m extended disc in m0"

        USINGX(totmass / msun, "#############", tteg)

        tteg = tteg + "       in 10^10 * m0"

        value1 = totmass / msun / powerten
        USINGX(value1, "###.000", tteg)

        Form3Mesg(row, tteg)
        row = row + 1

        ' This row shows the mass of one star of the isun ring, not the whole ring.
        tteg = "m sun in m0          "

        value1 = mm(isun) / msun
        USINGX(value1, "#############", tteg)

        tteg = tteg + "       in 10^10 * m0"

        value1 = mm(isun) / msun / powerten
        USINGX(value1, "###.000", tteg)

        Form3Mesg(row, tteg)
        row = row + 1

        ' Initial star states are filled only for up to 1000 stars, the simulation limit. Each
        ' star takes its ring's per-star mass and the speed vv along the direction 90° ahead of
        ' its position angle, which gives a counter-clockwise circular orbit.
        If totstar <= 1000 Then

            For ring = 1 To nring

                For star = 1 To nstar

                    ptr = (ring - 1) * nstar + star

                    m(ptr) = mm(ring)

                    cangle = (star - 1) * pi * 2 / nstar + pi / 2

                    vxs = vv(ring) * Cos(cangle)
                    vys = vv(ring) * Sin(cangle)

                    ' Velocity components below 1E-15 km/s are snapped to 0.
                    If Abs(vxs) < 1.0E-15 Then
                        vxs = 0
                    End If
                    If Abs(vys) < 1.0E-15 Then
                        vys = 0
                    End If

                    vx0(ptr) = vxs
                    vy0(ptr) = vys

                Next star

            Next ring

            ' The central mass starts at rest at index 0.
            m(0) = mm(0)

            vx0(0) = 0
            vy0(0) = 0

        End If

        ' The time step is one estep-th of the Sun's orbital period 2πr/v; tdelta and h carry the
        ' same value to the integration routines.
        trev = 2 * pi * dist(isun) / vv(isun)

        dt = trev / estep

        tdelta = dt

        h = dt

        ttt = "T sun    in year1 " + Str(Int(trev / year1))

        tts = " dt " + Str(Int(dt / year1))

        ' Every angle0 set above is 0, so with two or more rings the angle text stays empty.
        anglediff = Abs(angle0(2) - angle0(1))

        If anglediff <> 0 Then
            tts3 = "  angle " + Str(Int(anglediff * 180 * 1000 / pi) / 1000)
        Else
            tts3 = ""
        End If

        tteg = ttt + tts + tts3

        Form3Mesg(row, tteg)
        row = row + 1

        VBColor(Gray)
        VBColor(White)

        istep = istep + 1

        ' More than 1000 stars or a total mass of zero hides Start, leaving only No or End;
        ' otherwise the user is asked to confirm.
        If totstar > 1000 Then

            nstr = Str(totstar)

            linetext = "Too many Stars for simulation (max 1000)" + nstr

            Form1.LMesg1.Text = linetext
            Form1.Command_Start.Visible = False

        ElseIf totmass = 0 Then

            nstr = Str(totmass / msun)

            linetext = "Total mass Galaxy too low = " + nstr

            Form1.LMesg1.Text = linetext
            Form1.Command_Start.Visible = False

        Else

            Form1.LMesg1.Text = "Perform Simulation ?"
            Form1.Command_Start.Visible = True

        End If

        Form1.Command_End.Text = "End"
        Form1.Command_Continue.Text = "No"
        Form1.Command_Start.Text = "Yes"
        Form1.Command_Continue.Visible = True

        Form2.Visible = True

        Form2.Tcycle.Text = "0"
        Form2.TAngle.Text = "0"
        Form2.Ttime.Text = "0"

        Form2.PictureBox1.Image = bmp

        ' Once initc becomes 1 the buttons switch to the Start state; "Start" redoes setup, "End"
        ' ends, "No" asks for changes and keeps waiting, and "Yes" leaves the loop.
        initc = 0
        Inkey = ""

        Do
            Application.DoEvents()

            If initc = 1 Then
                Form1.Command_Start.Visible = True
                If Form1.Command_Start.Text <> "Start" Then Form1.Command_Start.Text = "Start"
                Form1.Command_Continue.Visible = False
                Form1.LMesg1.Text = ""
            End If

            If Inkey = "End" Then
                End
            End If

            If Inkey = "Start" Then GoTo Start1

            If Inkey = "No" Then
                Form1.LMesg1.Text = "Make Modification ?"
                Form1.Command_Start.Text = "Start"
                Inkey = ""
            End If

        Loop Until Inkey = "Yes"

        Form1.LMesg1.Text = ""
        Form1.Command_End.Text = "Stop"
        Form1.Command_Continue.Visible = False
        Form1.Command_Start.Visible = False

        Form2.Visible = True

        Form1.Lsun.Visible = True
        Form1.Tsun.Visible = True
        Form2.TAngle.Visible = True
        Form2.LAngle.Visible = True

        ' TTarget is read as an integer into target before the simulation starts.
        target = CInt(Val(Form1.TTarget.Text))

        ClsMesg()

        Form2.Visible = False
        Application.DoEvents()
        Form2.Visible = True

        VBColor(Gray)

        ' Module2.MainPP runs first, then npreq chooses between the plain routine and the _PP
        ' variant of the selected method; each one receives the same bitmap.
        Module2.MainPP()

        Select Case methode
            Case 1
                If Module2.npreq = 0 Then
                    METHODE1(bmp)
                Else
                    METHODE1_PP(bmp)
                End If
            Case 2
                If Module2.npreq = 0 Then
                    METHODE2(bmp)
                Else
                    METHODE2_PP(bmp)
                End If
        End Select

        ' After the simulation returns, the forms are reset and Main keeps polling until initc
        ' becomes 1, then returns.
        Form1.Command_Start.Visible = True
        Form1.Command_Start.Text = "Start"
        Form1.Command_End.Text = "End"
        Form1.Lsun.Visible = False
        Form1.Tsun.Visible = False
        Form1.Ttotstar.Visible = False
        Form1.Ltotstar.Visible = False

        If initc = 0 Then
            Form1.LMesg1.Text = "Make Modification ?"
        End If

        Do
            Application.DoEvents()
        Loop Until initc = 1

        Form1.LMesg1.Text = ""

    End Sub
End Module
