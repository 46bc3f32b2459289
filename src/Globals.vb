''' <summary>
''' Shared state of the capture test: the raw frame buffer that Form1 sizes with ReDim and the
''' millisecond tick count that times the fast frames.
''' </summary>
Module Globals
    Public g_RawFrame() As Byte

    Public Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function
End Module
