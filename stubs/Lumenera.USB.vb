' Stand-in for the camera vendor's .NET assembly (namespace Lumenera.USB), which is not to be had.
' It holds only the types TakeVideoEx uses; the simulated camera itself is in api.vb.

<Flags()>
Public Enum LucamFrameFormatFlag
    SUB_SAMPLES_AVERAGED = &H1
End Enum

Public Enum LucamPixelFormat
    PF_8
    PF_16
    PF_24
    PF_48
End Enum

Public Enum LucamStreamMode
    STOP_STREAMING
    START_DISPLAY
End Enum

Public Enum LucamError
    SUCCESS
    NO_CAMERA
    INVALID_HANDLE
    INVALID_FORMAT
    INVALID_FRAME_RATE
    BUFFER_TOO_SMALL
End Enum

Public Class LucamException
    Inherits Exception

    Private ReadOnly code As LucamError

    Public Sub New()
        Me.New(LucamError.SUCCESS, "Success")
    End Sub

    Public Sub New(ByVal code As LucamError, ByVal message As String)
        MyBase.New(message)
        Me.code = code
    End Sub

    Public ReadOnly Property lucamError As LucamError
        Get
            Return code
        End Get
    End Property
End Class

Public Structure LucamFrameFormat
    Public X As Integer
    Public Y As Integer
    Public Width As Integer
    Public Height As Integer
    Public SubSampleX As Integer
    Public SubSampleY As Integer
    Public FlagsX As LucamFrameFormatFlag
    Public FlagsY As LucamFrameFormatFlag
    Public PixelFormat As LucamPixelFormat

    Public Sub New(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal pixelFormat As LucamPixelFormat)
        Me.X = x
        Me.Y = y
        Me.Width = width
        Me.Height = height
        Me.SubSampleX = 1
        Me.SubSampleY = 1
        Me.PixelFormat = pixelFormat
    End Sub
End Structure

Public Delegate Sub LucamRgbPreviewCallback(ByVal context As IntPtr, ByVal data As IntPtr, ByVal size As Integer, ByVal notused As UInteger)
