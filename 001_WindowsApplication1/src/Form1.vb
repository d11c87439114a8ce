' Handles the control window. On load it fills the shared 16-colour QBcolor palette and the
' default inputs. Each button click then copies that button's current caption into the module's
' INKEY, which the polling loops in Main, METHODE1 and METHODE2 read to choose their next action.
' Because those loops relabel the buttons, one button can deliver different words.
Imports System.Math

Partial Public Class Form1

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Call VBColor(7)
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True
        ' **** colortable for executing screen pic ****
        QBcolor(0) = System.Drawing.Color.FromArgb(0, 0, 0)           'black
        QBcolor(1) = System.Drawing.Color.FromArgb(0, 0, 128)         'blue
        QBcolor(2) = System.Drawing.Color.FromArgb(0, 128, 0)         'green
        QBcolor(3) = System.Drawing.Color.FromArgb(0, 128, 128)       'Cyan
        QBcolor(4) = System.Drawing.Color.FromArgb(128, 0, 0)         'red
        QBcolor(5) = System.Drawing.Color.FromArgb(128, 0, 128)       'violet
        QBcolor(6) = System.Drawing.Color.FromArgb(165, 80, 0)        'brown
        QBcolor(7) = System.Drawing.Color.FromArgb(192, 192, 192)     'light grey
        QBcolor(8) = System.Drawing.Color.FromArgb(128, 128, 128)     'grey
        QBcolor(9) = System.Drawing.Color.FromArgb(0, 0, 255)         'bright blue
        QBcolor(10) = System.Drawing.Color.FromArgb(0, 255, 0)         'bright green
        QBcolor(11) = System.Drawing.Color.FromArgb(0, 255, 255)       'bright Cyan
        QBcolor(12) = System.Drawing.Color.FromArgb(255, 0, 0)         'bright red
        QBcolor(13) = System.Drawing.Color.FromArgb(255, 0, 255)       'bright violet
        QBcolor(14) = System.Drawing.Color.FromArgb(255, 255, 0)       'bright yellow
        QBcolor(15) = System.Drawing.Color.FromArgb(255, 255, 255)     'white

        LActive.Visible = True

        ' Main reads these, clamps them and writes the clamped values back before each build.
        Tnsun.Text = "10"
        Tnring.Text = "10"
        Tnstar.Text = "10"
        Tnstep.Text = "1000"
        TEdisk.Text = "10"
        TC4.Text = "3"
        Tcurve.Text = "4"
        Tv.Text = "250"
        TBH.Text = "0"
        MTerror.Visible = True
        Terror.Visible = True
        Command_Continue.Visible = False
        Command_Start.Visible = True
        Command_Start.Text = "Start"

        ' initc becomes 1 only through Start's click; Main's wait loops poll it.
        initc = 0

        INKEY = ""
        '******************************
    End Sub

    ''' <summary>
    ''' Continue reads "Stop" during the MOND mass fit and "No" at the run prompt, so INKEY carries
    ''' whichever caption is showing.
    ''' </summary>
    Private Sub Command_Continue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command_Continue.Click

        '********* set subs ***********************
        INKEY = Command_Continue.Text
        Application.DoEvents()
    End Sub

    Private Sub Command_End_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command_End.Click
        INKEY = Command_End.Text
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' The caption is "Start" or "Yes"; the polling loop that reads INKEY decides whether that
    ''' rebuilds the model, starts the run or resumes it.
    ''' </summary>
    Private Sub Command_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command_Start.Click
        INKEY = Command_Start.Text
        initc = 1 '*** default intial condition to proceed formdisplay
        Command_Start.Visible = False
    End Sub


End Class
