Imports System.Runtime.InteropServices

Partial Public Module CxCore
    ''' <summary>
    ''' Declarations in this part of CxCore bind to this library. They use Cdecl and pass structure
    ''' arguments by value, following the C exports.
    ''' </summary>
    Private Const CXCORE As String = "cxcore100.dll"

    <DllImport(CXCORE, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvCreateImage(ByVal size As CvSize, ByVal depth As Integer, ByVal channels As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' ByRef because the native function takes a pointer to the pointer: it frees the image and
    ''' writes null back, so the caller's variable becomes IntPtr.Zero.
    ''' </summary>
    <DllImport(CXCORE, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvReleaseImage(ByRef image As IntPtr)
    End Sub

    ''' <summary>
    ''' The C name cvZero is a macro, so the exported cvSetZero is bound instead. cvCvtScale and
    ''' cvCvtPlaneToPix below are bound to their exported functions for the same reason.
    ''' </summary>
    <DllImport(CXCORE, EntryPoint:="cvSetZero", CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvZero(ByVal arr As IntPtr)
    End Sub

    <DllImport(CXCORE, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvCopy(ByVal src As IntPtr, ByVal dst As IntPtr, ByVal mask As IntPtr)
    End Sub

    <DllImport(CXCORE, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvFlip(ByVal src As IntPtr, ByVal dst As IntPtr, ByVal flip_mode As Integer)
    End Sub

    <DllImport(CXCORE, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvAbsDiff(ByVal src1 As IntPtr, ByVal src2 As IntPtr, ByVal dst As IntPtr)
    End Sub

    <DllImport(CXCORE, EntryPoint:="cvConvertScale", CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvCvtScale(ByVal src As IntPtr, ByVal dst As IntPtr, ByVal scale As Double, ByVal shift As Double)
    End Sub

    ''' <summary>
    ''' Merges up to four one-channel planes into dst; pass IntPtr.Zero for each plane that is not
    ''' used.
    ''' </summary>
    <DllImport(CXCORE, EntryPoint:="cvMerge", CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvCvtPlaneToPix(ByVal src0 As IntPtr, ByVal src1 As IntPtr, ByVal src2 As IntPtr, ByVal src3 As IntPtr, ByVal dst As IntPtr)
    End Sub

    <DllImport(CXCORE, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvSetImageROI(ByVal image As IntPtr, ByVal rect As CvRect)
    End Sub

    <DllImport(CXCORE, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvResetImageROI(ByVal image As IntPtr)
    End Sub

    <DllImport(CXCORE, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvNorm(ByVal arr1 As IntPtr, ByVal arr2 As IntPtr, ByVal norm_type As Integer, ByVal mask As IntPtr) As Double
    End Function

    ''' <summary>
    ''' A block_size of 0 takes the library's default block size. These storages hold the sequences
    ''' returned by detection and segmentation.
    ''' </summary>
    <DllImport(CXCORE, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvCreateMemStorage(ByVal block_size As Integer) As IntPtr
    End Function

    <DllImport(CXCORE, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvClearMemStorage(ByVal storage As IntPtr)
    End Sub

    ''' <summary>
    ''' Returns a pointer to the element itself inside the sequence, to be read with PtrToStructure
    ''' as the struct the sequence holds. The pointer stays valid only while its storage is.
    ''' </summary>
    <DllImport(CXCORE, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvGetSeqElem(ByVal seq As IntPtr, ByVal index As Integer) As IntPtr
    End Function

    <DllImport(CXCORE, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvGetTickCount() As Long
    End Function

    ''' <summary>
    ''' CharSet.Ansi marshals the file name as a narrow C string. A file that cannot be loaded gives
    ''' IntPtr.Zero.
    ''' </summary>
    <DllImport(CXCORE, CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvLoad(ByVal filename As String, ByVal memstorage As IntPtr, ByVal name As IntPtr, ByVal real_name As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' A thickness of -1 fills the circle. line_type 8 draws 8-connected, and shift is the number
    ''' of fractional bits in center and radius.
    ''' </summary>
    <DllImport(CXCORE, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvCircle(ByVal img As IntPtr, ByVal center As CvPoint, ByVal radius As Integer, ByVal color As CvScalar, ByVal thickness As Integer, ByVal line_type As Integer, ByVal shift As Integer)
    End Sub

    <DllImport(CXCORE, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvLine(ByVal img As IntPtr, ByVal pt1 As CvPoint, ByVal pt2 As CvPoint, ByVal color As CvScalar, ByVal thickness As Integer, ByVal line_type As Integer, ByVal shift As Integer)
    End Sub
End Module
