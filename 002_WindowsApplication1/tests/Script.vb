Imports System.Threading
Imports System.Windows.Forms

' Tests run one at a time: the modules' variables and the display are shared by all of them.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives a run as a user does. A Windows Forms timer, started before Main, waits for each
''' condition in turn and then performs its action (a click or an edit) from inside the DoEvents
''' loops of Main.
''' </summary>
Friend Class Script
    Private ReadOnly conditions As New List(Of Func(Of Boolean))
    Private ReadOnly actions As New List(Of Action)
    Private index As Integer
    Private ticking As System.Windows.Forms.Timer

    ''' <summary>Thrown by the last step to leave Main where it waits, without its End.</summary>
    Private Class LeaveRun
        Inherits Exception
    End Class

    Function Upon(condition As Func(Of Boolean), action As Action) As Script
        conditions.Add(condition)
        actions.Add(action)
        Return Me
    End Function

    Function LeaveUpon(condition As Func(Of Boolean)) As Script
        Return Upon(condition, Sub() Throw New LeaveRun())
    End Function

    ''' <summary>
    ''' Runs body with the timer ticking and fails when body or a step throws, when the run outlasts
    ''' the time limit or when it returns before every step was taken.
    ''' </summary>
    Sub Run(body As Action, Optional seconds As Integer = 120)
        Dim failure As Exception = Nothing
        Dim finished As New ManualResetEventSlim()
        Runs.Add(Sub()
                     StartTimer()
                     Try
                         body()
                     Catch ex As LeaveRun
                     Catch ex As Exception
                         failure = ex
                     Finally
                         ticking.Stop()
                         ' The default instances are made anew for the next run.
                         For Each openForm In Application.OpenForms.Cast(Of Form)().ToList()
                             openForm.Dispose()
                         Next
                         ' Sends the closing of their windows to the display, which otherwise keeps them shown.
                         Application.DoEvents()
                         finished.Set()
                     End Try
                 End Sub)
        Assert.True(finished.Wait(seconds * 1000), "still waiting at step " & index)
        If failure IsNot Nothing Then Throw New Exception("failed at step " & index, failure)
        Assert.Equal(conditions.Count, index)
    End Sub

    ''' <summary>
    ''' The one thread that shows the forms of every run: under Mono the timers of a second one do not tick.
    ''' </summary>
    Private Shared ReadOnly Runs As Concurrent.BlockingCollection(Of Action) = StartFormsThread()

    Private Shared Function StartFormsThread() As Concurrent.BlockingCollection(Of Action)
        Dim queue As New Concurrent.BlockingCollection(Of Action)
        Dim formsThread As New Thread(
            Sub()
                ' A step's exception then leaves the DoEvents loops of Main.
                Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
                For Each job In queue.GetConsumingEnumerable()
                    job()
                Next
            End Sub)
        formsThread.IsBackground = True
        formsThread.SetApartmentState(ApartmentState.STA)
        formsThread.Start()
        Return queue
    End Function

    Private Sub StartTimer()
        ticking = New System.Windows.Forms.Timer With {.Interval = 10}
        AddHandler ticking.Tick, AddressOf Tick
        ticking.Start()
    End Sub

    ' A step's action may run Main again (Start in 002), and a timer does not tick inside its own
    ' Tick, so a new timer takes over before the action.
    Private Sub Tick(sender As Object, e As EventArgs)
        If index >= conditions.Count OrElse Not conditions(index)() Then Return
        index += 1
        CType(sender, System.Windows.Forms.Timer).Stop()
        StartTimer()
        actions(index - 1)()
    End Sub
End Class

''' <summary>
''' What the open forms show at one moment: Text and Visible of each control by "Form.Control".
''' </summary>
Friend Class Snapshot
    ReadOnly texts As New Dictionary(Of String, String)
    ReadOnly visible As New Dictionary(Of String, Boolean)
    ReadOnly sizes As New Dictionary(Of String, System.Drawing.Size)

    Sub New()
        For Each openForm In Application.OpenForms.Cast(Of Form)()
            visible(openForm.Name) = openForm.Visible
            For Each item As Control In openForm.Controls
                texts(openForm.Name & "." & item.Name) = item.Text
                visible(openForm.Name & "." & item.Name) = item.Visible
                sizes(openForm.Name & "." & item.Name) = item.Size
            Next
        Next
    End Sub

    Default ReadOnly Property Text(name As String) As String
        Get
            Return texts(name)
        End Get
    End Property

    Function Shown(name As String) As Boolean
        Return visible.ContainsKey(name) AndAlso visible(name)
    End Function

    Function Size(name As String) As System.Drawing.Size
        Return sizes(name)
    End Function

    ''' <summary>Row i of the Print Form, T0 to T29.</summary>
    Function Row(i As Integer) As String
        Return texts("Form3.T" & i)
    End Function

    ''' <summary>Column index of the table rows of rings 1 to 3, rows 2 to 4.</summary>
    Function RingColumn(index As Integer) As Double()
        Return Enumerable.Range(2, 3).Select(Function(row) Columns(row)(index)).ToArray()
    End Function

    Function Rows() As String()
        Return Enumerable.Range(0, 30).Select(AddressOf Row).ToArray()
    End Function

    ''' <summary>The numbers in row i of the Print Form, split at blanks.</summary>
    Function Columns(i As Integer) As Double()
        Return Row(i).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Where(Function(word) IsNumeric(word)).Select(Function(word) Val(word)).ToArray()
    End Function
End Class

''' <summary>
''' The default instances of the forms on the running thread.
''' </summary>
Friend Module Forms
    Function ControlForm() As Form1
        Return My.MyProject.Forms.Form1
    End Function

    Function DisplayForm() As Form2
        Return My.MyProject.Forms.Form2
    End Function

    ''' <summary>The pixels drawn in the Display Form's picture.</summary>
    Function Drawn() As Integer
        Dim picture = CType(DisplayForm.PictureBox1.Image, System.Drawing.Bitmap)
        Return (From x In Enumerable.Range(0, picture.Width) From y In Enumerable.Range(0, picture.Height) Where picture.GetPixel(x, y).A > 0).Count()
    End Function

    Function Message() As String
        Return ControlForm.LMesg1.Text
    End Function

    ''' <summary>Raises the Click event of a text box, as a click of the mouse does.</summary>
    Sub ClickOn(box As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' The Newtonian table of three rings of four stars on curve 3, v = speed ring / 3, with rings at
    ''' 20000, 40000 and 60000 ly: the masses give the target speeds back.
    ''' </summary>
    Sub AssertCurveThreeTable(shot As Snapshot, speed As Integer)
        Dim totalMass = 0.0
        For ring = 1 To 3
            Dim columns = shot.Columns(ring + 1)
            Assert.Equal(ring, columns(0))
            Assert.Equal(Int(speed * 10 * ring / 3) / 10, columns(1))
            Assert.Equal(columns(1), columns(2))
            Assert.True(columns(3) > 0)
            Assert.Equal(20000 * ring, columns(5))
            totalMass += columns(3)
        Next
        Assert.StartsWith("r sun in ly 25000     index sun 1", shot.Row(5))
        ' The table truncates each mass, so sums may differ in the last digits.
        Assert.InRange(shot.Columns(6)(0), totalMass - 10, totalMass + 10)
        Assert.Equal(totalMass / 10000000000.0, shot.Columns(6)(1), 2)
        Assert.InRange(shot.Columns(7)(0), totalMass - 10, totalMass + 10)
        Assert.StartsWith("m sun in m0", shot.Row(8))
        Assert.Equal(shot.Columns(2)(3) / 4, shot.Columns(8)(0), 0)
        Assert.StartsWith("T sun    in year1", shot.Row(9))
    End Sub

    ''' <summary>Runs body until condition holds and returns what the forms show then.</summary>
    Function Capture(condition As Func(Of Boolean), body As Action) As Snapshot
        Dim shot As Snapshot = Nothing
        Dim script As New Script()
        script.Upon(condition, Sub() shot = New Snapshot()).LeaveUpon(Function() True)
        script.Run(body)
        Return shot
    End Function

    ''' <summary>
    ''' Starts the real program on the display and clicks End on its Control Form until it has gone.
    ''' </summary>
    Sub AssertEndEndsTheProgram(program As String)
        Using started = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", """" & program & """") With {.UseShellExecute = False})
            Dim window = ""
            Using search = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("xdotool", "search --sync --onlyvisible --name ""^Control Form$""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                window = search.StandardOutput.ReadLine()
                search.WaitForExit()
            End Using
            ' Clicks End (199, 9, 75 by 32, which the form's font scaling enlarges) until the program has gone.
            For attempt = 1 To 30
                Diagnostics.Process.Start("xdotool", "mousemove --window " & window & " 255 28 click 1").WaitForExit()
                If started.WaitForExit(1000) Then Exit For
            Next
            Dim ended = started.HasExited
            If Not ended Then started.Kill()
            Assert.True(ended)
        End Using
    End Sub
End Module
