''' <summary>One test a job, each through a real Form1 shown on screen with the stand-in cameras behind it.</summary>
Public Class FormTests
    ''' <summary>
    ''' A freshly shown form must have camera 1 and 100 frames as defaults and blank result labels,
    ''' and must keep Start Test and Frames disabled until a camera is connected.
    ''' </summary>
    Public Shared Sub StartShowsBlankValuesAndDisabledTest()
        Using form As Form1 = ShowForm()
            Check(form.Text = "VB Fast Frame Sample" AndAlso form.Icon IsNot Nothing, "title and icon")
            Check(form.TextCamera.Text = "1" AndAlso form.TextFrames.Text = "100", "default camera and frames")
            Check(form.LabelCaptureTimeValue.Text = "" AndAlso form.LabelFpsValue.Text = "" AndAlso form.LabelAvgCaptureValue.Text = "", "blank value labels")
            Check(Not form.CommandStart.Enabled AndAlso Not form.TextFrames.Enabled, "Start Test and Frames disabled")
        End Using
    End Sub

    Public Shared Sub ConnectOpensCameraOrReportsMissingOne()
        Using form As Form1 = ShowForm()
            form.TextCamera.Text = "9"
            ' No camera is attached as number 9, so CameraOpen returns IntPtr.Zero; the form must
            ' report this and stay disconnected.
            Check(ClickForMessage(form.CommandConnect) = "Failed to open camera. Make sure you have provided a valid camera number.", "failure message")
            Check(form.CommandConnect.Text = "Connect" AndAlso form.TextCamera.Enabled AndAlso Not form.CommandStart.Enabled, "still disconnected")

            ' A number that does not parse must give the same message as a camera that is missing.
            form.TextCamera.Text = "x"
            Check(ClickForMessage(form.CommandConnect) = "Failed to open camera. Make sure you have provided a valid camera number.", "non-numeric camera message")

            form.TextCamera.Text = "1"
            Check(ClickForMessage(form.CommandConnect) Is Nothing, "no message")
            Check(form.CommandConnect.Text = "Disconnect" AndAlso form.CommandStart.Enabled AndAlso form.TextFrames.Enabled AndAlso Not form.TextCamera.Enabled, "connected controls")
            ' 642 is camera 1's sensor width (camera 2 has 322), so this shows that the number
            ' typed was the camera opened.
            Check(api.GetMaxResolution(Handle(form)).Width = 642, "camera 1 open")
        End Using
    End Sub

    Public Shared Sub DisconnectClosesCamera()
        Using form As Form1 = ShowForm()
            form.CommandConnect.PerformClick()
            ' The handle is kept before the click so that CheckClosed can probe it afterwards.
            Dim camera As IntPtr = Handle(form)
            Check(ClickForMessage(form.CommandConnect) Is Nothing, "no message")
            Check(form.CommandConnect.Text = "Connect" AndAlso form.TextCamera.Enabled AndAlso Not form.CommandStart.Enabled AndAlso Not form.TextFrames.Enabled, "disconnected controls")
            CheckClosed(camera)
        End Using
    End Sub

    Public Shared Sub FastFramesTestSavesRawFramesAndBitmaps()
        Using form As Form1 = ShowForm()
            ' Camera 1 is Mono8 at one byte a pixel, so a 640 x 480 frame makes a raw file of 640
            ' * 480 bytes, two columns and two rows short of its 642 x 482 sensor.
            Capture(form, "1", "3")
            For i As Integer = 1 To 3
                Dim raw() As Byte = File.ReadAllBytes("imageGrabbing/rawImage" & i & ".raw")
                Check(raw.Length = 640 * 480, "8-bit raw frame size")
                Using image As New Bitmap("imageGrabbing/image" & i & ".bmp")
                    Check(image.Width = 640 AndAlso image.Height = 480, "bitmap size")
                    ' For a monochrome camera, ConvertToRgb puts the value in all three channels,
                    ' and the 8-bit path keeps the high byte of value * 257. For example, raw 100
                    ' becomes 25700, which is shifted back to 100, so the bitmap pixel equals the
                    ' raw byte.
                    Dim pixel As Color = image.GetPixel(600, 400)
                    Check(pixel.R = raw(400 * 640 + 600) AndAlso pixel.G = pixel.R AndAlso pixel.B = pixel.R, "grey bitmap shows the raw frame")
                End Using
            Next
            ' TakeFrame shifts the red gradient by 8 for every frame taken, so frames that follow
            ' each other cannot be equal.
            Check(Not File.ReadAllBytes("imageGrabbing/rawImage1.raw").SequenceEqual(File.ReadAllBytes("imageGrabbing/rawImage2.raw")), "frames differ")
            ' The patterns only ask for a number and a unit ending in s, and an fps suffix, so
            ' actual timings never fail the test.
            Check(form.LabelCaptureTimeValue.Text Like "*[0-9] *s" AndAlso form.LabelAvgCaptureValue.Text Like "*[0-9] *s" AndAlso form.LabelFpsValue.Text Like "* fps", "result labels")

            ' Connect on a connected form disconnects, so Capture can then open camera 2.
            form.CommandConnect.PerformClick()
            Capture(form, "2", "2")
            ' Camera 2 is Gray16, two bytes a pixel, and with two frames rawImage2 is the last one
            ' saved.
            Check(File.ReadAllBytes("imageGrabbing/rawImage2.raw").Length = 320 * 240 * 2, "16-bit raw frame size")
            Using image As New Bitmap("imageGrabbing/image2.bmp")
                Check(image.Width = 320 AndAlso image.Height = 240, "colour bitmap size")
                Dim pixel As Color = image.GetPixel(10, 10)
                ' Demosaicing takes red from the cell's top-left and blue from its bottom-right,
                ' where TakeFrame wrote red and 255 - red; since 255 is odd, the two can never be
                ' equal.
                Check(pixel.R <> pixel.B, "colour bitmap")
            End Using

            Directory.Delete("imageGrabbing", True)
            ' A folder under the raw file's name makes opening the FileStream fail, so
            ' LucamSaveImageEx returns False for frame 2.
            Directory.CreateDirectory("imageGrabbing/rawImage2.raw") '// frame 2 can't be saved
            form.TextFrames.Text = "3"
            Check(ClickForMessage(form.CommandStart) = "Failed to save raw image #2", "failed save message")
            ' Frame 1 must be fully saved and converted, and frame 3 must not exist: the test
            ' stops at the first failed save.
            Check(File.Exists("imageGrabbing/image1.bmp") AndAlso Not File.Exists("imageGrabbing/rawImage3.raw") AndAlso Not File.Exists("imageGrabbing/image3.bmp"), "saved frame converted, test stopped")

            Directory.Delete("imageGrabbing", True)
            ' Both zero and a non-number must be refused before anything is captured; the folder
            ' check below confirms this.
            For Each frames As String In {"0", "x"}
                form.TextFrames.Text = frames
                Check(ClickForMessage(form.CommandStart) = "Frame number provided is invalid. It should be > 0.", "invalid frames message")
            Next
            Check(Not Directory.Exists("imageGrabbing") AndAlso form.Cursor Is Cursors.Default, "nothing captured, cursor restored")

            ' From here every api call on this handle throws LucamException and every dll call
            ' returns False.
            api.CameraClose(Handle(form)) '// the camera is gone
            form.TextFrames.Text = "3"
            ' The Start message is read first so that it is not mixed with the Connect one; Start
            ' must show only one message.
            Dim message As String = ClickForMessage(form.CommandStart)
            Check(ClickForMessage(form.CommandConnect) = "Failed to close connection to camera.", "close failure message")
            Check(message = "Failed to query camera properties. Test not started.", "one failure message")
            Check(Not Directory.Exists("imageGrabbing") AndAlso form.Cursor Is Cursors.Default, "test not started")
        End Using
    End Sub

    ''' <summary>
    ''' No Using block here: Close itself must dispose the form and, with it, close the camera.
    ''' </summary>
    Public Shared Sub ClosingWindowClosesCamera()
        Dim form As Form1 = ShowForm()
        form.CommandConnect.PerformClick()
        Dim camera As IntPtr = Handle(form)
        form.Close()
        Check(form.IsDisposed, "window disposed")
        CheckClosed(camera)
    End Sub

    ''' <summary>Connects to the camera and runs the test on a fresh imageGrabbing folder.</summary>
    Private Shared Sub Capture(ByVal form As Form1, ByVal camera As String, ByVal frames As String)
        ' Deleting first means every file checked comes from this run.
        If Directory.Exists("imageGrabbing") Then Directory.Delete("imageGrabbing", True)
        form.TextCamera.Text = camera
        form.CommandConnect.PerformClick()
        form.TextFrames.Text = frames
        Check(ClickForMessage(form.CommandStart) Is Nothing, "no message")
    End Sub

    Private Shared Function ShowForm() As Form1
        Dim form As New Form1()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Private Shared Function Handle(ByVal form As Form1) As IntPtr
        ' The private field is read by reflection, so renaming it in Form1 breaks every test that
        ' uses this.
        Return CType(GetType(Form1).GetField("m_hCamera", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), IntPtr)
    End Function

    ''' <summary>
    ''' On a closed handle, api.Camera throws LucamException; reaching the Throw means the handle is
    ''' still open.
    ''' </summary>
    Private Shared Sub CheckClosed(ByVal camera As IntPtr)
        Try
            api.GetFrameRate(camera)
        Catch ex As LucamException
            Return
        End Try
        Throw New Exception("camera still open")
    End Sub

    ''' <summary>
    ''' Clicks the button and returns the text of the message boxes that the click shows, closing
    ''' each, or Nothing when none shows. Mono's message box keeps its text in msgbox_text.
    ''' </summary>
    Private Shared Function ClickForMessage(ByVal button As Button) As String
        Dim message As String = Nothing
        ' The modal message box keeps pumping messages on this thread, so the timer's ticks run
        ' while PerformClick waits. If no box shows, the click returns, the timer is disposed and
        ' Nothing is returned.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms
                        ' Any open form other than Form1 is taken as a message box; only one is
                        ' closed a tick, so the texts are joined in the order shown.
                        If Not TypeOf box Is Form1 Then
                            message &= CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                            box.Close()
                            Exit For
                        End If
                    Next
                End Sub
            timer.Start()
            button.PerformClick()
        End Using
        Return message
    End Function

    Private Shared Sub Check(ByVal condition As Boolean, ByVal what As String)
        If Not condition Then Throw New Exception("failed: " & what)
    End Sub
End Class
