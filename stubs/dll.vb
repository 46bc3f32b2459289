' Part of the stand-in for the camera maker's .NET camera API (see README): the class of shared
' functions that return False on failure and leave the reason as the camera's last error, and
' the types Form1 names through "dll.".

Public Class dll
    Public Enum LucamPixelFormat
        Mono8
        Gray16
        Rgb24
        Rgb48
    End Enum

    Public Enum LucamDemosaicMethod
        Quadratic
    End Enum

    Public Enum LucamCorrectionMatrix
        sRGB
    End Enum

    Public Enum LucamFrameFormatFlag
        BinSum = 1
    End Enum

    ''' <summary>How a colour frame is demosaiced and corrected; the stand-in takes both as given.</summary>
    Public Structure LucamConversion
        Public DemosaicMethod As LucamDemosaicMethod
        Public CorrectionMatrix As LucamCorrectionMatrix
    End Structure

    Friend Shared Function BytesPerPixel(ByVal format As LucamPixelFormat) As Integer
        Return {1, 2, 3, 6}(format)
    End Function

    ''' <summary>Leaves the reason as the last error of the camera under the handle, if one is open; returns False.</summary>
    Private Shared Function Fail(ByVal hCamera As IntPtr, ByVal reason As LucamError) As Boolean
        Dim camera As StandInCamera = api.Find(hCamera)
        If camera IsNot Nothing Then camera.LastError = reason
        Return False
    End Function

    Public Shared Function LucamGetLastErrorForCamera(ByVal hCamera As IntPtr) As LucamError
        Dim camera As StandInCamera = api.Find(hCamera)
        If camera Is Nothing Then Return LucamError.InvalidHandle
        Return camera.LastError
    End Function

    Public Shared Function LucamTakeFastFrame(ByVal hCamera As IntPtr, ByVal pData() As Byte) As Boolean
        Dim camera As StandInCamera = api.Find(hCamera)
        If camera Is Nothing Then Return False
        If Not camera.FastFrames.HasValue Then Return Fail(hCamera, LucamError.NotInFastFrames)
        Dim f As LucamFrameFormat = camera.FastFrames.Value
        If pData Is Nothing OrElse pData.Length < (f.Width \ f.SubSampleX) * (f.Height \ f.SubSampleY) * BytesPerPixel(camera.PixelFormat) Then
            Return Fail(hCamera, LucamError.BufferTooSmall)
        End If
        camera.TakeFrame(pData)
        Return True
    End Function

    ''' <summary>Writes the width x height pixels of pData: raw by a .raw name, a 24-bit bitmap by a .bmp name.</summary>
    Public Shared Function LucamSaveImageEx(ByVal hCamera As IntPtr, ByVal width As Integer, ByVal height As Integer, ByVal pixelFormat As LucamPixelFormat, ByVal pData() As Byte, ByVal fileName As String) As Boolean
        If api.Find(hCamera) Is Nothing Then Return False
        Dim size As Integer = width * height * BytesPerPixel(pixelFormat)
        If pData Is Nothing OrElse pData.Length < size Then Return Fail(hCamera, LucamError.BufferTooSmall)
        Dim extension As String = Path.GetExtension(fileName).ToLowerInvariant()
        Dim bitmap As Boolean = extension = ".bmp" AndAlso (pixelFormat = LucamPixelFormat.Rgb24 OrElse pixelFormat = LucamPixelFormat.Rgb48)
        If Not bitmap AndAlso extension <> ".raw" Then Return Fail(hCamera, LucamError.NotSupported)
        Try
            Using output As New FileStream(fileName, FileMode.Create)
                If bitmap Then
                    WriteBitmap(output, width, height, BytesPerPixel(pixelFormat) \ 3, pData)
                Else
                    output.Write(pData, 0, size)
                End If
            End Using
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            Return Fail(hCamera, LucamError.CannotWrite)
        End Try
        Return True
    End Function

    ''' <summary>A bottom-up 24-bit bitmap of RGB pixels of one or two bytes a channel (low byte first).</summary>
    Private Shared Sub WriteBitmap(ByVal output As Stream, ByVal width As Integer, ByVal height As Integer, ByVal channelBytes As Integer, ByVal pData() As Byte)
        Dim stride As Integer = (width * 3 + 3) And Not 3
        Dim writer As New BinaryWriter(output)
        writer.Write(New Byte() {66, 77}) '// "BM"
        writer.Write(54 + stride * height)
        writer.Write(0)
        writer.Write(54)
        writer.Write(40)
        writer.Write(width)
        writer.Write(height)
        writer.Write(CShort(1))
        writer.Write(CShort(24))
        writer.Write(0)
        writer.Write(stride * height)
        writer.Write(2835)
        writer.Write(2835)
        writer.Write(0)
        writer.Write(0)
        Dim row(stride - 1) As Byte
        For y As Integer = height - 1 To 0 Step -1
            For x As Integer = 0 To width - 1
                Dim red As Integer = (y * width + x) * 3 * channelBytes + channelBytes - 1 '// the high byte
                row(x * 3) = pData(red + 2 * channelBytes)
                row(x * 3 + 1) = pData(red + channelBytes)
                row(x * 3 + 2) = pData(red)
            Next
            writer.Write(row)
        Next
        writer.Flush()
    End Sub

    Public Shared Function LucamConvertFrameToRgb24(ByVal hCamera As IntPtr, ByVal pDest() As Byte, ByVal pSrc() As Byte, ByVal width As Integer, ByVal height As Integer, ByVal pixelFormat As LucamPixelFormat, ByRef conversion As LucamConversion) As Boolean
        Return ConvertToRgb(hCamera, pDest, pSrc, width, height, pixelFormat, 1)
    End Function

    Public Shared Function LucamConvertFrameToRgb48(ByVal hCamera As IntPtr, ByVal pDest() As Byte, ByVal pSrc() As Byte, ByVal width As Integer, ByVal height As Integer, ByVal pixelFormat As LucamPixelFormat, ByRef conversion As LucamConversion) As Boolean
        Return ConvertToRgb(hCamera, pDest, pSrc, width, height, pixelFormat, 2)
    End Function

    ''' <summary>
    ''' Turns a Mono8 or Gray16 frame into RGB of one or two bytes a channel. A monochrome camera's
    ''' value goes into R, G and B; a colour camera's RGGB mosaic is demosaiced by taking, for each
    ''' pixel, the red, green and blue of its own 2x2 cell, green from its own row.
    ''' </summary>
    Private Shared Function ConvertToRgb(ByVal hCamera As IntPtr, ByVal pDest() As Byte, ByVal pSrc() As Byte, ByVal width As Integer, ByVal height As Integer, ByVal pixelFormat As LucamPixelFormat, ByVal channelBytes As Integer) As Boolean
        Dim camera As StandInCamera = api.Find(hCamera)
        If camera Is Nothing Then Return False
        If pixelFormat <> LucamPixelFormat.Mono8 AndAlso pixelFormat <> LucamPixelFormat.Gray16 Then Return Fail(hCamera, LucamError.NotSupported)
        Dim srcBytes As Integer = BytesPerPixel(pixelFormat)
        If pSrc Is Nothing OrElse pDest Is Nothing OrElse pSrc.Length < width * height * srcBytes OrElse pDest.Length < width * height * 3 * channelBytes Then
            Return Fail(hCamera, LucamError.BufferTooSmall)
        End If
        '// the 16-bit value of the source pixel at (x, y)
        Dim pixel As Func(Of Integer, Integer, Integer) =
            Function(x, y)
                Dim i As Integer = (y * width + x) * srcBytes
                Return If(srcBytes = 1, pSrc(i) * 257, pSrc(i) Or (CInt(pSrc(i + 1)) << 8))
            End Function
        Dim rgb(2) As Integer
        For y As Integer = 0 To height - 1
            For x As Integer = 0 To width - 1
                If camera.IsColour Then
                    Dim x0 As Integer = x And Not 1, y0 As Integer = y And Not 1
                    Dim x1 As Integer = Math.Min(x0 + 1, width - 1), y1 As Integer = Math.Min(y0 + 1, height - 1)
                    rgb(0) = pixel(x0, y0)
                    rgb(1) = If((y And 1) = 0, pixel(x1, y), pixel(x0, y))
                    rgb(2) = pixel(x1, y1)
                Else
                    rgb(0) = pixel(x, y)
                    rgb(1) = rgb(0)
                    rgb(2) = rgb(0)
                End If
                For c As Integer = 0 To 2
                    Dim o As Integer = ((y * width + x) * 3 + c) * channelBytes
                    If channelBytes = 1 Then
                        pDest(o) = CByte(rgb(c) >> 8)
                    Else
                        pDest(o) = CByte(rgb(c) And 255)
                        pDest(o + 1) = CByte(rgb(c) >> 8)
                    End If
                Next
            Next
        Next
        Return True
    End Function
End Class
