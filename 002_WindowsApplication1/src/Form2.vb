''' <summary>
''' On load, docks this form directly beneath Form1, matching its left edge and width.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = Form1.Top + Form1.Height
        Me.Left = Form1.Left
        Me.Width = Form1.Width
    End Sub
End Class
