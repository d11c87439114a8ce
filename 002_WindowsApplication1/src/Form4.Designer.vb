<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form4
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
        Me.TBstate24 = New System.Windows.Forms.TextBox()
        Me.TBstate23 = New System.Windows.Forms.TextBox()
        Me.TBstate22 = New System.Windows.Forms.TextBox()
        Me.TBstate21 = New System.Windows.Forms.TextBox()
        Me.LState = New System.Windows.Forms.Label()
        Me.TBstate14 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TBstate13 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TBstate12 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TBstate11 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MonitorButton = New System.Windows.Forms.Button()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker3 = New System.ComponentModel.BackgroundWorker()
        Me.TNproc = New System.Windows.Forms.TextBox()
        Me.LNproc = New System.Windows.Forms.Label()
        Me.Tnp = New System.Windows.Forms.TextBox()
        Me.Lnp = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TBx4 = New System.Windows.Forms.TextBox()
        Me.TBx3 = New System.Windows.Forms.TextBox()
        Me.TBx2 = New System.Windows.Forms.TextBox()
        Me.TBx1 = New System.Windows.Forms.TextBox()
        Me.Tsync4 = New System.Windows.Forms.TextBox()
        Me.Tsync3 = New System.Windows.Forms.TextBox()
        Me.Tsync2 = New System.Windows.Forms.TextBox()
        Me.Tsync1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Tsync14 = New System.Windows.Forms.TextBox()
        Me.Tsync13 = New System.Windows.Forms.TextBox()
        Me.Tsync12 = New System.Windows.Forms.TextBox()
        Me.Tsync11 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TBstate24
        '
        Me.TBstate24.Location = New System.Drawing.Point(85, 109)
        Me.TBstate24.Name = "TBstate24"
        Me.TBstate24.Size = New System.Drawing.Size(18, 20)
        Me.TBstate24.TabIndex = 144
        Me.TBstate24.Text = "0"
        Me.TBstate24.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBstate23
        '
        Me.TBstate23.Location = New System.Drawing.Point(84, 82)
        Me.TBstate23.Name = "TBstate23"
        Me.TBstate23.Size = New System.Drawing.Size(19, 20)
        Me.TBstate23.TabIndex = 143
        Me.TBstate23.Text = "0"
        Me.TBstate23.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBstate22
        '
        Me.TBstate22.Location = New System.Drawing.Point(84, 57)
        Me.TBstate22.Name = "TBstate22"
        Me.TBstate22.Size = New System.Drawing.Size(19, 20)
        Me.TBstate22.TabIndex = 142
        Me.TBstate22.Text = "0"
        Me.TBstate22.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBstate21
        '
        Me.TBstate21.Location = New System.Drawing.Point(85, 30)
        Me.TBstate21.Name = "TBstate21"
        Me.TBstate21.Size = New System.Drawing.Size(18, 20)
        Me.TBstate21.TabIndex = 141
        Me.TBstate21.Text = "0"
        Me.TBstate21.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LState
        '
        Me.LState.AutoSize = True
        Me.LState.Location = New System.Drawing.Point(30, 9)
        Me.LState.Name = "LState"
        Me.LState.Size = New System.Drawing.Size(71, 13)
        Me.LState.TabIndex = 140
        Me.LState.Text = "State   1      2"
        '
        'TBstate14
        '
        Me.TBstate14.Location = New System.Drawing.Point(61, 109)
        Me.TBstate14.Name = "TBstate14"
        Me.TBstate14.Size = New System.Drawing.Size(18, 20)
        Me.TBstate14.TabIndex = 139
        Me.TBstate14.Text = "0"
        Me.TBstate14.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 138
        Me.Label4.Text = "Proc 4"
        '
        'TBstate13
        '
        Me.TBstate13.Location = New System.Drawing.Point(60, 82)
        Me.TBstate13.Name = "TBstate13"
        Me.TBstate13.Size = New System.Drawing.Size(19, 20)
        Me.TBstate13.TabIndex = 137
        Me.TBstate13.Text = "0"
        Me.TBstate13.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 136
        Me.Label3.Text = "Proc 3"
        '
        'TBstate12
        '
        Me.TBstate12.Location = New System.Drawing.Point(60, 57)
        Me.TBstate12.Name = "TBstate12"
        Me.TBstate12.Size = New System.Drawing.Size(19, 20)
        Me.TBstate12.TabIndex = 135
        Me.TBstate12.Text = "0"
        Me.TBstate12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 134
        Me.Label2.Text = "Proc 2"
        '
        'TBstate11
        '
        Me.TBstate11.Location = New System.Drawing.Point(61, 30)
        Me.TBstate11.Name = "TBstate11"
        Me.TBstate11.Size = New System.Drawing.Size(18, 20)
        Me.TBstate11.TabIndex = 133
        Me.TBstate11.Text = "0"
        Me.TBstate11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 132
        Me.Label1.Text = "Proc 1"
        '
        'MonitorButton
        '
        Me.MonitorButton.Location = New System.Drawing.Point(28, 142)
        Me.MonitorButton.Name = "MonitorButton"
        Me.MonitorButton.Size = New System.Drawing.Size(97, 31)
        Me.MonitorButton.TabIndex = 131
        Me.MonitorButton.Text = "Monitor"
        Me.MonitorButton.UseVisualStyleBackColor = True
        '
        'BackgroundWorker1
        '
        '
        'BackgroundWorker2
        '
        '
        'BackgroundWorker3
        '
        '
        'TNproc
        '
        Me.TNproc.Location = New System.Drawing.Point(64, 181)
        Me.TNproc.Name = "TNproc"
        Me.TNproc.Size = New System.Drawing.Size(39, 20)
        Me.TNproc.TabIndex = 146
        Me.TNproc.Text = "1"
        '
        'LNproc
        '
        Me.LNproc.AutoSize = True
        Me.LNproc.Location = New System.Drawing.Point(11, 181)
        Me.LNproc.Name = "LNproc"
        Me.LNproc.Size = New System.Drawing.Size(39, 13)
        Me.LNproc.TabIndex = 145
        Me.LNproc.Text = "N proc"
        '
        'Tnp
        '
        Me.Tnp.Location = New System.Drawing.Point(181, 181)
        Me.Tnp.Name = "Tnp"
        Me.Tnp.Size = New System.Drawing.Size(39, 20)
        Me.Tnp.TabIndex = 148
        Me.Tnp.Text = "1"
        '
        'Lnp
        '
        Me.Lnp.AutoSize = True
        Me.Lnp.Location = New System.Drawing.Point(128, 181)
        Me.Lnp.Name = "Lnp"
        Me.Lnp.Size = New System.Drawing.Size(19, 13)
        Me.Lnp.TabIndex = 147
        Me.Lnp.Text = "np"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(192, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 153
        Me.Label6.Text = "star cnt"
        '
        'TBx4
        '
        Me.TBx4.Location = New System.Drawing.Point(181, 109)
        Me.TBx4.Name = "TBx4"
        Me.TBx4.Size = New System.Drawing.Size(75, 20)
        Me.TBx4.TabIndex = 152
        Me.TBx4.Text = "0"
        Me.TBx4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBx3
        '
        Me.TBx3.Location = New System.Drawing.Point(181, 82)
        Me.TBx3.Name = "TBx3"
        Me.TBx3.Size = New System.Drawing.Size(75, 20)
        Me.TBx3.TabIndex = 151
        Me.TBx3.Text = "0"
        Me.TBx3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBx2
        '
        Me.TBx2.Location = New System.Drawing.Point(181, 57)
        Me.TBx2.Name = "TBx2"
        Me.TBx2.Size = New System.Drawing.Size(75, 20)
        Me.TBx2.TabIndex = 150
        Me.TBx2.Text = "0"
        Me.TBx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBx1
        '
        Me.TBx1.Location = New System.Drawing.Point(181, 30)
        Me.TBx1.Name = "TBx1"
        Me.TBx1.Size = New System.Drawing.Size(75, 20)
        Me.TBx1.TabIndex = 149
        Me.TBx1.Text = "0"
        Me.TBx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tsync4
        '
        Me.Tsync4.Location = New System.Drawing.Point(118, 109)
        Me.Tsync4.Name = "Tsync4"
        Me.Tsync4.Size = New System.Drawing.Size(28, 20)
        Me.Tsync4.TabIndex = 157
        Me.Tsync4.Text = "0"
        Me.Tsync4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Tsync3
        '
        Me.Tsync3.Location = New System.Drawing.Point(117, 82)
        Me.Tsync3.Name = "Tsync3"
        Me.Tsync3.Size = New System.Drawing.Size(29, 20)
        Me.Tsync3.TabIndex = 156
        Me.Tsync3.Text = "0"
        Me.Tsync3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Tsync2
        '
        Me.Tsync2.Location = New System.Drawing.Point(117, 57)
        Me.Tsync2.Name = "Tsync2"
        Me.Tsync2.Size = New System.Drawing.Size(29, 20)
        Me.Tsync2.TabIndex = 155
        Me.Tsync2.Text = "0"
        Me.Tsync2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Tsync1
        '
        Me.Tsync1.Location = New System.Drawing.Point(118, 30)
        Me.Tsync1.Name = "Tsync1"
        Me.Tsync1.Size = New System.Drawing.Size(28, 20)
        Me.Tsync1.TabIndex = 154
        Me.Tsync1.Text = "0"
        Me.Tsync1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(128, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 13)
        Me.Label5.TabIndex = 158
        Me.Label5.Text = "sync"
        '
        'Tsync14
        '
        Me.Tsync14.Location = New System.Drawing.Point(147, 109)
        Me.Tsync14.Name = "Tsync14"
        Me.Tsync14.Size = New System.Drawing.Size(28, 20)
        Me.Tsync14.TabIndex = 162
        Me.Tsync14.Text = "0"
        Me.Tsync14.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Tsync13
        '
        Me.Tsync13.Location = New System.Drawing.Point(146, 82)
        Me.Tsync13.Name = "Tsync13"
        Me.Tsync13.Size = New System.Drawing.Size(29, 20)
        Me.Tsync13.TabIndex = 161
        Me.Tsync13.Text = "0"
        Me.Tsync13.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Tsync12
        '
        Me.Tsync12.Location = New System.Drawing.Point(146, 57)
        Me.Tsync12.Name = "Tsync12"
        Me.Tsync12.Size = New System.Drawing.Size(29, 20)
        Me.Tsync12.TabIndex = 160
        Me.Tsync12.Text = "0"
        Me.Tsync12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Tsync11
        '
        Me.Tsync11.Location = New System.Drawing.Point(147, 30)
        Me.Tsync11.Name = "Tsync11"
        Me.Tsync11.Size = New System.Drawing.Size(28, 20)
        Me.Tsync11.TabIndex = 159
        Me.Tsync11.Text = "0"
        Me.Tsync11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Form4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(266, 213)
        Me.Controls.Add(Me.Tsync14)
        Me.Controls.Add(Me.Tsync13)
        Me.Controls.Add(Me.Tsync12)
        Me.Controls.Add(Me.Tsync11)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Tsync4)
        Me.Controls.Add(Me.Tsync3)
        Me.Controls.Add(Me.Tsync2)
        Me.Controls.Add(Me.Tsync1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TBx4)
        Me.Controls.Add(Me.TBx3)
        Me.Controls.Add(Me.TBx2)
        Me.Controls.Add(Me.TBx1)
        Me.Controls.Add(Me.Tnp)
        Me.Controls.Add(Me.Lnp)
        Me.Controls.Add(Me.TNproc)
        Me.Controls.Add(Me.LNproc)
        Me.Controls.Add(Me.TBstate24)
        Me.Controls.Add(Me.TBstate23)
        Me.Controls.Add(Me.TBstate22)
        Me.Controls.Add(Me.TBstate21)
        Me.Controls.Add(Me.LState)
        Me.Controls.Add(Me.TBstate14)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TBstate13)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TBstate12)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TBstate11)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MonitorButton)
        Me.Name = "Form4"
        Me.Text = "Monitor Form"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TBstate24 As System.Windows.Forms.TextBox
    Friend WithEvents TBstate23 As System.Windows.Forms.TextBox
    Friend WithEvents TBstate22 As System.Windows.Forms.TextBox
    Friend WithEvents TBstate21 As System.Windows.Forms.TextBox
    Friend WithEvents LState As System.Windows.Forms.Label
    Friend WithEvents TBstate14 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TBstate13 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TBstate12 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TBstate11 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MonitorButton As System.Windows.Forms.Button
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker3 As System.ComponentModel.BackgroundWorker
    Friend WithEvents TNproc As System.Windows.Forms.TextBox
    Friend WithEvents LNproc As System.Windows.Forms.Label
    Friend WithEvents Tnp As System.Windows.Forms.TextBox
    Friend WithEvents Lnp As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TBx4 As System.Windows.Forms.TextBox
    Friend WithEvents TBx3 As System.Windows.Forms.TextBox
    Friend WithEvents TBx2 As System.Windows.Forms.TextBox
    Friend WithEvents TBx1 As System.Windows.Forms.TextBox
    Friend WithEvents Tsync4 As System.Windows.Forms.TextBox
    Friend WithEvents Tsync3 As System.Windows.Forms.TextBox
    Friend WithEvents Tsync2 As System.Windows.Forms.TextBox
    Friend WithEvents Tsync1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Tsync14 As System.Windows.Forms.TextBox
    Friend WithEvents Tsync13 As System.Windows.Forms.TextBox
    Friend WithEvents Tsync12 As System.Windows.Forms.TextBox
    Friend WithEvents Tsync11 As System.Windows.Forms.TextBox
End Class
