Imports System.Runtime.InteropServices

''' <summary>
''' Image processing and object detection (OpenCV 1.0's cv100.dll).
''' </summary>
Public Module Cv
    ''' <summary>
    ''' Every declaration here binds to this native library by name and uses Cdecl, the convention
    ''' of OpenCV's C exports. Structure arguments such as CvSize are passed by value, as the native
    ''' signatures take them.
    ''' </summary>
    Private Const CV As String = "cv100.dll"

    <DllImport(CV, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvCvtColor(ByVal src As IntPtr, ByVal dst As IntPtr, ByVal code As Integer)
    End Sub

    <DllImport(CV, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvResize(ByVal src As IntPtr, ByVal dst As IntPtr, ByVal interpolation As Integer)
    End Sub

    <DllImport(CV, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvEqualizeHist(ByVal src As IntPtr, ByVal dst As IntPtr)
    End Sub

    <DllImport(CV, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvThreshold(ByVal src As IntPtr, ByVal dst As IntPtr, ByVal threshold As Double, ByVal max_value As Double, ByVal threshold_type As Integer) As Double
    End Function

    ''' <summary>
    ''' Returns a CvSeq of CvRect allocated in storage, so the rectangles last only until that
    ''' storage is cleared. The tests read the count with CvSeq.CreateFrom and each rectangle
    ''' through cvGetSeqElem.
    ''' </summary>
    <DllImport(CV, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvHaarDetectObjects(ByVal image As IntPtr, ByVal cascade As IntPtr, ByVal storage As IntPtr, ByVal scale_factor As Double, ByVal min_neighbors As Integer, ByVal flags As Integer, ByVal min_size As CvSize) As IntPtr
    End Function

    ''' <summary>
    ''' Sets mhi to timestamp where silhouette is nonzero and clears entries older than timestamp
    ''' minus duration. mhi must be a one-channel 32-bit float image of the silhouette's size.
    ''' </summary>
    <DllImport(CV, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvUpdateMotionHistory(ByVal silhouette As IntPtr, ByVal mhi As IntPtr, ByVal timestamp As Double, ByVal duration As Double)
    End Sub

    <DllImport(CV, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvCalcMotionGradient(ByVal mhi As IntPtr, ByVal mask As IntPtr, ByVal orientation As IntPtr, ByVal delta1 As Double, ByVal delta2 As Double, ByVal aperture_size As Integer)
    End Sub

    ''' <summary>
    ''' Returns a sequence of CvConnectedComp in storage, one per motion region. It also labels
    ''' seg_mask, a 32-bit float image, with the component numbers.
    ''' </summary>
    <DllImport(CV, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvSegmentMotion(ByVal mhi As IntPtr, ByVal seg_mask As IntPtr, ByVal storage As IntPtr, ByVal timestamp As Double, ByVal seg_thresh As Double) As IntPtr
    End Function

    ''' <summary>
    ''' Gives an angle in degrees from 0 to 360, so motion to the right can come back near 0 or near
    ''' 360.
    ''' </summary>
    <DllImport(CV, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvCalcGlobalOrientation(ByVal orientation As IntPtr, ByVal mask As IntPtr, ByVal mhi As IntPtr, ByVal timestamp As Double, ByVal duration As Double) As Double
    End Function
End Module
