''' <summary>
''' Places this window beside Form1 when it loads, then lays out thirty controls, T0 through T29, as
''' one left-aligned column starting from T0's existing Top.
''' </summary>
Public Class Form3
    Private Sub LMesg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Top edges match Form1 and this form's left edge sits at Form1's right edge; Form1's
        ' position is read once, at load.
        Me.Top = Form1.Top
        Me.Left = Form1.Left + Form1.Width
        Me.Height = 540
        Dim V As Integer
        ' The statements must run in this order because each Top builds on the previous control's;
        ' with T0.Top at 10, T1 lands at 26 and T29 at 10 + 29*16 = 474, inside the 540 height.
        V = 16
        T1.Top = T0.Top + V
        T2.Top = T1.Top + V
        T3.Top = T2.Top + V
        T4.Top = T3.Top + V
        T5.Top = T4.Top + V
        T6.Top = T5.Top + V
        T7.Top = T6.Top + V
        T8.Top = T7.Top + V
        T9.Top = T8.Top + V
        T10.Top = T9.Top + V
        T11.Top = T10.Top + V
        T12.Top = T11.Top + V
        T13.Top = T12.Top + V
        T14.Top = T13.Top + V
        T15.Top = T14.Top + V
        T16.Top = T15.Top + V
        T17.Top = T16.Top + V
        T18.Top = T17.Top + V
        T19.Top = T18.Top + V
        T20.Top = T19.Top + V
        T21.Top = T20.Top + V
        T22.Top = T21.Top + V
        T23.Top = T22.Top + V
        T24.Top = T23.Top + V
        T25.Top = T24.Top + V
        T26.Top = T25.Top + V
        T27.Top = T26.Top + V
        T28.Top = T27.Top + V
        T29.Top = T28.Top + V
        Dim V0 As Integer
        ' Every control gets the same 12-pixel left margin.
        V0 = 12
        T0.Left = V0
        T1.Left = V0
        T2.Left = V0
        T3.Left = V0
        T4.Left = V0
        T5.Left = V0
        T6.Left = V0
        T7.Left = V0
        T8.Left = V0
        T9.Left = V0
        T10.Left = V0
        T11.Left = V0
        T12.Left = V0
        T13.Left = V0
        T14.Left = V0
        T15.Left = V0
        T16.Left = V0
        T17.Left = V0
        T18.Left = V0
        T19.Left = V0
        T20.Left = V0
        T21.Left = V0
        T22.Left = V0
        T23.Left = V0
        T24.Left = V0
        T25.Left = V0
        T26.Left = V0
        T27.Left = V0
        T28.Left = V0
        T29.Left = V0
    End Sub

    Private Sub T1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T1.Click

    End Sub

    Private Sub T0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T0.Click

    End Sub
End Class
