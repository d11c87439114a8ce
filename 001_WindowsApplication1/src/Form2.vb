''' <summary>
''' On load, places this form directly below Form1, aligned with its left edge and width.
''' </summary>
Public Class Form2

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Form1's bottom edge: Top 100 plus Height 300 puts this form at 400.
        Me.Top = Form1.Top + Form1.Height
        Me.Left = Form1.Left
        Me.Width = Form1.Width
    End Sub
End Class
