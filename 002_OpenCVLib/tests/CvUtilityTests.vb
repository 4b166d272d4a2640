Imports OpenCVLib
Imports OpenCVLib.CxTypes
Imports Xunit

Public Class CvUtilityTests
    <Fact>
    Public Sub ReadsTheHeaderOfAnImageThatTheLibraryMade()
        Dim image As IntPtr = CxCore.cvCreateImage(New CvSize(64, 48), IPL_DEPTH_8U, 3)
        Assert.Equal(64, CvUtility.GetIplImageSize(image).width)
        Assert.Equal(48, CvUtility.GetIplImageSize(image).height)
        Assert.Equal(3, CvUtility.GetIplImageChannels(image))
        CvUtility.SetIplImageOrigin(image, 1)
        Assert.Equal(1, CvUtility.GetIplImageOrigin(image))
        CxCore.cvReleaseImage(image)
        Assert.Equal(IntPtr.Zero, image)
        Assert.Equal(0, CvUtility.GetIplImageSize(IntPtr.Zero).width)
    End Sub
End Class
