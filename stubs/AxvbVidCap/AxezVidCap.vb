Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' Stand-in for AxezVidCap, the ActiveX host of the vbVidCap capture control. COM and a capture
''' device are not here: it is a plain control that keeps the settings the program gives it.
''' </summary>
Public Class AxezVidCap
    Inherits Control
    Implements ISupportInitialize

    Public Property OcxState As AxHost.State
    Public Property Preview As Boolean
    Public Property CaptureAudio As Boolean
    Public Property MakeUserConfirmCapture As Boolean
    Public Property TimeLimit As Integer
    Public Property CaptureRate As Integer
    Public Property PreviewRate As Integer
    Public Property CaptureFile As String

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    Public Function ShowDlgVideoFormat() As Boolean
        Return False
    End Function

    Public Function ShowDlgVideoSource() As Boolean
        Return False
    End Function

    Public Function ShowDlgCompressionOptions() As Boolean
        Return False
    End Function

    Public Function ShowDlgAudioFormat() As Boolean
        Return False
    End Function

    Public Function CaptureVideo() As Boolean
        Return False
    End Function

    Public Function CaptureEnd() As Boolean
        Return False
    End Function

    Public Function SaveDIB(ByVal FileName As String) As Boolean
        Return False
    End Function
End Class
