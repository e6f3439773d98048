Imports Lumenera.USB
Imports Lumenera.USB.dll

''' <summary>
''' Called on the capture thread when the grab of the frames is over.
''' </summary>
Public Delegate Sub CaptureCallback()

''' <summary>
''' Class to made threading with TakeVideo function of lucamera library
''' </summary>
Public Class threadTakeVideo
    Private targetCamera As Camera = Nothing
    Private nbFrame As Integer = 0
    Private im() As Byte = Nothing

    ' delegate callback function
    Private cb As CaptureCallback = Nothing

    ''' <summary>
    ''' Replaced only when TakeVideo throws. IsError compares its code with SUCCESS.
    ''' </summary>
    Private tryError As New LucamException()

    Public ReadOnly Property LastError As LucamException
        Get
            Return tryError
        End Get
    End Property

    ''' <summary>
    ''' The field holds the caller's array, not a copy.
    ''' </summary>
    Public Sub New(ByRef cam As Camera, ByVal number As Integer, ByRef images() As Byte, ByVal callback As CaptureCallback)
        targetCamera = cam
        nbFrame = number
        im = images
        cb = callback
    End Sub

    ''' <summary>
    ''' fonction to run in thread context
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ThreadRun()
        ' Blocks until TakeVideo returns or fails. The callback runs afterwards on this thread in
        ' both cases.
        Try
            api.TakeVideo(targetCamera.hCam, nbFrame, im)
        Catch ex As LucamException
            tryError = ex
        End Try

        ' for updating status control on the main window
        If Not (cb Is Nothing) Then cb()
    End Sub

    Public Function IsError() As Boolean
        If tryError.lucamError <> LucamError.SUCCESS Then Return True
        Return False
    End Function

End Class
