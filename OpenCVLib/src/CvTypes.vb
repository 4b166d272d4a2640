Imports System.Runtime.InteropServices

Public Module CvTypes
    ''' <summary>
    ''' A connected component, as cvSegmentMotion gives them.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure CvConnectedComp
        Public area As Double
        Public value As CvScalar
        Public rect As CvRect
        Public contour As IntPtr
    End Structure
End Module
