' Part of the stand-in for the camera maker's .NET camera API (see README): the structures, enums
' and exception that Form1 names without "dll.".

''' <summary>A frame's position, size, binning, subsampling and pixel format.</summary>
Public Structure LucamFrameFormat
    Public X As Integer
    Public Y As Integer
    Public Width As Integer
    Public Height As Integer
    Public BinningX As Short
    Public BinningY As Short
    Public FlagsX As Integer
    Public FlagsY As Integer
    Public SubSampleX As Integer
    Public SubSampleY As Integer
    Public PixelFormat As dll.LucamPixelFormat
End Structure

''' <summary>The settings of a snapshot or of fast frames: the frame format, exposure and gains.</summary>
Public Structure LucamSnapshot
    Public Format As LucamFrameFormat
    Public Exposure As Single
    Public Gain As Single
    Public GainRed As Single
    Public GainBlue As Single
    Public GainGrn1 As Single
    Public GainGrn2 As Single
    Public ExposureDelay As Single
    Public flReserved1 As Single
    Public flReserved2 As Single
    Public ShutterType As LucamShutterType
    Public StrobeDelay As Single
    Public Timeout As Single
    Public ulReserved2 As Integer
    Public UseHwTrigger As Boolean
    Public StrobeFlags As Integer
End Structure

Public Enum LucamProperty
    Exposure
    Gain
    ColorFormat
    BlueGain
    RedGain
    Green1Gain
    Green2Gain
End Enum

Public Enum LucamShutterType
    GlobalShutter
End Enum

''' <summary>What a camera's last failed call went wrong on.</summary>
Public Enum LucamError
    NoError
    InvalidHandle
    InvalidFormat
    NotInFastFrames
    BufferTooSmall
    NotSupported
    CannotWrite
End Enum

Public Class LucamException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
