Imports System.Runtime.InteropServices
Imports OpenCVLib
Imports OpenCVLib.CxTypes
Imports Xunit

Public Class OpenCVTests
    ''' <summary>
    ''' A picture as a camera frame, read through a capture of the file.
    ''' </summary>
    Private Shared Function Frame(ByVal file As String) As IntPtr
        ' A capture of a still file yields the picture as its one frame.
        Dim capture As IntPtr = HighGUI.cvCaptureFromFile("/usr/share/doc/opencv-doc/examples/data/" & file)
        HighGUI.cvGrabFrame(capture)
        Dim image As IntPtr = HighGUI.cvRetrieveFrame(capture)
        ' Twice as large, as a camera of a higher resolution, so the faces are large enough.
        Dim size As CvSize = CvUtility.GetIplImageSize(image)
        ' A new three-channel 8-bit image owned by the caller. It is needed because the retrieved
        ' frame is freed together with the capture below.
        Dim copy As IntPtr = CxCore.cvCreateImage(New CvSize(size.width * 2, size.height * 2), IPL_DEPTH_8U, 3)
        ' Linear interpolation scales the frame into copy's doubled size.
        Cv.cvResize(image, copy, CV_INTER_LINEAR)
        HighGUI.cvReleaseCapture(capture)
        Return copy
    End Function

    Private Shared Sub SetField(ByVal form As Object, ByVal name As String, ByVal value As Object)
        ' Sets a non-public instance field by name. If no such field exists, GetField returns
        ' Nothing and SetValue throws NullReferenceException.
        form.GetType().GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form, value)
    End Sub

    <Fact>
    Public Sub AFaceIsAnnouncedAndWithoutOneTheNeckSweeps()
        UI.Run(Sub()
                   Using form = UI.StartForm1(), robot = UI.Connect(form, New Robot())
                       ' As Detect() sets them up.
                       SetField(form, "mCascade", CxCore.cvLoad(CvUtility.GetDLLPath() & "\MIRAI-VCE\haarcascade_frontalface_alt2.xml", IntPtr.Zero, IntPtr.Zero, IntPtr.Zero))
                       SetField(form, "mStorage", CxCore.cvCreateMemStorage(0))

                       ' A frame with a face is expected to make the form send one code, 0x1C, as
                       ' the first code the robot receives.
                       UI.Invoke(form, "detect_and_draw", Frame("messi5.jpg"))
                       Assert.Equal(&H1C, robot.Codes(1)(0))
                       ' Still the same face: not announced again.
                       UI.Invoke(form, "detect_and_draw", Frame("messi5.jpg"))
                       Assert.True(robot.Quiet())

                       ' An all-black frame has no face, so each call moves the neck.
                       Dim blank As IntPtr = CxCore.cvCreateImage(New CvSize(320, 240), IPL_DEPTH_8U, 3)
                       CxCore.cvZero(blank)
                       For Each position As Integer In {100, 200}
                           UI.Invoke(form, "detect_and_draw", blank)
                           Dim neck As Byte() = robot.Packet(22)
                           Assert.Equal(New Byte() {250, 250, 0, 32, 0, 0, 0, 12}, neck.Take(8))
                           ' Bytes 16 and 17 of the 22-byte neck packet hold the position, low
                           ' byte first, so 200 reads as 200 + 0 * 256. The position rises by 100
                           ' with each faceless frame.
                           Assert.Equal(position, neck(16) + neck(17) * 256)
                       Next
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub UpdateMhiDrawsTheMotionOfTwoFrames()
        UI.Run(Sub()
                   Using form = UI.StartForm1()
                       Dim size As New CvSize(320, 240)
                       Dim still As IntPtr = CxCore.cvCreateImage(size, IPL_DEPTH_8U, 3)
                       Dim moved As IntPtr = CxCore.cvCreateImage(size, IPL_DEPTH_8U, 3)
                       Dim picture As IntPtr = CxCore.cvCreateImage(size, IPL_DEPTH_8U, 3)
                       CxCore.cvZero(still)
                       CxCore.cvZero(moved)
                       ' A filled white circle (thickness -1) appears only in the second frame, so
                       ' the two frames differ inside it.
                       CxCore.cvCircle(moved, New CvPoint(160, 120), 100, CxCore.CV_RGB(255, 255, 255), -1, 8, 0)

                       ' The same picture receives the drawing of both calls. The still frame goes
                       ' first, so the change appears between the two calls.
                       UI.Invoke(form, "update_mhi", still, picture, 50)
                       UI.Invoke(form, "update_mhi", moved, picture, 50)

                       ' Reads imageData and widthStep of the picture at the same header offsets
                       ' the Pixel helper uses.
                       Dim data As IntPtr = Marshal.ReadIntPtr(picture, 88)
                       Dim widthStep As Integer = Marshal.ReadInt32(picture, 96)
                       ' The moving pixels in blue, the rest black; the whole frame moved enough for
                       ' its white circle of radius 120 round the centre.
                       Assert.Equal(New Byte() {255, 0, 0}, Enumerable.Range(0, 3).Select(Function(c) Marshal.ReadByte(data, 150 * widthStep + 160 * 3 + c)))
                       ' Each pixel is three bytes in B, G, R order at row * widthStep + column *
                       ' 3. Pixel (10, 10), far from the circle, must stay black.
                       Assert.Equal(New Byte() {0, 0, 0}, Enumerable.Range(0, 3).Select(Function(c) Marshal.ReadByte(data, 10 * widthStep + 10 * 3 + c)))
                       ' (280, 120) lies 120 pixels right of the centre.
                       Assert.Equal(New Byte() {255, 255, 255}, Enumerable.Range(0, 3).Select(Function(c) Marshal.ReadByte(data, 120 * widthStep + 280 * 3 + c)))
                   End Using
               End Sub)
    End Sub
End Class
