Imports System.Threading
Imports Lumenera.USB
Imports TakeVideoEx
Imports Xunit

''' <summary>
''' What the window's jobs rest on, through Camera, where the window would end in a message box.
''' </summary>
Public Class CameraTests

    Private Shared Function Connected() As Camera
        Dim cam As New Camera(1)
        cam.Connect()
        Return cam
    End Function

    <Fact>
    Public Sub DisconnectClosesTheHandle()
        Dim cam As Camera = Connected()
        cam.Disconnect()
        Assert.False(cam.IsConnected())
        ' After Disconnect the handle is no longer an open one, so any call with it, here reading
        ' the frame rate, is expected to throw.
        Assert.Throws(Of LucamException)(Function() cam.GetFrameRate())
    End Sub

    <Fact>
    Public Sub ConnectWithoutCameraAtTheIndexThrows()
        Assert.Throws(Of LucamException)(Function() New Camera(2).Connect())
    End Sub

    <Fact>
    Public Sub FormatOutsideTheSensorIsRejected()
        Dim cam As Camera = Connected()
        ' X of 1000 plus a width of 640 reaches 1640, past the 1280-pixel sensor width, so the
        ' format is refused.
        Assert.Throws(Of LucamException)(Sub() cam.SetFormat(1000, 0, 640, 480, 1, False, False))
    End Sub

    <Fact>
    Public Sub BinningReadsBackAsSet()
        Dim cam As Camera = Connected()
        Dim x, y, width, height, sampling As Integer
        Dim binning, bit16 As Boolean
        cam.SetFormat(0, 0, 640, 480, 2, True, False)
        cam.GetFormat(x, y, width, height, sampling, binning, bit16)
        Assert.True(binning)
        cam.SetFormat(0, 0, 640, 480, 2, False, False)
        cam.GetFormat(x, y, width, height, sampling, binning, bit16)
        Assert.False(binning)
    End Sub

    <Fact>
    Public Sub CaptureIntoTooSmallABufferReportsTheError()
        Dim cam As Camera = Connected()
        Dim done As New ManualResetEvent(False)
        ' Ten bytes cannot hold five frames of any format, so the grab fails; the test still waits
        ' up to 5 seconds for the completion callback before checking the recorded error.
        cam.GrabFrame(5, New Byte(9) {}, Sub() done.Set())
        Assert.True(done.WaitOne(5000))
        Assert.True(cam.IsErrorCapture)
        Assert.Equal(LucamError.BUFFER_TOO_SMALL, cam.ErrorCapture.lucamError)
    End Sub

End Class
