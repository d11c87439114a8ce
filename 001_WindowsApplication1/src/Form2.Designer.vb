<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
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
        Me.TAngle = New System.Windows.Forms.TextBox()
        Me.LAngle = New System.Windows.Forms.Label()
        Me.Tndisp = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Ttime = New System.Windows.Forms.TextBox()
        Me.Lcycle = New System.Windows.Forms.Label()
        Me.Tcycle = New System.Windows.Forms.TextBox()
        Me.Ltime = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TAngle
        '
        Me.TAngle.Location = New System.Drawing.Point(134, 2)
        Me.TAngle.Name = "TAngle"
        Me.TAngle.Size = New System.Drawing.Size(42, 20)
        Me.TAngle.TabIndex = 0
        '
        'LAngle
        '
        Me.LAngle.AutoSize = True
        Me.LAngle.Location = New System.Drawing.Point(94, 5)
        Me.LAngle.Name = "LAngle"
        Me.LAngle.Size = New System.Drawing.Size(34, 13)
        Me.LAngle.TabIndex = 1
        Me.LAngle.Text = "Angle"
        '
        'Tndisp
        '
        Me.Tndisp.Location = New System.Drawing.Point(273, 2)
        Me.Tndisp.Name = "Tndisp"
        Me.Tndisp.Size = New System.Drawing.Size(27, 20)
        Me.Tndisp.TabIndex = 2
        Me.Tndisp.Text = "100"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(4, 22)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(300, 300)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'Ttime
        '
        Me.Ttime.Location = New System.Drawing.Point(33, 2)
        Me.Ttime.Name = "Ttime"
        Me.Ttime.Size = New System.Drawing.Size(46, 20)
        Me.Ttime.TabIndex = 5
        Me.Ttime.Text = "Time"
        '
        'Lcycle
        '
        Me.Lcycle.AutoSize = True
        Me.Lcycle.Location = New System.Drawing.Point(192, 5)
        Me.Lcycle.Name = "Lcycle"
        Me.Lcycle.Size = New System.Drawing.Size(33, 13)
        Me.Lcycle.TabIndex = 7
        Me.Lcycle.Text = "Cycle"
        '
        'Tcycle
        '
        Me.Tcycle.Location = New System.Drawing.Point(231, 2)
        Me.Tcycle.Name = "Tcycle"
        Me.Tcycle.Size = New System.Drawing.Size(36, 20)
        Me.Tcycle.TabIndex = 6
        '
        'Ltime
        '
        Me.Ltime.AutoSize = True
        Me.Ltime.Location = New System.Drawing.Point(-3, 5)
        Me.Ltime.Name = "Ltime"
        Me.Ltime.Size = New System.Drawing.Size(30, 13)
        Me.Ltime.TabIndex = 8
        Me.Ltime.Text = "Time"
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(307, 322)
        Me.Controls.Add(Me.Ltime)
        Me.Controls.Add(Me.Lcycle)
        Me.Controls.Add(Me.Tcycle)
        Me.Controls.Add(Me.Ttime)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Tndisp)
        Me.Controls.Add(Me.LAngle)
        Me.Controls.Add(Me.TAngle)
        Me.Name = "Form2"
        Me.Text = "Display Form"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TAngle As System.Windows.Forms.TextBox
    Friend WithEvents LAngle As System.Windows.Forms.Label
    Friend WithEvents Tndisp As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Ttime As System.Windows.Forms.TextBox
    Friend WithEvents Lcycle As System.Windows.Forms.Label
    Friend WithEvents Tcycle As System.Windows.Forms.TextBox
    Friend WithEvents Ltime As System.Windows.Forms.Label
End Class
