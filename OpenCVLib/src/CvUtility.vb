Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Reads and writes fields of OpenCV's IplImage header, and finds the library's folder.
''' </summary>
Public Module CvUtility
    ' Offsets of IplImage's fields: nSize, ID, nChannels, alphaChannel, depth, colorModel(4),
    ' channelSeq(4), dataOrder, origin, align, width, height.
    Private Const CHANNELS_OFFSET As Integer = 8
    Private Const ORIGIN_OFFSET As Integer = 32
    Private Const WIDTH_OFFSET As Integer = 40
    Private Const HEIGHT_OFFSET As Integer = 44

    ''' <summary>
    ''' The image's width and height; 0 by 0 for no image.
    ''' </summary>
    Public Function GetIplImageSize(ByVal image As IntPtr) As CvSize
        If image = IntPtr.Zero Then Return New CvSize(0, 0)
        Return New CvSize(Marshal.ReadInt32(image, WIDTH_OFFSET), Marshal.ReadInt32(image, HEIGHT_OFFSET))
    End Function

    Public Function GetIplImageOrigin(ByVal image As IntPtr) As Integer
        Return Marshal.ReadInt32(image, ORIGIN_OFFSET)
    End Function

    Public Sub SetIplImageOrigin(ByVal image As IntPtr, ByVal origin As Integer)
        Marshal.WriteInt32(image, ORIGIN_OFFSET, origin)
    End Sub

    Public Function GetIplImageChannels(ByVal image As IntPtr) As Integer
        Return Marshal.ReadInt32(image, CHANNELS_OFFSET)
    End Function

    Public Function PtrToStructure(Of T)(ByVal ptr As IntPtr) As T
        Return CType(Marshal.PtrToStructure(ptr, GetType(T)), T)
    End Function

    ''' <summary>
    ''' The folder that holds OpenCVLib.dll and the OpenCV library files.
    ''' </summary>
    Public Function GetDLLPath() As String
        Return Path.GetDirectoryName(GetType(CvUtility).Assembly.Location)
    End Function
End Module
