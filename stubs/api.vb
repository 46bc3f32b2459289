' Part of the stand-in for the camera maker's .NET camera API (see README): the class whose
' shared methods throw LucamException on failure. It keeps the open handles of the stand-in
' cameras in StandInCamera.vb.

Public Class api
    Private Shared ReadOnly s_open As New Dictionary(Of IntPtr, StandInCamera)
    Private Shared s_lastHandle As Integer

    ''' <summary>The camera open under this handle, or Nothing.</summary>
    Friend Shared Function Find(ByVal hCamera As IntPtr) As StandInCamera
        Dim camera As StandInCamera = Nothing
        s_open.TryGetValue(hCamera, camera)
        Return camera
    End Function

    Private Shared Function Camera(ByVal hCamera As IntPtr) As StandInCamera
        Dim found As StandInCamera = Find(hCamera)
        If found Is Nothing Then Throw New LucamException("No camera is open under this handle.")
        Return found
    End Function

    ''' <returns>IntPtr.Zero when no camera is attached under that number.</returns>
    Public Shared Function CameraOpen(ByVal number As Integer) As IntPtr
        Dim attached As StandInCamera = StandInCamera.Attach(number)
        If attached Is Nothing Then Return IntPtr.Zero
        s_lastHandle += 1
        s_open.Add(New IntPtr(s_lastHandle), attached)
        Return New IntPtr(s_lastHandle)
    End Function

    Public Shared Sub CameraClose(ByVal hCamera As IntPtr)
        Camera(hCamera)
        s_open.Remove(hCamera)
    End Sub

    ''' <summary>The camera's default format: its whole sensor, no binning or subsampling.</summary>
    Public Shared Function GetFormat(ByVal hCamera As IntPtr) As LucamFrameFormat
        Dim found As StandInCamera = Camera(hCamera)
        Dim format As LucamFrameFormat
        format.Width = found.MaxResolution.Width
        format.Height = found.MaxResolution.Height
        format.BinningX = 1
        format.BinningY = 1
        format.SubSampleX = 1
        format.SubSampleY = 1
        format.PixelFormat = found.PixelFormat
        Return format
    End Function

    Public Shared Function GetFrameRate(ByVal hCamera As IntPtr) As Single
        Return Camera(hCamera).FrameRate
    End Function

    Public Shared Function GetProperty(ByVal hCamera As IntPtr, ByVal prop As LucamProperty) As Single
        Return Camera(hCamera).Properties(prop)
    End Function

    Public Shared Function GetMaxResolution(ByVal hCamera As IntPtr) As Size
        Return Camera(hCamera).MaxResolution
    End Function

    ''' <summary>Enters fast frames mode with the snapshot's format, when the camera can take it.</summary>
    Public Shared Sub EnableFastFrames(ByVal hCamera As IntPtr, ByVal settings As LucamSnapshot)
        Dim found As StandInCamera = Camera(hCamera)
        Dim f As LucamFrameFormat = settings.Format
        If f.PixelFormat <> found.PixelFormat OrElse f.BinningX <> 1 OrElse f.BinningY <> 1 OrElse
           f.SubSampleX < 1 OrElse f.SubSampleY < 1 OrElse f.Width < 1 OrElse f.Height < 1 OrElse f.X < 0 OrElse f.Y < 0 OrElse
           f.X + f.Width > found.MaxResolution.Width OrElse f.Y + f.Height > found.MaxResolution.Height Then
            found.LastError = LucamError.InvalidFormat
            Throw New LucamException("The frame format does not fit this camera.")
        End If
        found.FastFrames = f
    End Sub

    Public Shared Sub DisableFastFrames(ByVal hCamera As IntPtr)
        Camera(hCamera).FastFrames = Nothing
    End Sub
End Class
