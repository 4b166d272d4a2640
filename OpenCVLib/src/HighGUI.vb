Imports System.Runtime.InteropServices

''' <summary>
''' Windows and video capture (OpenCV 1.0's highgui100.dll).
''' </summary>
Public Module HighGUI
    ''' <summary>
    ''' All bindings here use Cdecl, and where CharSet.Ansi is given, strings are marshaled as
    ''' narrow C strings.
    ''' </summary>
    Private Const HIGHGUI As String = "highgui100.dll"

    <DllImport(HIGHGUI, CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvNamedWindow(ByVal name As String, ByVal flags As Integer) As Integer
    End Function

    <DllImport(HIGHGUI, CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvShowImage(ByVal name As String, ByVal image As IntPtr)
    End Sub

    <DllImport(HIGHGUI, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvWaitKey(ByVal delay As Integer) As Integer
    End Function

    <DllImport(HIGHGUI, CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvDestroyWindow(ByVal name As String)
    End Sub

    ''' <summary>
    ''' cvCaptureFromCAM, cvCaptureFromFile and cvCaptureFromAVI are C macros, so they are bound to
    ''' the exported cvCreateCameraCapture and cvCreateFileCapture. The file and AVI forms are
    ''' therefore the same function, and a source that cannot be opened gives IntPtr.Zero.
    ''' </summary>
    <DllImport(HIGHGUI, EntryPoint:="cvCreateCameraCapture", CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvCaptureFromCAM(ByVal index As Integer) As IntPtr
    End Function

    <DllImport(HIGHGUI, EntryPoint:="cvCreateFileCapture", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvCaptureFromFile(ByVal filename As String) As IntPtr
    End Function

    <DllImport(HIGHGUI, EntryPoint:="cvCreateFileCapture", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvCaptureFromAVI(ByVal filename As String) As IntPtr
    End Function

    ''' <summary>
    ''' Returns nonzero when a frame was grabbed; the tests expect 1.
    ''' </summary>
    <DllImport(HIGHGUI, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvGrabFrame(ByVal capture As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' The returned image belongs to the capture and is freed with it, so callers copy it before
    ''' cvReleaseCapture.
    ''' </summary>
    <DllImport(HIGHGUI, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function cvRetrieveFrame(ByVal capture As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' ByRef so the native call can write null back, leaving capture as IntPtr.Zero.
    ''' </summary>
    <DllImport(HIGHGUI, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvReleaseCapture(ByRef capture As IntPtr)
    End Sub
End Module
