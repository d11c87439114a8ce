''' <summary>
''' Form1 is the control panel for a run. On load it places itself and Form4, hides the optional
''' fields, fills the 16-entry QBcolor table and lays the text boxes out in three columns with their
''' labels to the left. Start shows Form2 and Form3, shows Form4 only when TNproc is nonzero, and
''' calls Main. The shared variable Inkey carries the Start, Stop, End and Continue requests. Most
''' parameter edits set the shared flag initc to 1.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Form4 is placed to the right of where Form1 and Form3 would sit side by side. With Form1
        ' at Left 10 and width 300 and Form3 width 400, Form4's Left is 10 + 300 + 400 = 710.
        Me.Top = 10
        Me.Left = 10
        Form4.Top = Me.Top
        Form4.Left = Me.Left + Me.Width + Form3.Width
        LMesg1.Text = ""
        Tsun.Visible = False
        Lsun.Visible = False
        Ttotstar.Visible = False
        Ltotstar.Visible = False
        Form2.LAngle.Visible = False
        Form2.TAngle.Visible = False
        ' The MOND-dependent fields are hidden only if TMOND reads exactly "Off" at load.
        ' TMOND_Click shows and hides the same eight controls.
        If TMOND.Text = "Off" Then
            La0.Visible = False
            Ta0.Visible = False
            LMinit.Visible = False
            TMinit.Visible = False
            Lloop.Visible = False
            TLoop.Visible = False
            Lerror.Visible = False
            Terror.Visible = False
        End If
        TC4.Visible = False
        LC4.Visible = False
        Command_Continue.Visible = False
        ' QBcolor is indexed 0 to 15. Each index gets the Color set on its line, so code can pick
        ' a colour by number.
        QBcolor(0) = Color.Black
        QBcolor(1) = Color.Blue
        QBcolor(2) = Color.Green
        QBcolor(3) = Color.Cyan
        QBcolor(4) = Color.DarkRed
        QBcolor(5) = Color.DarkMagenta
        QBcolor(6) = Color.Brown
        QBcolor(7) = Color.LightGray
        QBcolor(8) = Color.DarkGray
        QBcolor(9) = Color.LightBlue
        QBcolor(10) = Color.LightGreen
        QBcolor(11) = Color.LightCyan
        QBcolor(12) = Color.Red
        QBcolor(13) = Color.Magenta
        QBcolor(14) = Color.LightYellow
        QBcolor(15) = Color.White
        ' The text-box columns start at x = 60, 152 and 244, 92 apart. Each label is right-aligned
        ' 5 pixels left of its column. A label 40 wide in the first column gets Left = 60 - 40 - 5
        ' = 15.
        Dim Left1, Left2, Left3, hmarge, vstep As Integer
        Left1 = 60
        Left2 = Left1 + 92
        Left3 = Left2 + 92
        hmarge = 5
        vstep = 34
        Tnring.Left = Left1
        Tmethode.Left = Left1
        TBH.Left = Left1
        TMOND.Left = Left1
        TC4.Left = Left1
        TNproc.Left = Left1
        Tnstar.Left = Left2
        Tv.Left = Left2
        Tcurve.Left = Left2
        Ta0.Left = Left2
        TLoop.Left = Left2
        TPPtrace.Left = Left2
        TTarget.Left = Left3
        Ttotstar.Left = Left3
        Tnstep.Left = Left3
        TEdisk.Left = Left3
        TMinit.Left = Left3
        Terror.Left = Left3
        Tsun.Left = Left3
        Lnring.Left = Left1 - Lnring.Width - hmarge
        Lmethode.Left = Left1 - Lmethode.Width - hmarge
        LBH.Left = Left1 - LBH.Width - hmarge
        LMOND.Left = Left1 - LMOND.Width - hmarge
        LC4.Left = Left1 - LC4.Width - hmarge
        LNproc.Left = Left1 - LNproc.Width - hmarge
        Lnstar.Left = Left2 - Lnstar.Width - hmarge
        Lv.Left = Left2 - Lv.Width - hmarge
        Lcurve.Left = Left2 - Lcurve.Width - hmarge
        La0.Left = Left2 - La0.Width - hmarge
        Lloop.Left = Left2 - Lloop.Width - hmarge
        LPPtrace.Left = Left2 - LPPtrace.Width - hmarge
        Lsun.Left = Left3 - Lsun.Width - hmarge
        Ltotstar.Left = Left3 - Ltotstar.Width - hmarge
        Lnstep.Left = Left3 - Lnstep.Width - hmarge
        LEdisk.Left = Left3 - LEdisk.Width - hmarge
        LMinit.Left = Left3 - LMinit.Width - hmarge
        Lerror.Left = Left3 - Lerror.Width - hmarge
        ' The rows start at y = 90 and step 34: 90, 124, 158, 192, 226 and 260. Labels sit 1 pixel
        ' lower than their text boxes.
        Dim DTop0 As Integer
        DTop0 = 90
        Tnring.Top = DTop0
        Tnstar.Top = DTop0
        Ttotstar.Top = DTop0
        Lnring.Top = DTop0 + 1
        Lnstar.Top = DTop0 + 1
        Ltotstar.Top = DTop0 + 1
        ' TTarget goes one row above the grid, at 56. Its label is placed 1 pixel higher, at 55,
        ' unlike the other rows.
        TTarget.Top = DTop0 - vstep
        LTarget.Top = DTop0 - vstep - 1
        DTop0 = DTop0 + vstep
        Tmethode.Top = DTop0
        Tv.Top = DTop0
        Tnstep.Top = DTop0
        Lmethode.Top = DTop0 + 1
        Lv.Top = DTop0 + 1
        Lnstep.Top = DTop0 + 1
        DTop0 = DTop0 + vstep
        TBH.Top = DTop0
        Tcurve.Top = DTop0
        TEdisk.Top = DTop0
        LBH.Top = DTop0 + 1
        Lcurve.Top = DTop0 + 1
        LEdisk.Top = DTop0 + 1
        DTop0 = DTop0 + vstep
        TMOND.Top = DTop0
        Ta0.Top = DTop0
        TMinit.Top = DTop0
        LMOND.Top = DTop0 + 1
        La0.Top = DTop0 + 1
        LMinit.Top = DTop0 + 1

        DTop0 = DTop0 + vstep
        TC4.Top = DTop0
        TLoop.Top = DTop0
        Terror.Top = DTop0
        LC4.Top = DTop0 + 1
        Lloop.Top = DTop0 + 1
        Lerror.Top = DTop0 + 1
        DTop0 = DTop0 + vstep
        TNproc.Top = DTop0
        TPPtrace.Top = DTop0
        Tsun.Top = DTop0
        LNproc.Top = DTop0 + 1
        LPPtrace.Top = DTop0 + 1
        Lsun.Top = DTop0 + 1

    End Sub

    ''' <summary>
    ''' Inkey takes the button caption, and only the caption "Start" starts a run. Main is called
    ''' from inside this click handler, so the handler does not return until Main does.
    ''' </summary>
    Private Sub Command_Start_Click(sender As Object, e As EventArgs) Handles Command_Start.Click
        Inkey = Command_Start.Text
        If Inkey = "Start" Then
            Form2.Visible = True
            Form3.Visible = True
            ' Val gives 0 for empty or non-numeric text. Such text hides Form4, the same as "0".
            npreq = Val(TNproc.Text)
            If npreq = 0 Then Form4.Visible = False Else Form4.Visible = True
            Command_Start.Visible = False
            Command_End.Visible = True
            Main()
        End If
    End Sub


    Private Sub Command_End_Click(sender As Object, e As EventArgs) Handles Command_End.Click
        ' The first click with caption "Stop" only sets Inkey and renames the button to "Stop !".
        ' The next click then takes the Else branch. Any caption other than exactly "Stop" sets
        ' Inkey to "End" and ends the program at once.
        If Command_End.Text = "Stop" Then
            Inkey = "Stop"
            Command_End.Text = "Stop !"
        Else
            Inkey = "End"
            End
        End If
    End Sub

    Private Sub Command_Continue_Click(sender As Object, e As EventArgs) Handles Command_Continue.Click
        ' Whatever caption the Continue button has becomes the value of Inkey.
        Inkey = Command_Continue.Text
    End Sub

    Private Sub Tnring_TextChanged(sender As Object, e As EventArgs) Handles Tnring.TextChanged
        ' Every parameter edit sets initc to 1. No handler here resets it to 0.
        initc = 1
    End Sub

    Private Sub Ta0_TextChanged(sender As Object, e As EventArgs) Handles Ta0.TextChanged
        initc = 1
    End Sub

    Private Sub TBH_TextChanged(sender As Object, e As EventArgs) Handles TBH.TextChanged
        initc = 1
    End Sub

    Private Sub TBH_Click(sender As Object, e As EventArgs) Handles TBH.Click
        ' Empty text becomes "0" without setting initc. Text that Main reads as 0 becomes "1", and
        ' other values stay as they are.
        If TBH.Text = "" Then
            TBH.Text = "0" : Exit Sub
        ElseIf Val(TBH.Text) = 0 Then
            TBH.Text = 1
        End If
        initc = 1
    End Sub

    Private Sub Tcurve_Click(sender As Object, e As EventArgs) Handles Tcurve.Click
        initc = 1
    End Sub


    Private Sub Tcurve_TextChanged(sender As Object, e As EventArgs) Handles Tcurve.TextChanged
        ' Text that Val reads as 0 or less changes nothing, not even initc.
        If Val(Tcurve.Text) > 0 Then
            ' Writing "6" raises TextChanged again. The nested call applies the C6 defaults, and
            ' the outer call then applies them a second time.
            If Val(Tcurve.Text) > 6 Then Tcurve.Text = "6"
            If Val(Tcurve.Text) = 4 Or Val(Tcurve.Text) = 6 Then
                TC4.Visible = True : LC4.Visible = True
                ' In a single-line If, both statements after Then depend on the test, so each
                ' default constant goes with its own label.
                If Val(Tcurve.Text) = 4 Then LC4.Text = "C4 con" : TC4.Text = "0.1"
                If Val(Tcurve.Text) = 6 Then LC4.Text = "C6 con" : TC4.Text = "3"
            Else
                TC4.Visible = False : LC4.Visible = False
            End If
            initc = 1
        End If
    End Sub

    Private Sub TEdisk_TextChanged(sender As Object, e As EventArgs) Handles TEdisk.TextChanged
        ' Only an upper bound of 10 is applied; smaller or negative values pass through.
        If Val(TEdisk.Text) > 10 Then TEdisk.Text = "10"
        initc = 1
    End Sub

    Private Sub TLoop_Click(sender As Object, e As EventArgs) Handles TLoop.Click
        initc = 1
    End Sub

    Private Sub Tmethode_Click(sender As Object, e As EventArgs) Handles Tmethode.Click
        ' The field toggles between "1" and "2", and any other text becomes "1". initc is set only
        ' while LMesg1 shows "Continue ?".
        If Tmethode.Text = "1" Then Tmethode.Text = "2" Else Tmethode.Text = "1"
        If LMesg1.Text = "Continue ?" Then initc = 1
    End Sub

    Private Sub TMinit_Click(sender As Object, e As EventArgs) Handles TMinit.Click
        If TMinit.Text = "Yes" Then TMinit.Text = "No" Else TMinit.Text = "Yes"
        initc = 1
    End Sub

    Private Sub TMOND_Click(sender As Object, e As EventArgs) Handles TMOND.Click
        ' Any text other than "On", including "Off", turns MOND on.
        If TMOND.Text = "On" Then
            TMOND.Text = "Off"
            La0.Visible = False
            Ta0.Visible = False
            LMinit.Visible = False
            TMinit.Visible = False
            Lloop.Visible = False
            TLoop.Visible = False
            Lerror.Visible = False
            Terror.Visible = False
        Else
            TMOND.Text = "On"
            La0.Visible = True
            Ta0.Visible = True
            LMinit.Visible = True
            TMinit.Visible = True
            Lloop.Visible = True
            TLoop.Visible = True
            Lerror.Visible = True
            Terror.Visible = True
        End If
        initc = 1
    End Sub

    Private Sub Tnstar_TextChanged(sender As Object, e As EventArgs) Handles Tnstar.TextChanged
        initc = 1
    End Sub

    Private Sub Tnstep_TextChanged(sender As Object, e As EventArgs) Handles Tnstep.TextChanged
        initc = 1
    End Sub

    Private Sub Tv_TextChanged(sender As Object, e As EventArgs) Handles Tv.TextChanged
        initc = 1
    End Sub

    Private Sub TC4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TC4.TextChanged
        initc = 1
    End Sub


    Private Sub TPPtrace_Click(sender As Object, e As EventArgs) Handles TPPtrace.Click
        ' The field toggles between "1" and "0", and any other text becomes "1". As with Tmethode,
        ' initc is set only while LMesg1 shows "Continue ?".
        If TPPtrace.Text = "1" Then TPPtrace.Text = "0" Else TPPtrace.Text = "1"
        If LMesg1.Text = "Continue ?" Then initc = 1
    End Sub
    Private Sub TNproc_TextChanged(sender As Object, e As EventArgs) Handles TNproc.TextChanged
        ' Only the exact text "0" hides the trace option and sets initc. Text such as "00", "" or
        ' "-1" matches neither test, so visibility stays as it was and initc is not set.
        If TNproc.Text = "0" Then
            TPPtrace.Visible = False
            LPPtrace.Visible = False
            initc = 1
        End If
        If Val(TNproc.Text) > 0 Then
            TPPtrace.Visible = True
            LPPtrace.Visible = True
            initc = 1
        End If
    End Sub

    Private Sub Tmethode_TextChanged(sender As Object, e As EventArgs) Handles Tmethode.TextChanged

    End Sub


End Class
