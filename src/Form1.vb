Option Explicit On
Imports System.IO
Imports Lumenera.USB
Imports Lumenera.USB.dll

Friend Class Form1
#Region "Initialization"
    Inherits System.Windows.Forms.Form

    Private m_lCamera As Integer
    Private m_bConnected As Boolean
    Private m_bRunning As Boolean
    Private m_hCamera As IntPtr '// camera handle

    Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        m_lCamera = -1
        m_bConnected = False
        m_bRunning = False
        m_hCamera = IntPtr.Zero
        LabelCaptureTimeValue.Text = ""
        LabelFpsValue.Text = ""
        LabelAvgCaptureValue.Text = ""

    End Sub

    ''' <summary>
    ''' Called once from Dispose. It closes the camera only if one is open, then returns the
    ''' controls to their disconnected state.
    ''' </summary>
    Private Sub Form1_Terminate()
        If m_bConnected = True Then
            Try
                api.CameraClose(m_hCamera)

            Catch lucamEx As LucamException
                MsgBox(String.Format("Failed to close connection to camera.\n{0} \n{1}", lucamEx.Message, lucamEx.InnerException))
            End Try
        End If
        m_hCamera = IntPtr.Zero
        m_bConnected = False
        TextCamera.Enabled = True
        CommandConnect.Text = "Connect"
        CommandStart.Enabled = False

    End Sub

#End Region

#Region "Form Controls"
    ''' <summary>
    ''' Non-numeric text in the camera box selects no camera, so opening it fails.
    ''' </summary>
    Private Sub CommandConnect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandConnect.Click
        If m_bConnected = False Then
            '// Get the camera number
            Try
                m_lCamera = CInt(TextCamera.Text)
            Catch
                m_lCamera = -1
            End Try

            '// Open a connection to the selected camera
            m_hCamera = api.CameraOpen(m_lCamera)

            '// Check if the camera successfully opened
            If m_hCamera = IntPtr.Zero Then
                ' -1 marks that no camera is selected, matching the value set in Form1_Load.
                m_lCamera = -1
                m_bConnected = False
                MsgBox("Failed to open camera. Make sure you have provided a valid camera number.")
            Else
                m_bConnected = True
                TextCamera.Enabled = False
                CommandConnect.Text = "Disconnect"
                CommandStart.Enabled = True
                TextFrames.Enabled = True
            End If
        Else

            If (m_bRunning = True) Then
                Dim response As MsgBoxResult = MsgBox("Fast frames test is still running. Do you want to stop it?", MsgBoxStyle.YesNo)
                If response = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
            Try
                api.CameraClose(m_hCamera)
            Catch
                MsgBox("Failed to close connection to camera.")
            End Try
            ' The handle and connection state are cleared even when CameraClose throws, so a
            ' failed close still leaves the form disconnected.
            m_hCamera = IntPtr.Zero
            m_bConnected = False
            TextCamera.Enabled = True
            CommandConnect.Text = "Connect"
            CommandStart.Enabled = False
            TextFrames.Enabled = False
        End If

    End Sub

    Private Sub CommandStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandStart.Click
        Dim sDirPath As String = ".\imageGrabbing\"
        Dim sImageTitle As String = "rawImage"
        Dim lImageNum As Integer
        Dim sFile As String
        Dim bBuf() As Byte '// data buffer
        Dim lNumImages As Integer
        Dim bConvertedBuf() As Byte '// handle to 24 bit data that will be displayed
        Dim lSize As Integer '// size of the data buffer
        Dim lTimeBeforeImage As Integer, lTimeAfterImage As Integer, lTimeStart As Integer, lTimeEnd As Integer, lTimePrev As Integer
        Dim dbImageTime As Double, dbFPS As Double, dbAvgImageTime As Double, dbTotalCapTime As Double
        Dim conv As dll.LucamConversion
        Dim sConvertedImageTitle As String = "image"
        Dim shutterFlag As Integer
        Dim camFrameFormat As LucamSnapshot '// Setting up your LucamSnapShot structure before calling the LucamTakeVideo() function, or LucamTakeFastFrame() function
        Dim frameRate As Single
        Dim captureInfo As Size
        Dim binningFactor As Integer
        Dim curCursor As Cursor

        '// show the mouse pointer as the busy cursor while capturing images
        curCursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        '// See how many images the user wants to capture
        Try
            lNumImages = CInt(TextFrames.Text)
        Catch
            lNumImages = 0
        End Try
        If (lNumImages <= 0) Then '// Check if frame wanted is valid
            Me.Cursor = curCursor
            MsgBox("Frame number provided is invalid. It should be > 0.")
            Exit Sub
        End If

        '// Get the frame format
        Try
            ' Only PixelFormat and the SubSample fields of this format are kept. Width, Height, X,
            ' Y, binning and flags are overwritten further down.
            camFrameFormat.Format = api.GetFormat(m_hCamera)
            frameRate = api.GetFrameRate(m_hCamera)
        Catch
            Me.Cursor = curCursor
            MsgBox("Failed to query camera properties. Test not started.")
            Exit Sub
        End Try

        Try
            camFrameFormat.Exposure = api.GetProperty(m_hCamera, LucamProperty.Exposure)
        Catch
            Me.Cursor = curCursor
            MsgBox("Failed to query camera properties. Test not started.")
            Exit Sub
        End Try

        Try
            camFrameFormat.Gain = api.GetProperty(m_hCamera, LucamProperty.Gain)
        Catch
            Me.Cursor = curCursor
            MsgBox("Failed to query camera properties. Test not started.")
            Exit Sub
        End Try
        '// Set the default gain
        camFrameFormat.GainBlue = 1.0
        camFrameFormat.GainGrn1 = 1.0
        camFrameFormat.GainGrn2 = 1.0
        camFrameFormat.GainRed = 1.0

        '// Check whether the camera supports per color gain.
        Dim flags As Single
        Try
            flags = api.GetProperty(m_hCamera, LucamProperty.ColorFormat)
        Catch
            Me.Cursor = curCursor
            MsgBox("Failed to get camera colour format")
            Exit Sub
        End Try
        ' The Single is converted to Boolean, so any non-zero colour format value turns on the
        ' per-colour gain queries.
        If (flags) Then
            '// Set the default gain for red, green, and blue if the camera supports per color gain
            Try
                camFrameFormat.GainBlue = api.GetProperty(m_hCamera, LucamProperty.BlueGain)
            Catch
                MsgBox("Failed to query camera properties. Test not started.")
            End Try
            Try
                camFrameFormat.GainRed = api.GetProperty(m_hCamera, LucamProperty.RedGain)
            Catch
                MsgBox("Failed to query camera properties. Test not started.")
            End Try
            Try
                camFrameFormat.GainGrn1 = api.GetProperty(m_hCamera, LucamProperty.Green1Gain)
            Catch
                MsgBox("Failed to query camera properties. Test not started.")
            End Try
            Try
                camFrameFormat.GainGrn2 = api.GetProperty(m_hCamera, LucamProperty.Green2Gain)
            Catch
                MsgBox("Failed to query camera properties. Test not started.")
            End Try
        End If

        camFrameFormat.ExposureDelay = 0.0
        camFrameFormat.flReserved1 = 0.0
        camFrameFormat.flReserved2 = 0.0
        ' The rest of the snapshot fields are zeroed or disabled, so no exposure delay, strobe or
        ' hardware trigger is applied to the fast frames.
        camFrameFormat.ShutterType = LucamShutterType.GlobalShutter '// will default to a rolling shutter type if camera does not support global shutters
        camFrameFormat.StrobeDelay = 0.0
        camFrameFormat.Timeout = 3000.0 '// should always be 3 seconds
        camFrameFormat.ulReserved2 = 0
        camFrameFormat.UseHwTrigger = False
        camFrameFormat.StrobeFlags = 0 '//Set flags for controlling the strobe (none yet. Use this field if you need to pass information to the capture sub)

        '// Determine the maximum allowed capture size
        captureInfo = api.GetMaxResolution(m_hCamera)

        '// Create the frame format
        binningFactor = 1
        ' Integer division truncates, so the width becomes the largest multiple of 8 times the
        ' binning factor that fits the maximum. For example, 1286 \ 8 = 160, giving 1280.
        camFrameFormat.Format.Width = (captureInfo.Width \ (binningFactor * 8)) * (binningFactor * 8)
        camFrameFormat.Format.Height = (captureInfo.Height \ (binningFactor * 8)) * (binningFactor * 8)
        camFrameFormat.Format.BinningX = CShort(binningFactor)
        camFrameFormat.Format.BinningY = CShort(binningFactor)
        camFrameFormat.Format.FlagsX = 0 ' use FrameFormatFlags.BinSum for BinSum or FrameFormatFlags.BinAvg for BinAvg, pixel binning
        camFrameFormat.Format.FlagsY = 0 ' for individual bins.
        camFrameFormat.Format.X = 0
        camFrameFormat.Format.Y = 0

        '// Enable fast frames
        Try
            api.EnableFastFrames(m_hCamera, camFrameFormat)

        Catch lucamEx As LucamException
            Me.Cursor = curCursor
            MsgBox(String.Format("Failed to enter into fast frames mode. Test not started.\n{0} \n{1}", lucamEx.Message, lucamEx.InnerException))
            Exit Sub
        End Try

        '// Setup information for frames to be captured
        lSize = CInt(camFrameFormat.Format.Width / camFrameFormat.Format.SubSampleX) * CInt(camFrameFormat.Format.Height / camFrameFormat.Format.SubSampleY)
        If camFrameFormat.Format.PixelFormat = LucamPixelFormat.Gray16 Then
            lSize = lSize * 2
        End If
        ' ReDim takes an upper bound, so the buffer holds lSize + 1 bytes.
        ReDim Globals.g_RawFrame(lSize)

        '// Update display
        LabelCaptureTimeValue.Text = "---"
        LabelFpsValue.Text = "---"
        LabelAvgCaptureValue.Text = "---"

        '// Capture frames
        lImageNum = 0
        ' Set before the capture loop starts. It is cleared when a capture or save fails and again
        ' once conversion finishes.
        m_bRunning = True

        shutterFlag = -1 'set default shutter flag

        lTimePrev = 0 ' clean up
        ' GetTickCount counts milliseconds. The measured span also covers creating the folder,
        ' saving every raw file and leaving fast frames mode, not just the captures.
        lTimeStart = Globals.GetTickCount() '// Time when fast frames starts 
        lTimeBeforeImage = lTimeStart ' time before image

        '// Creating folder for image capture
        Dim dirInfo As DirectoryInfo
        ' The relative path resolves against the current working directory, not the executable's
        ' folder.
        dirInfo = My.Computer.FileSystem.GetDirectoryInfo(sDirPath)
        If Not dirInfo.Exists Then
            My.Computer.FileSystem.CreateDirectory(sDirPath)
        End If
        dirInfo = My.Computer.FileSystem.GetDirectoryInfo(sDirPath)

        lImageNum = 0
        While lImageNum < lNumImages
            lImageNum = lImageNum + 1
            '// Setup file name
            sFile = sDirPath + sImageTitle + lImageNum.ToString() + ".raw"

            ' Every frame lands in the same shared buffer, so it has to be written to disk before
            ' the next capture overwrites it.
            If Not dll.LucamTakeFastFrame(m_hCamera, Globals.g_RawFrame) Then
                Me.Cursor = curCursor
                MsgBox("Failed to take fast frame. Stopping test.")
                m_bRunning = False
                lNumImages = lImageNum - 1 '// frames taken and saved
                Exit While
            Else
                '// grab a frame and save the raw data buffer
                If Not dll.LucamSaveImageEx(m_hCamera, CInt(camFrameFormat.Format.Width / camFrameFormat.Format.SubSampleX), CInt(camFrameFormat.Format.Height / camFrameFormat.Format.SubSampleY), camFrameFormat.Format.PixelFormat, Globals.g_RawFrame, sFile) Then
                    Me.Cursor = curCursor
                    Dim lastError As LucamError = dll.LucamGetLastErrorForCamera(m_hCamera)
                    MsgBox("Failed to save raw image #" + lImageNum.ToString())
                    m_bRunning = False
                    lNumImages = lImageNum - 1 '// frames taken and saved
                    Exit While
                End If

            End If

        End While

        '// Closing fast frames mode
        Try
            api.DisableFastFrames(m_hCamera)
        Catch
            Me.Cursor = curCursor
            MsgBox("Failed to properly exit out of fast frames mode.")
        End Try

        lTimeEnd = Globals.GetTickCount()

        '// Evaluating image capture speeds and displaying results
        lImageNum = lNumImages
        dbTotalCapTime = lTimeEnd - lTimeStart
        lTimeAfterImage = lTimeEnd - lTimeBeforeImage
        dbImageTime = dbTotalCapTime / lImageNum
        ' For example, 100 frames in 2500 ms gives 40 fps and 25 ms per frame. Both operands are
        ' converted to Double, so a zero elapsed time gives Infinity instead of throwing.
        dbFPS = lImageNum / (lTimeEnd - lTimeStart) * 1000.0


        ' Times over one second are shown in seconds, so 2500 ms displays as 2.5 s.
        If (dbTotalCapTime > 1000.0) Then
            dbTotalCapTime = dbTotalCapTime / 1000.0
            dbTotalCapTime = System.Math.Round(dbTotalCapTime, 3)
            LabelCaptureTimeValue.Text = Str(dbTotalCapTime) + " s"

        Else
            dbTotalCapTime = System.Math.Round(dbTotalCapTime, 3)
            LabelCaptureTimeValue.Text = Str(dbTotalCapTime) + " ms"

        End If
        dbFPS = System.Math.Round(dbFPS, 3)
        LabelFpsValue.Text = Str(dbFPS) + " fps"

        If (dbImageTime > 1000.0) Then
            dbImageTime = dbImageTime / 1000.0
            dbImageTime = System.Math.Round(dbImageTime, 3)
            LabelAvgCaptureValue.Text = Str(dbImageTime) + " s"
        Else
            dbImageTime = System.Math.Round(dbImageTime, 3)
            LabelAvgCaptureValue.Text = Str(dbImageTime) + " ms"
        End If

        '/*====================================================================
        '*  Re-processing images into 24 bit image files and saving them
        '  - make sure to re-initialize picture box sizes if you're actually displaying the images
        '====================================================================*/

        ReDim bBuf(lSize)
        ' Three output bytes per raw byte, again with an upper bound rather than a length. Rgb48
        ' output from 16-bit input stays within this size because lSize was already doubled for
        ' Gray16.
        ReDim bConvertedBuf(lSize * 3)
        conv.DemosaicMethod = dll.LucamDemosaicMethod.Quadratic '3x3 nearest neighbour interpolation of one plane and 5x5 bilinear interpolation of the other two
        conv.CorrectionMatrix = dll.LucamCorrectionMatrix.sRGB   '// sRGB Computer Monitors - default

        lImageNum = 0

        While (lImageNum < lNumImages)
            lImageNum = lImageNum + 1
            '// Setup file name
            sFile = sDirPath + sImageTitle + lImageNum.ToString() + ".raw"
            ' This reads back the raw files written by the capture loop, using the same names and
            ' numbering from 1 to lNumImages.
            bBuf = File.ReadAllBytes(sFile)
            sFile = sDirPath + sConvertedImageTitle + lImageNum.ToString() + ".bmp"

            ' Mono8 frames are converted to 8-bit-per-channel Rgb24. All other pixel formats take
            ' the Rgb48 path, which uses two bytes per channel.
            If camFrameFormat.Format.PixelFormat = LucamPixelFormat.Mono8 Then
                dll.LucamConvertFrameToRgb24(m_hCamera, bConvertedBuf, bBuf, CInt(camFrameFormat.Format.Width / camFrameFormat.Format.SubSampleX), CInt(camFrameFormat.Format.Height / camFrameFormat.Format.SubSampleY), camFrameFormat.Format.PixelFormat, conv) 'conv is the LucamConversion structure containing the conversion information
                '// Save the converted buffer to a file (this step is optional)
                dll.LucamSaveImageEx(m_hCamera, CInt(camFrameFormat.Format.Width / camFrameFormat.Format.SubSampleX), CInt(camFrameFormat.Format.Height / camFrameFormat.Format.SubSampleY), dll.LucamPixelFormat.Rgb24, bConvertedBuf, sFile)
            Else
                If (camFrameFormat.Format.FlagsX = dll.LucamFrameFormatFlag.BinSum) Then
                    ConvertBinRgb(bConvertedBuf, bBuf)
                Else

                    dll.LucamConvertFrameToRgb48(m_hCamera, bConvertedBuf, bBuf, CInt(camFrameFormat.Format.Width / camFrameFormat.Format.SubSampleX), CInt(camFrameFormat.Format.Height / camFrameFormat.Format.SubSampleY), camFrameFormat.Format.PixelFormat, conv) 'conv is the LucamConversion structure containing the conversion information
                End If
                '// Save the converted buffer to a file (this step is optional)
                dll.LucamSaveImageEx(m_hCamera, CInt(camFrameFormat.Format.Width / camFrameFormat.Format.SubSampleX), CInt(camFrameFormat.Format.Height / camFrameFormat.Format.SubSampleY), dll.LucamPixelFormat.Rgb48, bConvertedBuf, sFile)

            End If

        End While

        Me.Cursor = curCursor

        m_bRunning = False
    End Sub

    ''' <summary>
    ''' Copies each source byte into three consecutive bytes, so that grey value becomes the R, G
    ''' and B of one pixel. The buffer is passed ByRef so that a reallocation is seen by the caller.
    ''' </summary>
    Private Sub ConvertBinRgb(ByRef buffer() As Byte, ByRef src() As Byte)
        Dim i As Integer
        If (buffer.Length <> (src.Length * 3)) Then
            ReDim buffer(src.Length * 3)

        End If

        For i = 0 To src.Length - 1
            buffer(i * 3) = src(i)
            buffer(i * 3 + 1) = src(i)
            buffer(i * 3 + 2) = src(i)
        Next i

    End Sub
#End Region
End Class
