''' <summary>
''' Shows its form beside Form1 and Form3 and hosts three background workers that each serve one
''' slot (2, 3 or 4) of shared arrays. Each worker polls state1 for its slot, reports progress
''' through state2, copies np into npl for that slot, and runs a method 1 or method 2 routine chosen
''' by methode. Monitor copies these arrays, with nnout, sync0, sync1, np and npreq, into text boxes
''' on request.
''' </summary>
Public Class Form4

    Private Sub Form4_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Aligns with Form1's top and sits directly to the right of Form3, using the forms'
        ' default instances.
        Me.Top = Form1.Top
        Me.Left = Form3.Left + Form3.Width

    End Sub

    Private Sub MonitorButton_Click(sender As System.Object, e As System.EventArgs) Handles MonitorButton.Click
        Monitor()


    End Sub

    Public Sub Monitor()
        ' Reads the shared arrays without any locking while workers may be writing them, so one
        ' refresh can mix values from different moments; Str puts a leading space before
        ' non-negative numbers.
        TBstate11.Text = Str(state1(1))
        TBstate12.Text = Str(state1(2))
        TBstate13.Text = Str(state1(3))
        TBstate14.Text = Str(state1(4))
        TBstate21.Text = Str(state2(1))
        TBstate22.Text = Str(state2(2))
        TBstate23.Text = Str(state2(3))
        TBstate24.Text = Str(state2(4))
        TBx1.Text = Str(nnout(1))
        TBx2.Text = Str(nnout(2))
        TBx3.Text = Str(nnout(3))
        TBx4.Text = Str(nnout(4))
        Tsync1.Text = Str(sync0(1))
        Tsync2.Text = Str(sync0(2))
        Tsync3.Text = Str(sync0(3))
        Tsync4.Text = Str(sync0(4))
        Tsync11.Text = Str(sync1(1))
        Tsync12.Text = Str(sync1(2))
        Tsync13.Text = Str(sync1(3))
        Tsync14.Text = Str(sync1(4))
        Tnp.Text = Str(np)
        TNproc.Text = Str(npreq)


    End Sub

    ''' <summary>
    ''' Serves slot 2 of the shared arrays. state2 reports 0 waiting, ActiveSt running, FinishedSt
    ''' pass finished and Endst exited.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        state2(2) = 0
        Do
            If (state1(2) = StartSt) Then
                state2(2) = ActiveSt
                ' Clearing the request right after taking it means a StartSt written during the
                ' pass is picked up on the next loop iteration instead of being lost.
                state1(2) = 0

                ' npl for this slot is refreshed from np at the start of each pass, so a change to
                ' np takes effect only from the next pass.
                If (np <> npl(2)) Then npl(2) = np

                If (methode = 1) Then
                    Methode_1_PP2()
                Else
                    Methode_2_PP2()
                End If

                state2(2) = FinishedSt
            Else
                ' Sleeping 1 ms between polls keeps the idle loop from taking a whole core.
                System.Threading.Thread.Sleep(1)
            End If

        Loop Until state1(2) = CancelSt
        ' CancelSt is checked only after a pass, so a running computation finishes first.
        ' Resetting state1 leaves the slot ready for a restart.
        state2(2) = Endst
        state1(2) = 0

    End Sub

    ''' <summary>
    ''' Same protocol as BackgroundWorker1, for slot 3 and the PP3 routines.
    ''' </summary>
    Private Sub BackgroundWorker2_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork

        state2(3) = 0

        Do
            If (state1(3) = StartSt) Then
                state2(3) = ActiveSt
                state1(3) = 0

                If (np <> npl(3)) Then npl(3) = np

                If (methode = 1) Then
                    Methode_1_PP3()

                Else
                    Methode_2_PP3()

                End If

                state2(3) = FinishedSt
            Else
                System.Threading.Thread.Sleep(1)
            End If

        Loop Until state1(3) = CancelSt
        state2(3) = Endst
        state1(3) = 0

    End Sub

    ''' <summary>
    ''' Same protocol as BackgroundWorker1, for slot 4 and the PP4 routines.
    ''' </summary>
    Private Sub BackgroundWorker3_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker3.DoWork

        state2(4) = 0

        Do
            If (state1(4) = StartSt) Then
                state2(4) = ActiveSt
                state1(4) = 0


                If (np <> npl(4)) Then npl(4) = np

                If (methode = 1) Then
                    Methode_1_PP4()

                Else
                    Methode_2_PP4()

                End If


                state2(4) = FinishedSt
            Else
                System.Threading.Thread.Sleep(1)
            End If

        Loop Until state1(4) = CancelSt
        state2(4) = Endst
        state1(4) = 0

    End Sub


End Class
