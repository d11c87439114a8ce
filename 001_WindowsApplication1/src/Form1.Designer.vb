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
        Me.Command_Start = New System.Windows.Forms.Button()
        Me.Command_Continue = New System.Windows.Forms.Button()
        Me.Command_End = New System.Windows.Forms.Button()
        Me.LMesg1 = New System.Windows.Forms.Label()
        Me.LActive = New System.Windows.Forms.Label()
        Me.Tnring = New System.Windows.Forms.TextBox()
        Me.Tnstar = New System.Windows.Forms.TextBox()
        Me.Ttotstar = New System.Windows.Forms.TextBox()
        Me.Tmethode = New System.Windows.Forms.TextBox()
        Me.Tv = New System.Windows.Forms.TextBox()
        Me.Tnstep = New System.Windows.Forms.TextBox()
        Me.TBH = New System.Windows.Forms.TextBox()
        Me.Tcurve = New System.Windows.Forms.TextBox()
        Me.TEdisk = New System.Windows.Forms.TextBox()
        Me.TMOND = New System.Windows.Forms.TextBox()
        Me.Ta0 = New System.Windows.Forms.TextBox()
        Me.TMinit = New System.Windows.Forms.TextBox()
        Me.TC4 = New System.Windows.Forms.TextBox()
        Me.TLoop = New System.Windows.Forms.TextBox()
        Me.Terror = New System.Windows.Forms.TextBox()
        Me.Tnsun = New System.Windows.Forms.TextBox()
        Me.Tsun = New System.Windows.Forms.TextBox()
        Me.Lnring = New System.Windows.Forms.Label()
        Me.Lnstar = New System.Windows.Forms.Label()
        Me.Ltotstar = New System.Windows.Forms.Label()
        Me.Lmethode = New System.Windows.Forms.Label()
        Me.Lv = New System.Windows.Forms.Label()
        Me.Lnstep = New System.Windows.Forms.Label()
        Me.LBH = New System.Windows.Forms.Label()
        Me.Lcurve = New System.Windows.Forms.Label()
        Me.LEdisk = New System.Windows.Forms.Label()
        Me.LMOND = New System.Windows.Forms.Label()
        Me.La0 = New System.Windows.Forms.Label()
        Me.LMinit = New System.Windows.Forms.Label()
        Me.LC4 = New System.Windows.Forms.Label()
        Me.Lloop = New System.Windows.Forms.Label()
        Me.MTerror = New System.Windows.Forms.Label()
        Me.Lsun = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Command_Start
        '
        Me.Command_Start.Location = New System.Drawing.Point(14, 9)
        Me.Command_Start.Name = "Command_Start"
        Me.Command_Start.Size = New System.Drawing.Size(75, 32)
        Me.Command_Start.TabIndex = 0
        Me.Command_Start.Text = "Start"
        Me.Command_Start.UseVisualStyleBackColor = True
        '
        'Command_Continue
        '
        Me.Command_Continue.Location = New System.Drawing.Point(109, 9)
        Me.Command_Continue.Name = "Command_Continue"
        Me.Command_Continue.Size = New System.Drawing.Size(75, 32)
        Me.Command_Continue.TabIndex = 1
        Me.Command_Continue.Text = "Continue"
        Me.Command_Continue.UseVisualStyleBackColor = True
        '
        'Command_End
        '
        Me.Command_End.Location = New System.Drawing.Point(199, 9)
        Me.Command_End.Name = "Command_End"
        Me.Command_End.Size = New System.Drawing.Size(75, 32)
        Me.Command_End.TabIndex = 2
        Me.Command_End.Text = "End"
        Me.Command_End.UseVisualStyleBackColor = True
        '
        'LMesg1
        '
        Me.LMesg1.AutoSize = True
        Me.LMesg1.Location = New System.Drawing.Point(7, 56)
        Me.LMesg1.Name = "LMesg1"
        Me.LMesg1.TabIndex = 3
        '
        'LActive
        '
        Me.LActive.AutoSize = True
        Me.LActive.Location = New System.Drawing.Point(199, 56)
        Me.LActive.Name = "LActive"
        Me.LActive.TabIndex = 4
        Me.LActive.Text = "Active"
        '
        'Tnring
        '
        Me.Tnring.Location = New System.Drawing.Point(60, 90)
        Me.Tnring.Name = "Tnring"
        Me.Tnring.Size = New System.Drawing.Size(39, 20)
        Me.Tnring.TabIndex = 5
        '
        'Tnstar
        '
        Me.Tnstar.Location = New System.Drawing.Point(152, 90)
        Me.Tnstar.Name = "Tnstar"
        Me.Tnstar.Size = New System.Drawing.Size(39, 20)
        Me.Tnstar.TabIndex = 6
        '
        'Ttotstar
        '
        Me.Ttotstar.Location = New System.Drawing.Point(244, 90)
        Me.Ttotstar.Name = "Ttotstar"
        Me.Ttotstar.Size = New System.Drawing.Size(39, 20)
        Me.Ttotstar.TabIndex = 7
        '
        'Tmethode
        '
        Me.Tmethode.Location = New System.Drawing.Point(60, 124)
        Me.Tmethode.Name = "Tmethode"
        Me.Tmethode.Size = New System.Drawing.Size(39, 20)
        Me.Tmethode.TabIndex = 8
        Me.Tmethode.Text = "1"
        '
        'Tv
        '
        Me.Tv.Location = New System.Drawing.Point(152, 124)
        Me.Tv.Name = "Tv"
        Me.Tv.Size = New System.Drawing.Size(39, 20)
        Me.Tv.TabIndex = 9
        '
        'Tnstep
        '
        Me.Tnstep.Location = New System.Drawing.Point(244, 124)
        Me.Tnstep.Name = "Tnstep"
        Me.Tnstep.Size = New System.Drawing.Size(39, 20)
        Me.Tnstep.TabIndex = 10
        '
        'TBH
        '
        Me.TBH.Location = New System.Drawing.Point(60, 158)
        Me.TBH.Name = "TBH"
        Me.TBH.Size = New System.Drawing.Size(39, 20)
        Me.TBH.TabIndex = 11
        '
        'Tcurve
        '
        Me.Tcurve.Location = New System.Drawing.Point(152, 158)
        Me.Tcurve.Name = "Tcurve"
        Me.Tcurve.Size = New System.Drawing.Size(39, 20)
        Me.Tcurve.TabIndex = 12
        '
        'TEdisk
        '
        Me.TEdisk.Location = New System.Drawing.Point(244, 158)
        Me.TEdisk.Name = "TEdisk"
        Me.TEdisk.Size = New System.Drawing.Size(39, 20)
        Me.TEdisk.TabIndex = 13
        '
        'TMOND
        '
        Me.TMOND.Location = New System.Drawing.Point(60, 192)
        Me.TMOND.Name = "TMOND"
        Me.TMOND.Size = New System.Drawing.Size(39, 20)
        Me.TMOND.TabIndex = 14
        Me.TMOND.Text = "On"
        '
        'Ta0
        '
        Me.Ta0.Location = New System.Drawing.Point(152, 192)
        Me.Ta0.Name = "Ta0"
        Me.Ta0.Size = New System.Drawing.Size(39, 20)
        Me.Ta0.TabIndex = 15
        Me.Ta0.Text = "8"
        '
        'TMinit
        '
        Me.TMinit.Location = New System.Drawing.Point(244, 192)
        Me.TMinit.Name = "TMinit"
        Me.TMinit.Size = New System.Drawing.Size(39, 20)
        Me.TMinit.TabIndex = 16
        Me.TMinit.Text = "Yes"
        '
        'TC4
        '
        Me.TC4.Location = New System.Drawing.Point(60, 226)
        Me.TC4.Name = "TC4"
        Me.TC4.Size = New System.Drawing.Size(39, 20)
        Me.TC4.TabIndex = 17
        '
        'TLoop
        '
        Me.TLoop.Location = New System.Drawing.Point(152, 226)
        Me.TLoop.Name = "TLoop"
        Me.TLoop.Size = New System.Drawing.Size(39, 20)
        Me.TLoop.TabIndex = 18
        Me.TLoop.Text = "0"
        '
        'Terror
        '
        Me.Terror.Location = New System.Drawing.Point(244, 226)
        Me.Terror.Name = "Terror"
        Me.Terror.Size = New System.Drawing.Size(39, 20)
        Me.Terror.TabIndex = 19
        Me.Terror.Text = "10000"
        '
        'Tnsun
        '
        Me.Tnsun.Location = New System.Drawing.Point(60, 260)
        Me.Tnsun.Name = "Tnsun"
        Me.Tnsun.Size = New System.Drawing.Size(39, 20)
        Me.Tnsun.TabIndex = 20
        '
        'Tsun
        '
        Me.Tsun.Location = New System.Drawing.Point(244, 260)
        Me.Tsun.Name = "Tsun"
        Me.Tsun.Size = New System.Drawing.Size(39, 20)
        Me.Tsun.TabIndex = 21
        '
        'Lnring
        '
        Me.Lnring.AutoSize = True
        Me.Lnring.Location = New System.Drawing.Point(21, 91)
        Me.Lnring.Name = "Lnring"
        Me.Lnring.Size = New System.Drawing.Size(34, 13)
        Me.Lnring.TabIndex = 22
        Me.Lnring.Text = "# ring"
        '
        'Lnstar
        '
        Me.Lnstar.AutoSize = True
        Me.Lnstar.Location = New System.Drawing.Point(113, 91)
        Me.Lnstar.Name = "Lnstar"
        Me.Lnstar.Size = New System.Drawing.Size(34, 13)
        Me.Lnstar.TabIndex = 23
        Me.Lnstar.Text = "# star"
        '
        'Ltotstar
        '
        Me.Ltotstar.AutoSize = True
        Me.Ltotstar.Location = New System.Drawing.Point(196, 91)
        Me.Ltotstar.Name = "Ltotstar"
        Me.Ltotstar.Size = New System.Drawing.Size(43, 13)
        Me.Ltotstar.TabIndex = 24
        Me.Ltotstar.Text = "Tot star"
        '
        'Lmethode
        '
        Me.Lmethode.AutoSize = True
        Me.Lmethode.Location = New System.Drawing.Point(7, 125)
        Me.Lmethode.Name = "Lmethode"
        Me.Lmethode.Size = New System.Drawing.Size(48, 13)
        Me.Lmethode.TabIndex = 25
        Me.Lmethode.Text = "methode"
        '
        'Lv
        '
        Me.Lv.AutoSize = True
        Me.Lv.Location = New System.Drawing.Point(134, 125)
        Me.Lv.Name = "Lv"
        Me.Lv.Size = New System.Drawing.Size(13, 13)
        Me.Lv.TabIndex = 26
        Me.Lv.Text = "v"
        '
        'Lnstep
        '
        Me.Lnstep.AutoSize = True
        Me.Lnstep.Location = New System.Drawing.Point(202, 125)
        Me.Lnstep.Name = "Lnstep"
        Me.Lnstep.Size = New System.Drawing.Size(37, 13)
        Me.Lnstep.TabIndex = 27
        Me.Lnstep.Text = "# step"
        '
        'LBH
        '
        Me.LBH.AutoSize = True
        Me.LBH.Location = New System.Drawing.Point(16, 159)
        Me.LBH.Name = "LBH"
        Me.LBH.Size = New System.Drawing.Size(39, 13)
        Me.LBH.TabIndex = 28
        Me.LBH.Text = "B Hole"
        '
        'Lcurve
        '
        Me.Lcurve.AutoSize = True
        Me.Lcurve.Location = New System.Drawing.Point(103, 159)
        Me.Lcurve.Name = "Lcurve"
        Me.Lcurve.Size = New System.Drawing.Size(44, 13)
        Me.Lcurve.TabIndex = 29
        Me.Lcurve.Text = "curve #"
        '
        'LEdisk
        '
        Me.LEdisk.AutoSize = True
        Me.LEdisk.Location = New System.Drawing.Point(193, 159)
        Me.LEdisk.Name = "LEdisk"
        Me.LEdisk.Size = New System.Drawing.Size(46, 13)
        Me.LEdisk.TabIndex = 30
        Me.LEdisk.Text = "Ext Disk"
        '
        'LMOND
        '
        Me.LMOND.AutoSize = True
        Me.LMOND.Location = New System.Drawing.Point(15, 193)
        Me.LMOND.Name = "LMOND"
        Me.LMOND.Size = New System.Drawing.Size(40, 13)
        Me.LMOND.TabIndex = 31
        Me.LMOND.Text = "MOND"
        '
        'La0
        '
        Me.La0.AutoSize = True
        Me.La0.Location = New System.Drawing.Point(128, 193)
        Me.La0.Name = "La0"
        Me.La0.Size = New System.Drawing.Size(19, 13)
        Me.La0.TabIndex = 32
        Me.La0.Text = "a0"
        '
        'LMinit
        '
        Me.LMinit.AutoSize = True
        Me.LMinit.Location = New System.Drawing.Point(209, 193)
        Me.LMinit.Name = "LMinit"
        Me.LMinit.Size = New System.Drawing.Size(30, 13)
        Me.LMinit.TabIndex = 33
        Me.LMinit.Text = "M int"
        '
        'LC4
        '
        Me.LC4.AutoSize = True
        Me.LC4.Location = New System.Drawing.Point(14, 227)
        Me.LC4.Name = "LC4"
        Me.LC4.Size = New System.Drawing.Size(41, 13)
        Me.LC4.TabIndex = 34
        Me.LC4.Text = "C4 con"
        '
        'Lloop
        '
        Me.Lloop.AutoSize = True
        Me.Lloop.Location = New System.Drawing.Point(102, 227)
        Me.Lloop.Name = "Lloop"
        Me.Lloop.Size = New System.Drawing.Size(45, 13)
        Me.Lloop.TabIndex = 35
        Me.Lloop.Text = "loop cnt"
        '
        'MTerror
        '
        Me.MTerror.AutoSize = True
        Me.MTerror.Location = New System.Drawing.Point(211, 227)
        Me.MTerror.Name = "MTerror"
        Me.MTerror.Size = New System.Drawing.Size(28, 13)
        Me.MTerror.TabIndex = 36
        Me.MTerror.Text = "error"
        '
        'Lsun
        '
        Me.Lsun.AutoSize = True
        Me.Lsun.Location = New System.Drawing.Point(215, 261)
        Me.Lsun.Name = "Lsun"
        Me.Lsun.Size = New System.Drawing.Size(24, 13)
        Me.Lsun.TabIndex = 37
        Me.Lsun.Text = "sun"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(307, 287)
        Me.Controls.Add(Me.Command_Start)
        Me.Controls.Add(Me.Command_Continue)
        Me.Controls.Add(Me.Command_End)
        Me.Controls.Add(Me.LMesg1)
        Me.Controls.Add(Me.LActive)
        Me.Controls.Add(Me.Tnring)
        Me.Controls.Add(Me.Tnstar)
        Me.Controls.Add(Me.Ttotstar)
        Me.Controls.Add(Me.Tmethode)
        Me.Controls.Add(Me.Tv)
        Me.Controls.Add(Me.Tnstep)
        Me.Controls.Add(Me.TBH)
        Me.Controls.Add(Me.Tcurve)
        Me.Controls.Add(Me.TEdisk)
        Me.Controls.Add(Me.TMOND)
        Me.Controls.Add(Me.Ta0)
        Me.Controls.Add(Me.TMinit)
        Me.Controls.Add(Me.TC4)
        Me.Controls.Add(Me.TLoop)
        Me.Controls.Add(Me.Terror)
        Me.Controls.Add(Me.Tnsun)
        Me.Controls.Add(Me.Tsun)
        Me.Controls.Add(Me.Lnring)
        Me.Controls.Add(Me.Lnstar)
        Me.Controls.Add(Me.Ltotstar)
        Me.Controls.Add(Me.Lmethode)
        Me.Controls.Add(Me.Lv)
        Me.Controls.Add(Me.Lnstep)
        Me.Controls.Add(Me.LBH)
        Me.Controls.Add(Me.Lcurve)
        Me.Controls.Add(Me.LEdisk)
        Me.Controls.Add(Me.LMOND)
        Me.Controls.Add(Me.La0)
        Me.Controls.Add(Me.LMinit)
        Me.Controls.Add(Me.LC4)
        Me.Controls.Add(Me.Lloop)
        Me.Controls.Add(Me.MTerror)
        Me.Controls.Add(Me.Lsun)
        Me.Name = "Form1"
        Me.Text = "Control Form"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Command_Start As System.Windows.Forms.Button
    Friend WithEvents Command_Continue As System.Windows.Forms.Button
    Friend WithEvents Command_End As System.Windows.Forms.Button
    Friend WithEvents LMesg1 As System.Windows.Forms.Label
    Friend WithEvents LActive As System.Windows.Forms.Label
    Friend WithEvents Tnring As System.Windows.Forms.TextBox
    Friend WithEvents Tnstar As System.Windows.Forms.TextBox
    Friend WithEvents Ttotstar As System.Windows.Forms.TextBox
    Friend WithEvents Tmethode As System.Windows.Forms.TextBox
    Friend WithEvents Tv As System.Windows.Forms.TextBox
    Friend WithEvents Tnstep As System.Windows.Forms.TextBox
    Friend WithEvents TBH As System.Windows.Forms.TextBox
    Friend WithEvents Tcurve As System.Windows.Forms.TextBox
    Friend WithEvents TEdisk As System.Windows.Forms.TextBox
    Friend WithEvents TMOND As System.Windows.Forms.TextBox
    Friend WithEvents Ta0 As System.Windows.Forms.TextBox
    Friend WithEvents TMinit As System.Windows.Forms.TextBox
    Friend WithEvents TC4 As System.Windows.Forms.TextBox
    Friend WithEvents TLoop As System.Windows.Forms.TextBox
    Friend WithEvents Terror As System.Windows.Forms.TextBox
    Friend WithEvents Tnsun As System.Windows.Forms.TextBox
    Friend WithEvents Tsun As System.Windows.Forms.TextBox
    Friend WithEvents Lnring As System.Windows.Forms.Label
    Friend WithEvents Lnstar As System.Windows.Forms.Label
    Friend WithEvents Ltotstar As System.Windows.Forms.Label
    Friend WithEvents Lmethode As System.Windows.Forms.Label
    Friend WithEvents Lv As System.Windows.Forms.Label
    Friend WithEvents Lnstep As System.Windows.Forms.Label
    Friend WithEvents LBH As System.Windows.Forms.Label
    Friend WithEvents Lcurve As System.Windows.Forms.Label
    Friend WithEvents LEdisk As System.Windows.Forms.Label
    Friend WithEvents LMOND As System.Windows.Forms.Label
    Friend WithEvents La0 As System.Windows.Forms.Label
    Friend WithEvents LMinit As System.Windows.Forms.Label
    Friend WithEvents LC4 As System.Windows.Forms.Label
    Friend WithEvents Lloop As System.Windows.Forms.Label
    Friend WithEvents MTerror As System.Windows.Forms.Label
    Friend WithEvents Lsun As System.Windows.Forms.Label

End Class
