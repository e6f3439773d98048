Imports System.Threading

Imports Lumenera.USB.dll
Imports Lumenera.USB

''' <summary>
''' Camera class to properly manipulate the camera
''' </summary>

Public Class Camera
    Implements IDisposable

#Region "Variables"

    ' camera handle
    Private cameraHandle As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Camera index handed to CameraOpen when Connect runs.
    ''' </summary>
    Private index As Integer = 0

    ' streaming status
    Private streaming As Boolean = False

    ' frame counter
    Private frameCounter As UInt64 = 0
    ''' <summary>
    ''' A value of -1 means no callback is registered.
    ''' </summary>
    Private callbackId As Integer = -1
    Private callbackRGB As Integer = -1

    ' callback function
    Private callback As LucamRgbPreviewCallback = Nothing

    ' thread for take video
    Private captureThread As Thread = Nothing

    ' takeVideoObject
    Private takevideoObject As threadTakeVideo = Nothing


#End Region

#Region "Property"

    ''' <summary>
    ''' Reports false when no capture has been set up.
    ''' </summary>
    Public ReadOnly Property IsErrorCapture As Boolean
        Get
            If Not (takevideoObject Is Nothing) Then Return takevideoObject.IsError()
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Returns a new empty exception when no capture has been set up, so callers never receive
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property ErrorCapture As LucamException
        Get
            If Not (takevideoObject Is Nothing) Then Return takevideoObject.LastError
            Return New LucamException()
        End Get
    End Property

    Public ReadOnly Property hCam As IntPtr
        Get
            Return cameraHandle
        End Get
    End Property

    Public Property FrameCount As UInt64
        Get
            Return frameCounter
        End Get
        Set(ByVal value As UInt64)
            frameCounter = value
        End Set
    End Property

#End Region

#Region "Constructor and destructor"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal idx As Integer)
        index = idx
    End Sub

    '*************************************************************************'
    '* Dispose():      Dispose and call GC.SupressFinalize(this)             *'
    '*                 The Dispose pattern allows your object to be cleaned  *'
    '*                 when it’s explicitly disposed or when an eventual     *'
    '*                 finalizer runs.                                       *'
    '* Dispose(bool):  Bool disposing must be true if object is being        *'
    '*                 Dispose()'ed and false if object is being finalized   *'
    '*                                                                       *'
    '*************************************************************************'
    Protected disposed As Boolean = False

    '*************************************************************************'
    '* Dispose(bool):  Thsi method actually disposes and cleans up an object.* '
    '*                 When called from Dispose(), called from Dispose() or  *'
    '*                 from 'within' the finalizer, disposing==true.         *'
    '*                 When called from within the GC, finalizing==false     *'
    '*                                                                       *'
    '*    CleanThreads should be called BEFORE Join()'ing on any threads     *'
    '*************************************************************************'
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' A second call does nothing, and the capture thread is joined only once.
        If Not Me.disposed Then

            ' If disposing equals true, dispose all managed  
            ' and unmanaged resources. 

            If disposing Then
                ' Dispose managed resources.
                ' Free unmanaged resources.
                cleanThreads()
            End If

            ' Note disposing has been done. 
        End If
        disposed = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Interface"

    Public Function Connect() As IntPtr
        Try
            ' Stores the handle so that IsConnected and every other call use it.
            cameraHandle = api.CameraOpen(index)
            Return hCam
        Catch ex As LucamException
            Throw ex
        End Try
    End Function

    Public Sub Disconnect()
        Try
            api.CameraClose(hCam)
            cameraHandle = IntPtr.Zero
        Catch ex As LucamException
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Checks only that a handle was stored, not that the device still responds.
    ''' </summary>
    Public Function IsConnected() As Boolean
        If cameraHandle <> IntPtr.Zero Then Return True
        Return False
    End Function

    Public Sub StartStreaming(ByVal windows As IntPtr)
        Try
            ' The callback is registered before streaming starts, and its id is kept so
            ' StopStreaming and UnregisterCounterRefresh can remove it.
            callbackRGB = api.AddRgbPreviewCallback(hCam, callback, IntPtr.Zero, LucamPixelFormat.PF_24)
            api.StreamVideoControl(hCam, LucamStreamMode.START_DISPLAY, windows)
            api.DisplayPutMessageDrain(hCam, windows)
            streaming = True
        Catch ex As LucamException
            ' If starting fails partway, the callback registration is removed so it does not
            ' outlive the failed start.
            If callbackRGB <> -1 Then
                api.RemoveRgbPreviewCallback(hCam, callbackRGB)
                callbackRGB = -1
            End If
            Throw ex
        End Try
    End Sub


    Public Sub StopStreaming(ByVal windows As IntPtr)
        Try
            ' Streaming is stopped before the callback is removed.
            api.StreamVideoControl(hCam, LucamStreamMode.STOP_STREAMING, windows)
            If callbackRGB <> -1 Then
                api.RemoveRgbPreviewCallback(hCam, callbackRGB)
                callbackRGB = -1
            End If
            streaming = False
        Catch ex As LucamException
            ' The callback is removed even when stopping fails, and the id is reset to -1 so it is
            ' not removed twice.
            If callbackRGB <> -1 Then
                api.RemoveRgbPreviewCallback(hCam, callbackRGB)
                callbackRGB = -1
            End If
            Throw ex
        End Try
    End Sub

    Public Sub GetFormat(ByRef x As Integer, ByRef y As Integer, ByRef width As Integer, ByRef height As Integer, ByRef sampling As Integer, ByRef binning As Boolean, ByRef is16bit As Boolean)
        Try
            Dim f As LucamFrameFormat
            f = api.GetFormat(hCam)
            x = f.X
            y = f.Y
            width = f.Width
            height = f.Height
            ' The larger axis is reported, for example X=2 and Y=1 gives 2. SetFormat writes one
            ' value to both axes.
            sampling = Math.Max(f.SubSampleX, f.SubSampleY)
            If ((f.FlagsX Or f.FlagsY) And LucamFrameFormatFlag.SUB_SAMPLES_AVERAGED) <> 0 Then
                binning = True
            Else
                binning = False
            End If
            ' Covers both 16-bit mono (PF_16) and 48-bit color (PF_48).
            If f.PixelFormat = LucamPixelFormat.PF_16 Or f.PixelFormat = LucamPixelFormat.PF_48 Then
                is16bit = True
            Else
                is16bit = False
            End If
        Catch ex As LucamException
            Throw ex
        End Try
    End Sub

    Public Function GetFrameRate() As Single
        Try
            Return api.GetFrameRate(hCam)
        Catch ex As LucamException
            Throw ex
        End Try
    End Function

    Public Sub SetFormat(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal sampling As Integer, ByVal binning As Boolean, ByVal is16bit As Boolean)
        Dim f As New LucamFrameFormat()
        Try
            ' Starts at 8 bit and switches to PF_16 only when is16bit is set. A 48-bit format is
            ' never written.
            f = New LucamFrameFormat(x, y, width, height, LucamPixelFormat.PF_8)
            f.SubSampleX = sampling
            f.SubSampleY = sampling
            If binning Then
                f.FlagsY = LucamFrameFormatFlag.SUB_SAMPLES_AVERAGED
                f.FlagsX = LucamFrameFormatFlag.SUB_SAMPLES_AVERAGED
            Else
                f.FlagsX = 0
                f.FlagsY = 0
            End If
            If is16bit Then
                f.PixelFormat = LucamPixelFormat.PF_16
            End If
            ' Passes the current frame rate so that a format change keeps the rate.
            api.SetFormat(hCam, f, GetFrameRate())
        Catch ex As LucamException
            Throw ex
        End Try
    End Sub

    Public Sub SetFrameRate(ByVal speed As Single)
        Try
            api.SetFrameRate(hCam, speed)
        Catch ex As LucamException
            Throw ex
        End Try
    End Sub

#End Region

#Region "Criticals sections"

    Public Sub RegisterCounterRefresh(ByVal rf As LucamRgbPreviewCallback)
        Try
            ' Also removes the active preview registration, so the new callback is used from the
            ' next StartStreaming.
            If Not (callback Is Nothing) Then UnregisterCounterRefresh()
            callback = rf
        Catch exp As LucamException
            Throw exp
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when no callback is held. The callback is cleared even if no preview
    ''' registration exists.
    ''' </summary>
    Public Sub UnregisterCounterRefresh()
        If Not (callback Is Nothing) Then
            If callbackRGB <> -1 Then
                api.RemoveRgbPreviewCallback(hCam, callbackRGB)
                callbackRGB = -1
            End If
            callback = Nothing
        End If
    End Sub

    Public Sub FrameCounterInc()
        frameCounter += 1
    End Sub

    Public Sub FrameCounterReset()
        frameCounter = 0
    End Sub

#End Region

#Region "Thread"

    ''' <summary>
    ''' Waits for any earlier capture, then grabs nbFrame frames into buffer on captureThread and
    ''' returns at once; cb runs on that thread when the grab is over.
    ''' </summary>
    Public Sub GrabFrame(ByVal nbFrame As Integer, ByRef buffer() As Byte, ByVal cb As CaptureCallback)
        cleanThreads()
        takevideoObject = New threadTakeVideo(Me, nbFrame, buffer, cb)
        captureThread = New Thread(AddressOf takevideoObject.ThreadRun)
        ' A grab into memory does not keep the program running once its window is closed.
        captureThread.IsBackground = True
        captureThread.Start()
    End Sub

    ''' <summary>
    ''' Blocks until the capture thread finishes. Clearing the capture object afterwards also
    ''' discards its error, so IsErrorCapture then returns False.
    ''' </summary>
    Public Sub cleanThreads()
        If Not (captureThread Is Nothing) Then
            captureThread.Join()
            captureThread = Nothing
            takevideoObject = Nothing
        End If
    End Sub

#End Region


End Class
