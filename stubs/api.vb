' Stand-in for the camera vendor's .NET assembly (namespace Lumenera.USB.dll), which is not to be had,
' and for the camera it drives: one simulated camera at index 1. Frames are computed from their
' number; nothing is drawn into the preview window.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.Threading

Namespace dll

    Public NotInheritable Class api

        Private Const SensorWidth As Integer = 1280
        Private Const SensorHeight As Integer = 960

        Private Shared ReadOnly sync As New Object()
        Private Shared ReadOnly openHandles As New HashSet(Of IntPtr)()
        Private Shared lastHandle As Integer = 0
        Private Shared format As New LucamFrameFormat(0, 0, SensorWidth, SensorHeight, LucamPixelFormat.PF_8)
        Private Shared frameRate As Single = 15
        Private Shared ReadOnly callbacks As New Dictionary(Of Integer, Tuple(Of LucamRgbPreviewCallback, IntPtr))()
        Private Shared lastCallbackId As Integer = 0
        Private Shared streamThread As Thread = Nothing
        Private Shared ReadOnly stopSignal As New ManualResetEvent(False)

        Private Sub New()
        End Sub

        Public Shared Function CameraOpen(ByVal index As Integer) As IntPtr
            If index <> 1 Then Throw New LucamException(LucamError.NO_CAMERA, "No camera at index " & index)
            SyncLock sync
                lastHandle += 1
                openHandles.Add(New IntPtr(lastHandle))
                Return New IntPtr(lastHandle)
            End SyncLock
        End Function

        Public Shared Sub CameraClose(ByVal handle As IntPtr)
            CheckHandle(handle)
            StopStream()
            SyncLock sync
                openHandles.Remove(handle)
            End SyncLock
        End Sub

        Public Shared Function GetFormat(ByVal handle As IntPtr) As LucamFrameFormat
            CheckHandle(handle)
            SyncLock sync
                Return format
            End SyncLock
        End Function

        Public Shared Sub SetFormat(ByVal handle As IntPtr, ByVal f As LucamFrameFormat, ByVal rate As Single)
            CheckHandle(handle)
            If f.Width < 1 OrElse f.Height < 1 OrElse f.SubSampleX < 1 OrElse f.SubSampleY < 1 OrElse
               f.X < 0 OrElse f.Y < 0 OrElse f.X + f.Width > SensorWidth OrElse f.Y + f.Height > SensorHeight Then
                Throw New LucamException(LucamError.INVALID_FORMAT, "The frame format does not fit the sensor")
            End If
            SetFrameRate(handle, rate)
            SyncLock sync
                format = f
            End SyncLock
        End Sub

        Public Shared Function GetFrameRate(ByVal handle As IntPtr) As Single
            CheckHandle(handle)
            SyncLock sync
                Return frameRate
            End SyncLock
        End Function

        Public Shared Sub SetFrameRate(ByVal handle As IntPtr, ByVal rate As Single)
            CheckHandle(handle)
            If Not rate > 0 Then Throw New LucamException(LucamError.INVALID_FRAME_RATE, "The frame rate must be above 0")
            SyncLock sync
                frameRate = rate
            End SyncLock
        End Sub

        ''' <summary>
        ''' This stub ignores pixelFormat and always hands callbacks 3 bytes per pixel, whereas the
        ''' vendor's call converts preview frames to the pixel format it is given.
        ''' </summary>
        Public Shared Function AddRgbPreviewCallback(ByVal handle As IntPtr, ByVal callback As LucamRgbPreviewCallback, ByVal context As IntPtr, ByVal pixelFormat As LucamPixelFormat) As Integer
            CheckHandle(handle)
            SyncLock sync
                lastCallbackId += 1
                callbacks.Add(lastCallbackId, Tuple.Create(callback, context))
                Return lastCallbackId
            End SyncLock
        End Function

        Public Shared Sub RemoveRgbPreviewCallback(ByVal handle As IntPtr, ByVal id As Integer)
            CheckHandle(handle)
            SyncLock sync
                callbacks.Remove(id)
            End SyncLock
        End Sub

        Public Shared Sub StreamVideoControl(ByVal handle As IntPtr, ByVal mode As LucamStreamMode, ByVal window As IntPtr)
            CheckHandle(handle)
            If mode = LucamStreamMode.STOP_STREAMING Then
                StopStream()
                Return
            End If
            If window = IntPtr.Zero Then Throw New LucamException(LucamError.INVALID_HANDLE, "No window to display the stream")
            SyncLock sync
                If streamThread Is Nothing Then
                    stopSignal.Reset()
                    streamThread = New Thread(AddressOf Stream)
                    streamThread.IsBackground = True
                    streamThread.Start()
                End If
            End SyncLock
        End Sub

        Public Shared Sub DisplayPutMessageDrain(ByVal handle As IntPtr, ByVal window As IntPtr)
            CheckHandle(handle)
        End Sub

        ''' <summary>
        ''' Writes count frames of the current format one after another into buffer, at the frame rate.
        ''' </summary>
        Public Shared Sub TakeVideo(ByVal handle As IntPtr, ByVal count As Integer, ByVal buffer As Byte())
            Dim f As LucamFrameFormat = GetFormat(handle)
            Dim rate As Single = GetFrameRate(handle)
            Dim frameSize As Integer = PixelCount(f) * If(f.PixelFormat = LucamPixelFormat.PF_16, 2, 1)
            If buffer Is Nothing OrElse buffer.Length < CLng(frameSize) * count Then
                Throw New LucamException(LucamError.BUFFER_TOO_SMALL, "The buffer is too small for " & count & " frames")
            End If
            For n As Integer = 0 To count - 1
                Thread.Sleep(CInt(1000 / rate))
                FillFrame(buffer, n * frameSize, frameSize, n + 1)
            Next
        End Sub

        Private Shared Sub CheckHandle(ByVal handle As IntPtr)
            SyncLock sync
                If Not openHandles.Contains(handle) Then Throw New LucamException(LucamError.INVALID_HANDLE, "No open camera has this handle")
            End SyncLock
        End Sub

        Private Shared Function PixelCount(ByVal f As LucamFrameFormat) As Integer
            Return (f.Width \ f.SubSampleX) * (f.Height \ f.SubSampleY)
        End Function

        Private Shared Sub FillFrame(ByVal buffer As Byte(), ByVal offset As Integer, ByVal length As Integer, ByVal number As Integer)
            For i As Integer = 0 To length - 1
                buffer(offset + i) = CByte((number + i) And &HFF)
            Next
        End Sub

        Private Shared Sub StopStream()
            Dim running As Thread
            SyncLock sync
                running = streamThread
                streamThread = Nothing
            End SyncLock
            If running Is Nothing Then Return
            stopSignal.Set()
            running.Join()
        End Sub

        ''' <summary>
        ''' Every 1/rate seconds makes an RGB24 frame and hands it to every registered callback.
        ''' </summary>
        Private Shared Sub Stream()
            Dim f As LucamFrameFormat
            Dim rate As Single
            SyncLock sync
                f = format
                rate = frameRate
            End SyncLock
            Dim frame(PixelCount(f) * 3 - 1) As Byte
            Dim number As Integer = 0
            Do While Not stopSignal.WaitOne(CInt(1000 / rate))
                number += 1
                FillFrame(frame, 0, frame.Length, number)
                Dim receivers As List(Of Tuple(Of LucamRgbPreviewCallback, IntPtr))
                SyncLock sync
                    receivers = New List(Of Tuple(Of LucamRgbPreviewCallback, IntPtr))(callbacks.Values)
                End SyncLock
                Dim pinned As GCHandle = GCHandle.Alloc(frame, GCHandleType.Pinned)
                Try
                    For Each receiver In receivers
                        receiver.Item1.Invoke(receiver.Item2, pinned.AddrOfPinnedObject(), frame.Length, 0)
                    Next
                Finally
                    pinned.Free()
                End Try
            Loop
        End Sub

    End Class

End Namespace
