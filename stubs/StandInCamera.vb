' Stand-in for the camera devices, part of the camera API replacement in stubs/ (see README).
' Two cameras are attached: 1 is 8-bit monochrome, 2 is 16-bit colour behind an RGGB Bayer
' mosaic. Their frames are synthetic: a colour gradient that moves with every frame taken.

Friend Class StandInCamera
    Friend ReadOnly PixelFormat As dll.LucamPixelFormat
    Friend ReadOnly MaxResolution As Size
    Friend ReadOnly FrameRate As Single
    Friend ReadOnly Properties As New Dictionary(Of LucamProperty, Single)
    Friend ReadOnly IsColour As Boolean
    Friend FastFrames As LucamFrameFormat? '// set while in fast frames mode
    Friend FramesTaken As Integer
    Friend LastError As LucamError

    ''' <summary>The camera attached under this number, or Nothing.</summary>
    Friend Shared Function Attach(ByVal number As Integer) As StandInCamera
        Select Case number
            Case 1 : Return New StandInCamera(dll.LucamPixelFormat.Mono8, New Size(642, 482), 30.0F, 0, {10.0F, 1.0F, 1.0F, 1.0F, 1.0F, 1.0F})
            Case 2 : Return New StandInCamera(dll.LucamPixelFormat.Gray16, New Size(322, 242), 60.0F, 8, {20.0F, 2.0F, 1.5F, 1.2F, 1.0F, 1.0F})
            Case Else : Return Nothing
        End Select
    End Function

    ''' <param name="values">Exposure, Gain, BlueGain, RedGain, Green1Gain, Green2Gain.</param>
    Private Sub New(ByVal format As dll.LucamPixelFormat, ByVal max As Size, ByVal rate As Single, ByVal colorFormat As Integer, ByVal values() As Single)
        PixelFormat = format
        MaxResolution = max
        FrameRate = rate
        Properties(LucamProperty.ColorFormat) = colorFormat
        IsColour = colorFormat <> 0
        Dim names() As LucamProperty = {LucamProperty.Exposure, LucamProperty.Gain, LucamProperty.BlueGain, LucamProperty.RedGain, LucamProperty.Green1Gain, LucamProperty.Green2Gain}
        For i As Integer = 0 To names.Length - 1
            Properties(names(i)) = values(i)
        Next
    End Sub

    ''' <summary>Fills the buffer with the next frame of the fast frames format, low byte first.</summary>
    Friend Sub TakeFrame(ByVal buffer() As Byte)
        Dim f As LucamFrameFormat = FastFrames.Value
        Dim w As Integer = f.Width \ f.SubSampleX, h As Integer = f.Height \ f.SubSampleY
        Dim bytes As Integer = dll.BytesPerPixel(PixelFormat)
        For y As Integer = 0 To h - 1
            For x As Integer = 0 To w - 1
                Dim red As Integer = (x * 256 \ w + FramesTaken * 8) Mod 256
                Dim green As Integer = y * 256 \ h
                Dim value As Integer
                If Not IsColour Then
                    value = (red + green) \ 2
                Else '// the colour of this pixel's place in the RGGB mosaic
                    value = {red, green, 255 - red}((x And 1) + (y And 1))
                End If
                Dim i As Integer = (y * w + x) * bytes
                buffer(i) = CByte(value)
                If bytes = 2 Then buffer(i + 1) = CByte(value) '// 16 bits: value * 257
            Next
        Next
        FramesTaken += 1
    End Sub
End Class
