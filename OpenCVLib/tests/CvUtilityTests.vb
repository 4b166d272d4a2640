Imports OpenCVLib
Imports OpenCVLib.CxTypes
Imports OpenCVLib.CvTypes
Imports Xunit

Public Class CvUtilityTests
    ''' <summary>
    ''' Folder of sample pictures that the tests open through a file capture.
    ''' </summary>
    Private Const DATA As String = "/usr/share/doc/opencv-doc/examples/data/"

    <Fact>
    Public Sub CvRoundTakesHalvesToTheEvenNeighbour()
        ' Halves go to the even neighbour and other values to the nearest integer, so -2.6 gives
        ' -3.
        Assert.Equal({2, 4, -2, 3, -3}, {cvRound(2.5), cvRound(3.5), cvRound(-2.5), cvRound(2.6), cvRound(-2.6)})
        Assert.Equal(New CvScalar(3, 2, 1, 0), CxCore.CV_RGB(1, 2, 3))
    End Sub

    <Fact>
    Public Sub ReadsTheHeaderOfAnImageThatTheLibraryMade()
        ' cvCreateImage fills in the header itself, so the reads below check CvUtility's offsets
        ' against the library's own layout.
        Dim image As IntPtr = CxCore.cvCreateImage(New CvSize(64, 48), IPL_DEPTH_8U, 3)
        Assert.Equal(64, CvUtility.GetIplImageSize(image).width)
        Assert.Equal(48, CvUtility.GetIplImageSize(image).height)
        Assert.Equal(3, CvUtility.GetIplImageChannels(image))
        CvUtility.SetIplImageOrigin(image, 1)
        Assert.Equal(1, CvUtility.GetIplImageOrigin(image))
        CxCore.cvReleaseImage(image)
        ' cvReleaseImage nulls the variable through its ByRef parameter.
        Assert.Equal(IntPtr.Zero, image)
        ' A null image reads as 0 by 0 without touching memory.
        Assert.Equal(0, CvUtility.GetIplImageSize(IntPtr.Zero).width)
    End Sub

    ''' <summary>
    ''' The value of one pixel of a one-channel 8-bit image: the row starts at imageData plus
    ''' widthStep per row (IplImage's fields at 88 and 96).
    ''' </summary>
    Private Shared Function Pixel(ByVal image As IntPtr, ByVal x As Integer, ByVal y As Integer) As Byte
        ' Works only for one 8-bit channel, at one byte a pixel. With a widthStep of 100, pixel
        ' (60, 50) is byte 50 * 100 + 60 = 5060.
        Dim data As IntPtr = Runtime.InteropServices.Marshal.ReadIntPtr(image, 88)
        Dim widthStep As Integer = Runtime.InteropServices.Marshal.ReadInt32(image, 96)
        Return Runtime.InteropServices.Marshal.ReadByte(data, y * widthStep + x)
    End Function

    <Fact>
    Public Sub EllipseBoxTakesItsAxesCrosswiseFromTheBox()
        ' Zeroed first, so only the drawn outline is 255 and every other pixel reads 0.
        Dim image As IntPtr = CxCore.cvCreateImage(New CvSize(100, 100), IPL_DEPTH_8U, 1)
        CxCore.cvZero(image)
        Dim box As New CvBox2D With {.center = New CvPoint2D32f With {.x = 50, .y = 50}, .size = New CvSize2D32f With {.width = 40, .height = 20}}
        CxCore.cvEllipseBox(image, box, New CvScalar(255, 0, 0, 0), 1, 8, 0)
        ' A 40 by 20 box gives half-axes 10 across and 20 down.
        Assert.Equal(255, Pixel(image, 60, 50))
        Assert.Equal(255, Pixel(image, 50, 70))
        ' (70, 50) is 20 pixels across, beyond the half-axis of 10, so it stays 0.
        Assert.Equal(0, Pixel(image, 70, 50))
        ' The box angle is in degrees: turned by 90 the half-axes are 20 across and 10 down.
        CxCore.cvZero(image)
        box.angle = 90
        CxCore.cvEllipseBox(image, box, New CvScalar(255, 0, 0, 0), 1, 8, 0)
        ' After turning, (70, 50) lies on the 20 half-axis and (50, 60) on the 10 one.
        Assert.Equal(255, Pixel(image, 70, 50))
        Assert.Equal(255, Pixel(image, 50, 60))
        CxCore.cvReleaseImage(image)
    End Sub

    <Fact>
    Public Sub FindsTheFacesOfAPictureWithTheCascadeOfAWindowsPath()
        ' The cascade file is found beside the library's assembly. A file that is not there gives
        ' IntPtr.Zero, as the next assertion checks.
        Dim cascade As IntPtr = CxCore.cvLoad(CvUtility.GetDLLPath() & "\MIRAI-VCE\haarcascade_frontalface_alt2.xml", IntPtr.Zero, IntPtr.Zero, IntPtr.Zero)
        Assert.NotEqual(IntPtr.Zero, cascade)
        Assert.Equal(IntPtr.Zero, CxCore.cvLoad("no such cascade.xml", IntPtr.Zero, IntPtr.Zero, IntPtr.Zero))

        Dim capture As IntPtr = HighGUI.cvCaptureFromFile(DATA & "messi5.jpg")
        ' A still picture opened as a capture yields one frame.
        Assert.Equal(1, HighGUI.cvGrabFrame(capture))
        Dim frame As IntPtr = HighGUI.cvRetrieveFrame(capture)
        Dim size As CvSize = CvUtility.GetIplImageSize(frame)
        Dim gray As IntPtr = CxCore.cvCreateImage(size, IPL_DEPTH_8U, 1)
        ' Detection runs on a one-channel 8-bit image of the frame's size, so the color frame is
        ' converted first.
        Cv.cvCvtColor(frame, gray, CV_BGR2GRAY)
        Dim storage As IntPtr = CxCore.cvCreateMemStorage(0)
        ' Uses scale factor 1.1, at least 2 neighbouring hits and no flags. No face smaller than
        ' 30 by 30 is returned, which sets the lower bound of the width check below.
        Dim faces As IntPtr = Cv.cvHaarDetectObjects(gray, cascade, storage, 1.1, 2, 0, New CvSize(30, 30))
        Dim seq As CvSeq = CvSeq.CreateFrom(faces)
        Assert.True(seq.total > 0)
        ' Each element of the result is a CvRect.
        Dim face As CvRect = CvUtility.PtrToStructure(Of CvRect)(CxCore.cvGetSeqElem(faces, 0))
        Assert.InRange(face.width, 30, size.width)

        HighGUI.cvReleaseCapture(capture)
        ' Releasing the capture also frees frame, so frame is not released separately.
        Assert.Equal(IntPtr.Zero, capture)
        Assert.Equal(IntPtr.Zero, HighGUI.cvCaptureFromFile(DATA & "no such video.avi"))
    End Sub

    <Fact>
    Public Sub SegmentsTheMotionOfTwoFrames()
        Dim size As New CvSize(200, 200)
        Dim silhouette As IntPtr = CxCore.cvCreateImage(size, IPL_DEPTH_8U, 1)
        Dim mhi As IntPtr = CxCore.cvCreateImage(size, IPL_DEPTH_32F, 1)
        Dim mask As IntPtr = CxCore.cvCreateImage(size, IPL_DEPTH_8U, 1)
        Dim orient As IntPtr = CxCore.cvCreateImage(size, IPL_DEPTH_32F, 1)
        Dim segmask As IntPtr = CxCore.cvCreateImage(size, IPL_DEPTH_32F, 1)
        CxCore.cvZero(mhi)
        ' A square that moves right, one step a second.
        For t As Integer = 1 To 3
            CxCore.cvZero(silhouette)
            For x As Integer = 0 To 39
                ' Each pass draws columns 40 + 10t to 79 + 10t and rows 60 to 100 with value 1, so
                ' the square shifts 10 pixels right each second.
                CxCore.cvLine(silhouette, New CvPoint(40 + 10 * t + x, 60), New CvPoint(40 + 10 * t + x, 100), New CvScalar(1, 0, 0, 0), 1, 8, 0)
            Next
            ' A duration of 10 keeps all three stamps: at t = 3 only stamps older than -7 are
            ' cleared.
            Cv.cvUpdateMotionHistory(silhouette, mhi, t, 10)
        Next
        ' delta1 0.5 and delta2 5 bound the stamp differences across a neighbourhood that count as
        ' a valid gradient. The mask marks where they do.
        Cv.cvCalcMotionGradient(mhi, mask, orient, 0.5, 5, 3)
        Dim storage As IntPtr = CxCore.cvCreateMemStorage(0)
        ' seg_thresh 1.5 exceeds the 1-second step between stamps, so the neighbouring strips join
        ' into one component.
        Dim seq As IntPtr = Cv.cvSegmentMotion(mhi, segmask, storage, 3, 1.5)
        Assert.Equal(1, CvSeq.CreateFrom(seq).total)
        Dim comp As CvConnectedComp = CvUtility.PtrToStructure(Of CvConnectedComp)(CxCore.cvGetSeqElem(seq, 0))
        ' Columns 50 to 109 and rows 60 to 100 were set at some time, giving x 50, width 60, y 60
        ' and height 41.
        Assert.Equal(New CvRect(50, 60, 60, 41), comp.rect)
        Assert.True(comp.area > 0)
        ' The square moved right: an angle near 0 (or 360).
        Dim angle As Double = Cv.cvCalcGlobalOrientation(orient, mask, mhi, 3, 10)
        Assert.True(angle < 45 OrElse angle > 315, "angle " & angle)
    End Sub
End Class
