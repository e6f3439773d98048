Imports System.Threading
Imports System.Windows.Forms
Imports TakeVideoEx
Imports Xunit

' The simulated camera is one for the whole process, so the tests take it one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The jobs as a user does them: the window's fields and buttons, under Xvfb.
''' </summary>
Public Class MainTests

    ''' <summary>
    ''' Polls the condition every 10 ms while processing the form's queued messages, until it holds
    ''' or the deadline passes; the result is one last check, and with Function() False it is a
    ''' plain delay that keeps the window responsive.
    ''' </summary>
    Private Shared Function Pump(ByVal done As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until done() OrElse Date.Now > deadline
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return done()
    End Function

    ''' <summary>
    ''' The form is shown before connecting so it has a window; the simulated camera refuses to
    ''' stream to a zero window handle.
    ''' </summary>
    Private Shared Function Connected() As Main
        Dim form As New Main()
        form.Show()
        form.TextBoxIndex.Text = "1"
        form.ButtonConnect.PerformClick()
        Return form
    End Function

    ''' <summary>
    ''' A 320x240 region at 25 frames/s gives 40 ms per frame, so a 10-frame grab takes about 0.4 s
    ''' in the simulated camera.
    ''' </summary>
    Private Shared Function Running() As Main
        Dim form As Main = Connected()
        form.TextBoxX.Text = "0"
        form.TextBoxY.Text = "0"
        form.TextBoxWidth.Text = "320"
        form.TextBoxHeigth.Text = "240"
        form.TextBoxSampling.Text = "1"
        form.TextBoxFrameRate.Text = "25"
        form.TextBoxNBFrame.Text = "10"
        form.ButtonRun.PerformClick()
        Return form
    End Function

    ''' <summary>
    ''' Stops a running stream before disposing, since the simulated camera and its stream thread
    ''' belong to the whole process and would otherwise run on into the next test.
    ''' </summary>
    Private Shared Sub Close(ByVal form As Main)
        If form.ButtonRun.Text = "Stop" Then form.ButtonRun.PerformClick()
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ConnectFillsTheFieldsFromTheCamera()
        ' The camera state is set through a separate Camera first; the simulated camera keeps
        ' format and rate in shared fields, so the form must read back these values when it
        ' connects.
        Dim cam As New Camera(1)
        cam.Connect()
        cam.SetFrameRate(12)
        cam.SetFormat(16, 8, 640, 480, 2, False, True)
        Dim form As Main = Connected()
        Try
            Assert.Equal({"16", "8", "640", "480", "2", "12"},
                         {form.TextBoxX.Text, form.TextBoxY.Text, form.TextBoxWidth.Text, form.TextBoxHeigth.Text, form.TextBoxSampling.Text, form.TextBoxFrameRate.Text})
            Assert.True(form.CheckBoxbit16.Checked)
            Assert.False(form.CheckBoxbinning.Checked)
        Finally
            Close(form)
        End Try
    End Sub

    <Fact>
    Public Sub RunStreamsAndCountsFrames()
        Dim form As Main = Running()
        Try
            Assert.Equal("Stop", form.ButtonRun.Text)
            Assert.True(form.ButtonCapture.Visible)
            ' At 25 frames/s the counter should pass 2 after about 120 ms; 10 seconds is only the
            ' upper bound.
            Assert.True(Pump(Function() CInt(form.LabelFrameCounter.Text) > 2, 10))
        Finally
            Close(form)
        End Try
    End Sub

    <Fact>
    Public Sub StopEndsTheStream()
        Dim form As Main = Running()
        Try
            Pump(Function() CInt(form.LabelFrameCounter.Text) > 0, 10)
            form.ButtonRun.PerformClick()
            Assert.Equal("Run", form.ButtonRun.Text)
            Assert.False(form.ButtonCapture.Visible)
            ' The first second lets frame updates already queued before the stop land; the count
            ' must then stay unchanged through the second one.
            Pump(Function() False, 1)
            Dim count As String = form.LabelFrameCounter.Text
            Pump(Function() False, 1)
            Assert.Equal(count, form.LabelFrameCounter.Text)
        Finally
            Close(form)
        End Try
    End Sub

    <Fact>
    Public Sub CaptureGrabsTheFramesAndEnablesTheButtonAgain()
        Dim form As Main = Running()
        Try
            form.ButtonCapture.PerformClick()
            ' The button is disabled right after the click, and the grab is expected to re-enable
            ' it when it finishes.
            Assert.False(form.ButtonCapture.Enabled)
            ' Ten frames at 25 frames/s; a failed grab would stop here in a message box.
            Assert.True(Pump(Function() form.ButtonCapture.Enabled, 10))
        Finally
            Close(form)
        End Try
    End Sub

End Class
