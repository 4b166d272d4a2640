Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms

''' <summary>
''' Stand-in for AxezVidCap, the ActiveX host of the vbVidCap capture control. COM and a capture
''' device are not here: it is a plain control that keeps the settings the program gives it, shows
''' a plain picture where the camera's would be, saves that picture as a bitmap, names each dialog
''' of the device in a message, and captures nothing for its time limit.
''' </summary>
Public Class AxezVidCap
    Inherits Control
    Implements ISupportInitialize

    Private capturing As Boolean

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

    ''' <summary>
    ''' The picture shown where the camera's would be.
    ''' </summary>
    Private Sub Draw(ByVal g As Graphics)
        g.Clear(Color.DimGray)
        g.DrawString("No capture device", Font, Brushes.White, 10, 10)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Draw(e.Graphics)
    End Sub

    Public Function SaveDIB(ByVal FileName As String) As Boolean
        Using picture As New Bitmap(Width, Height), g As Graphics = Graphics.FromImage(picture)
            Draw(g)
            picture.Save(FileName, ImageFormat.Bmp)
        End Using
        Return True
    End Function

    Private Function ShowDialog(ByVal name As String) As Boolean
        Return MessageBox.Show(name & ": no capture device", name) = DialogResult.OK
    End Function

    Public Function ShowDlgVideoFormat() As Boolean
        Return ShowDialog("Video Format")
    End Function

    Public Function ShowDlgVideoSource() As Boolean
        Return ShowDialog("Video Source")
    End Function

    Public Function ShowDlgCompressionOptions() As Boolean
        Return ShowDialog("Compression Options")
    End Function

    Public Function ShowDlgAudioFormat() As Boolean
        Return ShowDialog("Audio Format")
    End Function

    ''' <summary>
    ''' Returns after TimeLimit seconds, or when CaptureEnd is called; events go on meanwhile.
    ''' </summary>
    Public Function CaptureVideo() As Boolean
        Dim ends As DateTime = DateTime.Now.AddSeconds(TimeLimit)
        capturing = True
        While capturing AndAlso DateTime.Now < ends
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        capturing = False
        Return True
    End Function

    Public Function CaptureEnd() As Boolean
        capturing = False
        Return True
    End Function
End Class
