Imports System.Runtime.InteropServices

''' <summary>
''' OpenCV's basic types and constants, laid out as the native structs.
''' </summary>
Public Module CxTypes
    ''' <summary>
    ''' Bit depths of an unsigned 8-bit channel and a 32-bit float channel, as passed to
    ''' cvCreateImage.
    ''' </summary>
    Public Const IPL_DEPTH_8U As Integer = 8
    Public Const IPL_DEPTH_32F As Integer = 32
    ''' <summary>
    ''' These codes are passed through unchanged, so they must equal OpenCV's own values for color
    ''' conversion and interpolation.
    ''' </summary>
    Public Const CV_BGR2GRAY As Integer = 6
    Public Const CV_INTER_LINEAR As Integer = 1

    ''' <summary>
    ''' Rounds to the nearest integer, halves to the even one, as OpenCV's cvRound does.
    ''' </summary>
    Public Function cvRound(ByVal value As Double) As Integer
        ' Math.Round without a mode rounds halves to even: 2.5 gives 2, 3.5 gives 4 and -2.5 gives
        ' -2. CInt then throws OverflowException for results outside Integer's range.
        Return CInt(Math.Round(value))
    End Function

    Public Function cvPointFrom32f(ByVal point As CvPoint2D32f) As CvPoint
        ' Each coordinate is rounded on its own: (10.5, 3.6) becomes (10, 4).
        Return New CvPoint(cvRound(point.x), cvRound(point.y))
    End Function

    ''' <summary>
    ''' Sequential layout keeps fields in declared order, which must match the native struct because
    ''' these values cross into native code by value. Reordering or adding fields breaks every call
    ''' that uses them.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure CvSize
        Public width As Integer
        Public height As Integer

        Public Sub New(ByVal width As Integer, ByVal height As Integer)
            Me.width = width
            Me.height = height
        End Sub
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure CvPoint
        Public x As Integer
        Public y As Integer

        Public Sub New(ByVal x As Integer, ByVal y As Integer)
            Me.x = x
            Me.y = y
        End Sub
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure CvRect
        Public x As Integer
        Public y As Integer
        Public width As Integer
        Public height As Integer

        Public Sub New(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
            Me.x = x
            Me.y = y
            Me.width = width
            Me.height = height
        End Sub
    End Structure

    ''' <summary>
    ''' Four doubles give the same memory layout as OpenCV's double[4]. For colors the order follows
    ''' the image's channels: the tests expect CV_RGB(1, 2, 3) as CvScalar(3, 2, 1, 0).
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure CvScalar
        Public val0 As Double
        Public val1 As Double
        Public val2 As Double
        Public val3 As Double

        Public Sub New(ByVal val0 As Double, ByVal val1 As Double, ByVal val2 As Double, ByVal val3 As Double)
            Me.val0 = val0
            Me.val1 = val1
            Me.val2 = val2
            Me.val3 = val3
        End Sub
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure CvPoint2D32f
        Public x As Single
        Public y As Single
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure CvSize2D32f
        Public width As Single
        Public height As Single
    End Structure

    ''' <summary>
    ''' angle is in degrees, as the ellipse test shows by turning a box by 90.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure CvBox2D
        Public center As CvPoint2D32f
        Public size As CvSize2D32f
        Public angle As Single
    End Structure

    ''' <summary>
    ''' The header of an OpenCV sequence (CvSeq).
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure CvSeq
        Public flags As Integer
        Public header_size As Integer
        Public h_prev As IntPtr
        Public h_next As IntPtr
        Public v_prev As IntPtr
        Public v_next As IntPtr
        ''' <summary>
        ''' total is the element count, the value the tests check after detection and segmentation.
        ''' </summary>
        Public total As Integer
        Public elem_size As Integer
        Public block_max As IntPtr
        Public ptr As IntPtr
        Public delta_elems As Integer
        Public storage As IntPtr
        Public free_blocks As IntPtr
        Public first As IntPtr

        Public Shared Function CreateFrom(ByVal seq As IntPtr) As CvSeq
            ' PtrToStructure copies the header into a managed value, so total and the other fields
            ' are a snapshot. Later changes to the native sequence do not reach it.
            Return CType(Marshal.PtrToStructure(seq, GetType(CvSeq)), CvSeq)
        End Function
    End Structure
End Module
