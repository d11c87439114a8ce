' Fits PictureBox1 to Form2 minus fixed margins, reshapes it to a width-to-height ratio of scale1
' at about the same area, stores the new size, then grows or shrinks Form2 around it with the same
' margins.
Imports System.Math
Partial Module Module1

    Public Sub RESIZEX(ByVal scale1)


        Dim topmargin = 20
        Form2.PictureBox1.Top = 1 + topmargin
        Form2.PictureBox1.Left = 1
        Form2.PictureBox1.Width = Form2.Width - 20
        Form2.PictureBox1.Height = Form2.Height - 40 - topmargin


        Dim w, h, h2, w2, nsquare

        w = Form2.PictureBox1.Width
        h = Form2.PictureBox1.Height
        ' Example: 400 by 100 with scale1 1 gives area 40000, so width and height become 200.
        nsquare = w * scale1 * h
        w2 = Int(Sqrt(nsquare))
        h2 = Int(w2 / scale1)
        Form2.PictureBox1.Width = w2
        Form2.PictureBox1.Height = h2

        Form2Width = w2
        Form2Height = h2
        Form2.Width = Form2.PictureBox1.Width + 20
        Form2.Height = Form2.PictureBox1.Height + 40 + topmargin


    End Sub

End Module
