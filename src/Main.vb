' A Windows Forms window that connects to a camera chosen by index and lets the user edit its
' format and frame rate. It starts and stops a live preview in a panel, and grabs a set number of
' frames into a byte buffer. Connect must run first, because every handler uses the shared camera
' field. The Run button's caption records whether streaming is on. Frame and capture-complete
' callbacks can arrive off the UI thread, so they pass their work to SetNbFrame and
' CaptureButtonEnable through BeginInvoke or Invoke.
Imports Lumenera.USB.dll

Public Class Main

    ''' <summary>
    ''' Nothing until the first Connect and replaced on each later Connect.
    ''' </summary>
    Private camera As Camera

    'this delegate enables asynchronous calls for setting
    'the text property on a control.
    Delegate Sub UpdateScreenCallback(ByVal [value] As String)
    'this delegate request a callback when the grab of
    'the serie of frame is completed
    Delegate Sub CallbackNoParam()

    Private Sub ButtonConnect_Click(sender As Object, e As EventArgs) Handles ButtonConnect.Click
        Try
            ' A second Connect first stops and closes the camera that was open before.
            If ButtonRun.Text.CompareTo("Stop") = 0 Then ButtonRun_Click(sender, e)
            If camera IsNot Nothing AndAlso camera.IsConnected() Then camera.Disconnect()
            ' A non-numeric index makes Convert.ToInt32 throw, and the Catch shows the message.
            camera = New Camera(Convert.ToInt32(TextBoxIndex.Text))
            camera.Connect()
            Dim o_corner_x, o_corner_y, o_width, o_height, o_sampling As Integer
            Dim o_binning As Boolean
            Dim o_bit16 As Boolean
            ' The current format is read back into the boxes, and Run sends the box values back to
            ' the camera.
            camera.GetFormat(o_corner_x, o_corner_y, o_width, o_height, o_sampling, o_binning, o_bit16)
            TextBoxFrameRate.Text = camera.GetFrameRate().ToString
            TextBoxHeigth.Text = o_height.ToString
            TextBoxSampling.Text = o_sampling.ToString
            TextBoxWidth.Text = o_width.ToString
            TextBoxX.Text = o_corner_x.ToString
            TextBoxY.Text = o_corner_y.ToString
            CheckBoxbit16.Checked = o_bit16
            CheckBoxbinning.Checked = o_binning
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ButtonRun_Click(sender As Object, e As EventArgs) Handles ButtonRun.Click
        Try
            ' The caption is the streaming flag: "Run" means stopped and "Stop" means streaming.
            If (ButtonRun.Text.CompareTo("Run") = 0) Then
                Dim o_corner_x, o_corner_y, o_width, o_height, o_sampling As Integer
                ' Any box that does not parse throws here, before anything is sent to the camera.
                o_corner_x = Convert.ToInt32(TextBoxX.Text)
                o_corner_y = Convert.ToInt32(TextBoxY.Text)
                o_width = Convert.ToInt32(TextBoxWidth.Text)
                o_height = Convert.ToInt32(TextBoxHeigth.Text)
                o_sampling = Convert.ToInt32(TextBoxSampling.Text)

                Dim o_bit16 As Boolean
                Dim o_binning As Boolean
                o_bit16 = CheckBoxbit16.Checked
                o_binning = CheckBoxbinning.Checked

                camera.SetFormat(o_corner_x, o_corner_y, o_width, o_height, o_sampling, o_binning, o_bit16)

                camera.SetFrameRate(Convert.ToSingle(TextBoxFrameRate.Text))
                ' Each call of rgbCallback raises the camera's frame count and shows it in the
                ' counter label.
                camera.RegisterCounterRefresh(AddressOf rgbCallback)

                ' The Capture button appears only while streaming and is hidden again on Stop or
                ' on failure.
                camera.StartStreaming(Me.PanelPreview.Handle)
                ButtonRun.Text = "Stop"
                Me.ButtonCapture.Visible = True
            Else
                camera.StopStreaming(Me.PanelPreview.Handle)
                ' Stop reverses Run: streaming stops first, then the counter callback is removed.
                camera.UnregisterCounterRefresh()
                ButtonRun.Text = "Run"
                Me.ButtonCapture.Visible = False
            End If
        Catch ex As Exception
            ' camera is Nothing when Connect was never clicked, and not connected when it failed.
            If camera IsNot Nothing AndAlso camera.IsConnected() Then
                camera.StopStreaming(Me.PanelPreview.Handle)
            End If
            ButtonRun.Text = "Run"
            Me.ButtonCapture.Visible = False
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub SetNbFrame(ByVal value As String)
        ' From a thread other than the UI thread, the method calls itself again on the UI thread
        ' through Invoke and waits until the label is set.
        If Me.LabelFrameCounter.InvokeRequired Then
            Dim d As New UpdateScreenCallback(AddressOf SetNbFrame)
            Me.Invoke(d, New Object() {value})
        Else
            Me.LabelFrameCounter.Text = value
        End If
    End Sub

    Private Sub rgbCallback(ByVal context As IntPtr, ByVal data As IntPtr, ByVal size As Integer, ByVal notused As UInteger)
        camera.FrameCounterInc()
        Dim d As New UpdateScreenCallback(AddressOf SetNbFrame)
        ' BeginInvoke returns at once, so the frame callback does not wait for the UI, and the
        ' count string is taken at the moment of the call.
        Me.BeginInvoke(d, New Object() {camera.FrameCount.ToString()})
    End Sub


    Public Sub CaptureButtonEnable()
        If Me.ButtonCapture.InvokeRequired Then
            Dim d As New CallbackNoParam(AddressOf CaptureButtonEnable)
            Me.Invoke(d)
        Else
            Me.ButtonCapture.Enabled = True
            ' After a grab ends, an error stored by the camera is shown to the user.
            If camera.IsErrorCapture Then
                MsgBox(camera.ErrorCapture.Message)
            End If
        End If
    End Sub
    Private Sub MycaptureCallback()
        ' Posts the re-enable to the UI thread without waiting, since the capture-complete
        ' callback may run on another thread.
        Me.BeginInvoke(New Main.CallbackNoParam(AddressOf CaptureButtonEnable))
    End Sub

    Private Sub ButtonCapture_Click(sender As Object, e As EventArgs) Handles ButtonCapture.Click
        Try
            Dim nbFrame As Integer = 0
            Dim bufferSize As UInt64 = 0
            nbFrame = Convert.ToInt32(TextBoxNBFrame.Text)

            Dim o_corner_x, o_corner_y, o_width, o_height, o_sampling As Integer
            Dim o_binning As Boolean
            Dim o_bit16 As Boolean
            camera.GetFormat(o_corner_x, o_corner_y, o_width, o_height, o_sampling, o_binning, o_bit16)
            ' The / operator divides as Double here, so the frame size is rounded when stored in
            ' bufferSize. For example, 1280 x 960 at sampling 2 with bit 16 and 500 frames gives
            ' 640 * 480 * 2 * 500 = 307200000 bytes.
            bufferSize = (o_width / o_sampling) * (o_height / o_sampling)
            If o_bit16 Then
                ' Each 16-bit pixel takes two bytes.
                bufferSize = bufferSize * 2
            End If
            bufferSize = bufferSize * nbFrame
            ' A VB array bound is the last index, so this buffer holds bufferSize + 1 bytes.
            Dim dataBuffer As Byte() = New Byte(bufferSize) {}
            If dataBuffer.Length < bufferSize Then
                Throw New Exception("memory allocation error")
            End If
            ' The frame count is parsed again from the same box. The button stays disabled until
            ' MycaptureCallback re-enables it, which blocks a second grab while one is running.
            camera.GrabFrame(Convert.ToInt32(TextBoxNBFrame.Text), dataBuffer, AddressOf MycaptureCallback)
            Me.ButtonCapture.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
