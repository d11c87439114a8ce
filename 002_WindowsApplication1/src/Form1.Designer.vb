<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Tsun = New System.Windows.Forms.TextBox()
        Me.Lsun = New System.Windows.Forms.Label()
        Me.Terror = New System.Windows.Forms.TextBox()
        Me.Lerror = New System.Windows.Forms.Label()
        Me.Tv = New System.Windows.Forms.TextBox()
        Me.Lv = New System.Windows.Forms.Label()
        Me.TC4 = New System.Windows.Forms.TextBox()
        Me.LC4 = New System.Windows.Forms.Label()
        Me.Ta0 = New System.Windows.Forms.TextBox()
        Me.La0 = New System.Windows.Forms.Label()
        Me.TMinit = New System.Windows.Forms.TextBox()
        Me.LMinit = New System.Windows.Forms.Label()
        Me.Tmethode = New System.Windows.Forms.TextBox()
        Me.Lmethode = New System.Windows.Forms.Label()
        Me.TMOND = New System.Windows.Forms.TextBox()
        Me.LMOND = New System.Windows.Forms.Label()
        Me.TLoop = New System.Windows.Forms.TextBox()
        Me.Lloop = New System.Windows.Forms.Label()
        Me.Tcurve = New System.Windows.Forms.TextBox()
        Me.Lcurve = New System.Windows.Forms.Label()
        Me.TEdisk = New System.Windows.Forms.TextBox()
        Me.LEdisk = New System.Windows.Forms.Label()
        Me.TBH = New System.Windows.Forms.TextBox()
        Me.LBH = New System.Windows.Forms.Label()
        Me.Tnstep = New System.Windows.Forms.TextBox()
        Me.Lnstep = New System.Windows.Forms.Label()
        Me.Tnstar = New System.Windows.Forms.TextBox()
        Me.Lnstar = New System.Windows.Forms.Label()
        Me.Tnring = New System.Windows.Forms.TextBox()
        Me.Lnring = New System.Windows.Forms.Label()
        Me.LMesg1 = New System.Windows.Forms.Label()
        Me.Ttotstar = New System.Windows.Forms.TextBox()
        Me.Ltotstar = New System.Windows.Forms.Label()
        Me.Command_End = New System.Windows.Forms.Button()
        Me.Command_Continue = New System.Windows.Forms.Button()
        Me.Command_Start = New System.Windows.Forms.Button()
        Me.TNproc = New System.Windows.Forms.TextBox()
        Me.LNproc = New System.Windows.Forms.Label()
        Me.TPPtrace = New System.Windows.Forms.TextBox()
        Me.LPPtrace = New System.Windows.Forms.Label()
        Me.TTarget = New System.Windows.Forms.TextBox()
        Me.LTarget = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Tsun
        '
        Me.Tsun.Location = New System.Drawing.Point(246, 261)
        Me.Tsun.Name = "Tsun"
        Me.Tsun.Size = New System.Drawing.Size(39, 20)
        Me.Tsun.TabIndex = 71
        '
        'Lsun
        '
        Me.Lsun.AutoSize = True
        Me.Lsun.Location = New System.Drawing.Point(215, 264)
        Me.Lsun.Name = "Lsun"
        Me.Lsun.Size = New System.Drawing.Size(24, 13)
        Me.Lsun.TabIndex = 70
        Me.Lsun.Text = "sun"
        '
        'Terror
        '
        Me.Terror.Location = New System.Drawing.Point(247, 231)
        Me.Terror.Name = "Terror"
        Me.Terror.Size = New System.Drawing.Size(39, 20)
        Me.Terror.TabIndex = 69
        Me.Terror.Text = "10000"
        '
        'Lerror
        '
        Me.Lerror.AutoSize = True
        Me.Lerror.Location = New System.Drawing.Point(200, 234)
        Me.Lerror.Name = "Lerror"
        Me.Lerror.Size = New System.Drawing.Size(28, 13)
        Me.Lerror.TabIndex = 68
        Me.Lerror.Text = "error"
        '
        'Tv
        '
        Me.Tv.Location = New System.Drawing.Point(145, 118)
        Me.Tv.Name = "Tv"
        Me.Tv.Size = New System.Drawing.Size(39, 20)
        Me.Tv.TabIndex = 67
        Me.Tv.Text = "200"
        '
        'Lv
        '
        Me.Lv.AutoSize = True
        Me.Lv.Location = New System.Drawing.Point(117, 121)
        Me.Lv.Name = "Lv"
        Me.Lv.Size = New System.Drawing.Size(13, 13)
        Me.Lv.TabIndex = 66
        Me.Lv.Text = "v"
        '
        'TC4
        '
        Me.TC4.Location = New System.Drawing.Point(58, 234)
        Me.TC4.Name = "TC4"
        Me.TC4.Size = New System.Drawing.Size(39, 20)
        Me.TC4.TabIndex = 65
        Me.TC4.Text = "0.1"
        '
        'LC4
        '
        Me.LC4.AutoSize = True
        Me.LC4.Location = New System.Drawing.Point(11, 238)
        Me.LC4.Name = "LC4"
        Me.LC4.Size = New System.Drawing.Size(41, 13)
        Me.LC4.TabIndex = 64
        Me.LC4.Text = "C4 con"
        '
        'Ta0
        '
        Me.Ta0.Location = New System.Drawing.Point(148, 193)
        Me.Ta0.Name = "Ta0"
        Me.Ta0.Size = New System.Drawing.Size(39, 20)
        Me.Ta0.TabIndex = 63
        Me.Ta0.Text = "8"
        '
        'La0
        '
        Me.La0.AutoSize = True
        Me.La0.Location = New System.Drawing.Point(101, 196)
        Me.La0.Name = "La0"
        Me.La0.Size = New System.Drawing.Size(19, 13)
        Me.La0.TabIndex = 62
        Me.La0.Text = "a0"
        '
        'TMinit
        '
        Me.TMinit.Location = New System.Drawing.Point(246, 193)
        Me.TMinit.Name = "TMinit"
        Me.TMinit.Size = New System.Drawing.Size(39, 20)
        Me.TMinit.TabIndex = 61
        Me.TMinit.Text = "Yes"
        '
        'LMinit
        '
        Me.LMinit.AutoSize = True
        Me.LMinit.Location = New System.Drawing.Point(200, 200)
        Me.LMinit.Name = "LMinit"
        Me.LMinit.Size = New System.Drawing.Size(30, 13)
        Me.LMinit.TabIndex = 60
        Me.LMinit.Text = "M int"
        '
        'Tmethode
        '
        Me.Tmethode.Location = New System.Drawing.Point(58, 118)
        Me.Tmethode.Name = "Tmethode"
        Me.Tmethode.Size = New System.Drawing.Size(39, 20)
        Me.Tmethode.TabIndex = 59
        Me.Tmethode.Text = "1"
        '
        'Lmethode
        '
        Me.Lmethode.AutoSize = True
        Me.Lmethode.Location = New System.Drawing.Point(-2, 121)
        Me.Lmethode.Name = "Lmethode"
        Me.Lmethode.Size = New System.Drawing.Size(48, 13)
        Me.Lmethode.TabIndex = 58
        Me.Lmethode.Text = "methode"
        '
        'TMOND
        '
        Me.TMOND.Location = New System.Drawing.Point(58, 197)
        Me.TMOND.Name = "TMOND"
        Me.TMOND.Size = New System.Drawing.Size(39, 20)
        Me.TMOND.TabIndex = 57
        Me.TMOND.Text = "On"
        '
        'LMOND
        '
        Me.LMOND.AutoSize = True
        Me.LMOND.Location = New System.Drawing.Point(4, 200)
        Me.LMOND.Name = "LMOND"
        Me.LMOND.Size = New System.Drawing.Size(40, 13)
        Me.LMOND.TabIndex = 56
        Me.LMOND.Text = "MOND"
        '
        'TLoop
        '
        Me.TLoop.Location = New System.Drawing.Point(154, 231)
        Me.TLoop.Name = "TLoop"
        Me.TLoop.Size = New System.Drawing.Size(39, 20)
        Me.TLoop.TabIndex = 55
        Me.TLoop.Text = "0"
        '
        'Lloop
        '
        Me.Lloop.AutoSize = True
        Me.Lloop.Location = New System.Drawing.Point(103, 234)
        Me.Lloop.Name = "Lloop"
        Me.Lloop.Size = New System.Drawing.Size(45, 13)
        Me.Lloop.TabIndex = 54
        Me.Lloop.Text = "loop cnt"
        '
        'Tcurve
        '
        Me.Tcurve.Location = New System.Drawing.Point(149, 153)
        Me.Tcurve.Name = "Tcurve"
        Me.Tcurve.Size = New System.Drawing.Size(39, 20)
        Me.Tcurve.TabIndex = 53
        Me.Tcurve.Text = "1"
        '
        'Lcurve
        '
        Me.Lcurve.AutoSize = True
        Me.Lcurve.Location = New System.Drawing.Point(99, 156)
        Me.Lcurve.Name = "Lcurve"
        Me.Lcurve.Size = New System.Drawing.Size(44, 13)
        Me.Lcurve.TabIndex = 52
        Me.Lcurve.Text = "curve #"
        '
        'TEdisk
        '
        Me.TEdisk.Location = New System.Drawing.Point(246, 153)
        Me.TEdisk.Name = "TEdisk"
        Me.TEdisk.Size = New System.Drawing.Size(39, 20)
        Me.TEdisk.TabIndex = 51
        Me.TEdisk.Text = "1"
        '
        'LEdisk
        '
        Me.LEdisk.AutoSize = True
        Me.LEdisk.Location = New System.Drawing.Point(194, 160)
        Me.LEdisk.Name = "LEdisk"
        Me.LEdisk.Size = New System.Drawing.Size(46, 13)
        Me.LEdisk.TabIndex = 50
        Me.LEdisk.Text = "Ext Disk"
        '
        'TBH
        '
        Me.TBH.Location = New System.Drawing.Point(58, 153)
        Me.TBH.Name = "TBH"
        Me.TBH.Size = New System.Drawing.Size(39, 20)
        Me.TBH.TabIndex = 49
        Me.TBH.Text = "0"
        '
        'LBH
        '
        Me.LBH.AutoSize = True
        Me.LBH.Location = New System.Drawing.Point(7, 153)
        Me.LBH.Name = "LBH"
        Me.LBH.Size = New System.Drawing.Size(39, 13)
        Me.LBH.TabIndex = 48
        Me.LBH.Text = "B Hole"
        '
        'Tnstep
        '
        Me.Tnstep.Location = New System.Drawing.Point(247, 121)
        Me.Tnstep.Name = "Tnstep"
        Me.Tnstep.Size = New System.Drawing.Size(39, 20)
        Me.Tnstep.TabIndex = 47
        Me.Tnstep.Text = "1000"
        '
        'Lnstep
        '
        Me.Lnstep.AutoSize = True
        Me.Lnstep.Location = New System.Drawing.Point(196, 121)
        Me.Lnstep.Name = "Lnstep"
        Me.Lnstep.Size = New System.Drawing.Size(37, 13)
        Me.Lnstep.TabIndex = 46
        Me.Lnstep.Text = "# step"
        '
        'Tnstar
        '
        Me.Tnstar.Location = New System.Drawing.Point(145, 89)
        Me.Tnstar.Name = "Tnstar"
        Me.Tnstar.Size = New System.Drawing.Size(39, 20)
        Me.Tnstar.TabIndex = 45
        Me.Tnstar.Text = "50"
        '
        'Lnstar
        '
        Me.Lnstar.AutoSize = True
        Me.Lnstar.Location = New System.Drawing.Point(106, 92)
        Me.Lnstar.Name = "Lnstar"
        Me.Lnstar.Size = New System.Drawing.Size(34, 13)
        Me.Lnstar.TabIndex = 44
        Me.Lnstar.Text = "# star"
        '
        'Tnring
        '
        Me.Tnring.Location = New System.Drawing.Point(58, 89)
        Me.Tnring.Name = "Tnring"
        Me.Tnring.Size = New System.Drawing.Size(39, 20)
        Me.Tnring.TabIndex = 43
        Me.Tnring.Text = "10"
        '
        'Lnring
        '
        Me.Lnring.AutoSize = True
        Me.Lnring.Location = New System.Drawing.Point(12, 92)
        Me.Lnring.Name = "Lnring"
        Me.Lnring.Size = New System.Drawing.Size(34, 13)
        Me.Lnring.TabIndex = 42
        Me.Lnring.Text = "# ring"
        '
        'LMesg1
        '
        Me.LMesg1.AutoSize = True
        Me.LMesg1.Location = New System.Drawing.Point(7, 56)
        Me.LMesg1.Name = "LMesg1"
        Me.LMesg1.Size = New System.Drawing.Size(45, 13)
        Me.LMesg1.TabIndex = 41
        Me.LMesg1.Text = "LMesg1"
        '
        'Ttotstar
        '
        Me.Ttotstar.Location = New System.Drawing.Point(247, 92)
        Me.Ttotstar.Name = "Ttotstar"
        Me.Ttotstar.Size = New System.Drawing.Size(39, 20)
        Me.Ttotstar.TabIndex = 40
        '
        'Ltotstar
        '
        Me.Ltotstar.AutoSize = True
        Me.Ltotstar.Location = New System.Drawing.Point(194, 95)
        Me.Ltotstar.Name = "Ltotstar"
        Me.Ltotstar.Size = New System.Drawing.Size(43, 13)
        Me.Ltotstar.TabIndex = 39
        Me.Ltotstar.Text = "Tot star"
        '
        'Command_End
        '
        Me.Command_End.Location = New System.Drawing.Point(199, 9)
        Me.Command_End.Name = "Command_End"
        Me.Command_End.Size = New System.Drawing.Size(75, 32)
        Me.Command_End.TabIndex = 38
        Me.Command_End.Text = "End"
        Me.Command_End.UseVisualStyleBackColor = True
        '
        'Command_Continue
        '
        Me.Command_Continue.Location = New System.Drawing.Point(109, 9)
        Me.Command_Continue.Name = "Command_Continue"
        Me.Command_Continue.Size = New System.Drawing.Size(75, 32)
        Me.Command_Continue.TabIndex = 37
        Me.Command_Continue.Text = "Continue"
        Me.Command_Continue.UseVisualStyleBackColor = True
        '
        'Command_Start
        '
        Me.Command_Start.Location = New System.Drawing.Point(14, 9)
        Me.Command_Start.Name = "Command_Start"
        Me.Command_Start.Size = New System.Drawing.Size(75, 32)
        Me.Command_Start.TabIndex = 36
        Me.Command_Start.Text = "Start"
        Me.Command_Start.UseVisualStyleBackColor = True
        '
        'TNproc
        '
        Me.TNproc.Location = New System.Drawing.Point(58, 265)
        Me.TNproc.Name = "TNproc"
        Me.TNproc.Size = New System.Drawing.Size(39, 20)
        Me.TNproc.TabIndex = 73
        Me.TNproc.Text = "1"
        '
        'LNproc
        '
        Me.LNproc.AutoSize = True
        Me.LNproc.Location = New System.Drawing.Point(5, 265)
        Me.LNproc.Name = "LNproc"
        Me.LNproc.Size = New System.Drawing.Size(39, 13)
        Me.LNproc.TabIndex = 72
        Me.LNproc.Text = "N proc"
        '
        'TPPtrace
        '
        Me.TPPtrace.Location = New System.Drawing.Point(157, 265)
        Me.TPPtrace.Name = "TPPtrace"
        Me.TPPtrace.Size = New System.Drawing.Size(39, 20)
        Me.TPPtrace.TabIndex = 75
        Me.TPPtrace.Text = "0"
        '
        'LPPtrace
        '
        Me.LPPtrace.AutoSize = True
        Me.LPPtrace.Location = New System.Drawing.Point(106, 268)
        Me.LPPtrace.Name = "LPPtrace"
        Me.LPPtrace.Size = New System.Drawing.Size(48, 13)
        Me.LPPtrace.TabIndex = 74
        Me.LPPtrace.Text = "PP trace"
        '
        'TTarget
        '
        Me.TTarget.Location = New System.Drawing.Point(247, 56)
        Me.TTarget.Name = "TTarget"
        Me.TTarget.Size = New System.Drawing.Size(39, 20)
        Me.TTarget.TabIndex = 77
        Me.TTarget.Text = "0"
        '
        'LTarget
        '
        Me.LTarget.AutoSize = True
        Me.LTarget.Location = New System.Drawing.Point(196, 59)
        Me.LTarget.Name = "LTarget"
        Me.LTarget.Size = New System.Drawing.Size(38, 13)
        Me.LTarget.TabIndex = 76
        Me.LTarget.Text = "Target"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(307, 287)
        Me.Controls.Add(Me.TTarget)
        Me.Controls.Add(Me.LTarget)
        Me.Controls.Add(Me.TPPtrace)
        Me.Controls.Add(Me.LPPtrace)
        Me.Controls.Add(Me.TNproc)
        Me.Controls.Add(Me.LNproc)
        Me.Controls.Add(Me.Tsun)
        Me.Controls.Add(Me.Lsun)
        Me.Controls.Add(Me.Terror)
        Me.Controls.Add(Me.Lerror)
        Me.Controls.Add(Me.Tv)
        Me.Controls.Add(Me.Lv)
        Me.Controls.Add(Me.TC4)
        Me.Controls.Add(Me.LC4)
        Me.Controls.Add(Me.Ta0)
        Me.Controls.Add(Me.La0)
        Me.Controls.Add(Me.TMinit)
        Me.Controls.Add(Me.LMinit)
        Me.Controls.Add(Me.Tmethode)
        Me.Controls.Add(Me.Lmethode)
        Me.Controls.Add(Me.TMOND)
        Me.Controls.Add(Me.LMOND)
        Me.Controls.Add(Me.TLoop)
        Me.Controls.Add(Me.Lloop)
        Me.Controls.Add(Me.Tcurve)
        Me.Controls.Add(Me.Lcurve)
        Me.Controls.Add(Me.TEdisk)
        Me.Controls.Add(Me.LEdisk)
        Me.Controls.Add(Me.TBH)
        Me.Controls.Add(Me.LBH)
        Me.Controls.Add(Me.Tnstep)
        Me.Controls.Add(Me.Lnstep)
        Me.Controls.Add(Me.Tnstar)
        Me.Controls.Add(Me.Lnstar)
        Me.Controls.Add(Me.Tnring)
        Me.Controls.Add(Me.Lnring)
        Me.Controls.Add(Me.LMesg1)
        Me.Controls.Add(Me.Ttotstar)
        Me.Controls.Add(Me.Ltotstar)
        Me.Controls.Add(Me.Command_End)
        Me.Controls.Add(Me.Command_Continue)
        Me.Controls.Add(Me.Command_Start)
        Me.Name = "Form1"
        Me.Text = "Control Form"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Tsun As System.Windows.Forms.TextBox
    Friend WithEvents Lsun As System.Windows.Forms.Label
    Friend WithEvents Terror As System.Windows.Forms.TextBox
    Friend WithEvents Lerror As System.Windows.Forms.Label
    Friend WithEvents Tv As System.Windows.Forms.TextBox
    Friend WithEvents Lv As System.Windows.Forms.Label
    Friend WithEvents TC4 As System.Windows.Forms.TextBox
    Friend WithEvents LC4 As System.Windows.Forms.Label
    Friend WithEvents Ta0 As System.Windows.Forms.TextBox
    Friend WithEvents La0 As System.Windows.Forms.Label
    Friend WithEvents TMinit As System.Windows.Forms.TextBox
    Friend WithEvents LMinit As System.Windows.Forms.Label
    Friend WithEvents Tmethode As System.Windows.Forms.TextBox
    Friend WithEvents Lmethode As System.Windows.Forms.Label
    Friend WithEvents TMOND As System.Windows.Forms.TextBox
    Friend WithEvents LMOND As System.Windows.Forms.Label
    Friend WithEvents TLoop As System.Windows.Forms.TextBox
    Friend WithEvents Lloop As System.Windows.Forms.Label
    Friend WithEvents Tcurve As System.Windows.Forms.TextBox
    Friend WithEvents Lcurve As System.Windows.Forms.Label
    Friend WithEvents TEdisk As System.Windows.Forms.TextBox
    Friend WithEvents LEdisk As System.Windows.Forms.Label
    Friend WithEvents TBH As System.Windows.Forms.TextBox
    Friend WithEvents LBH As System.Windows.Forms.Label
    Friend WithEvents Tnstep As System.Windows.Forms.TextBox
    Friend WithEvents Lnstep As System.Windows.Forms.Label
    Friend WithEvents Tnstar As System.Windows.Forms.TextBox
    Friend WithEvents Lnstar As System.Windows.Forms.Label
    Friend WithEvents Tnring As System.Windows.Forms.TextBox
    Friend WithEvents Lnring As System.Windows.Forms.Label
    Friend WithEvents LMesg1 As System.Windows.Forms.Label
    Friend WithEvents Ttotstar As System.Windows.Forms.TextBox
    Friend WithEvents Ltotstar As System.Windows.Forms.Label
    Friend WithEvents Command_End As System.Windows.Forms.Button
    Friend WithEvents Command_Continue As System.Windows.Forms.Button
    Friend WithEvents Command_Start As System.Windows.Forms.Button
    Friend WithEvents TNproc As System.Windows.Forms.TextBox
    Friend WithEvents LNproc As System.Windows.Forms.Label
    Friend WithEvents TPPtrace As System.Windows.Forms.TextBox
    Friend WithEvents LPPtrace As System.Windows.Forms.Label
    Friend WithEvents TTarget As System.Windows.Forms.TextBox
    Friend WithEvents LTarget As System.Windows.Forms.Label

End Class
