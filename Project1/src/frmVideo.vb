' Drives a video capture control. It records to capture.avi in the program folder, plays that file
' back through MCI inside the picCap picture box, saves a still frame to capture.bmp and shows
' that still. Recording, snapshot and viewing all reuse the same two file names in the application
' directory, so each run overwrites the last. Playback and the snapshot preview block the UI
' thread with Thread.Sleep. picCap and ezVidCap1 take turns being visible, and a bitmap loaded
' into picCap is disposed before it is hidden again, in btnSaveDIB itself or in btnBack after
' btnView.
Imports System.IO
Imports System.Threading

Friend Class frmVideo
    Inherits System.Windows.Forms.Form

    Const SND_ASYNC As Short = &H1
    Private Declare Function PlaySound Lib "winmm.dll" Alias "PlaySoundA" (ByVal lpszName As String, ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer
    Private Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Integer, ByVal hwndCallback As Integer) As Integer

    Private Sub cmdRec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRec.Click
        cmdStop.Visible = True
        cmdStop.Enabled = True
        cmdRec.Visible = False
        ezVidCap1.CaptureFile = My.Application.Info.DirectoryPath & "\capture.avi" 'set file to capture to
        ezVidCap1.CaptureVideo() 'start capturing
        ' The buttons are reset as soon as CaptureVideo returns, so Stop shows only while that
        ' call is in progress.
        cmdRec.Visible = True
        cmdStop.Visible = False
    End Sub
    Private Sub cmdStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStop.Click
        ezVidCap1.CaptureEnd() 'end capture
    End Sub
    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        Dim args As String
        Dim len1 As Integer

        ' Sleep needs milliseconds, so the time limit is multiplied by 1000 and one more second is
        ' added before closing. For a limit of 5 the thread sleeps 6000 ms.
        len1 = ezVidCap1.TimeLimit * 1000

        picCap.Visible = True
        ezVidCap1.Visible = False

        ' Dir returns only the bare file name, so the folder goes before it; the quotes keep a
        ' path with spaces one name for MCI.
        args = """" & My.Application.Info.DirectoryPath & "\" & FileSystem.Dir(My.Application.Info.DirectoryPath & "\capture.avi") & """"

        SendString("open " & args)
        ' Routes the video into picCap's window instead of a separate MCI window. It must follow
        ' open, because it names the device that open created.
        SendString("window " & args & " handle " & picCap.Handle.ToInt32)
        SendString("play " & args)

        Thread.Sleep(len1 + 1000)

        ' Ends the MCI session opened above once the wait is over.
        SendString("close " & args)

        picCap.Visible = False
        ezVidCap1.Visible = True
    End Sub
    Private Sub btnSaveDIB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveDIB.Click

        ezVidCap1.SaveDIB(My.Application.Info.DirectoryPath & "\capture.bmp")
        ' SND_ASYNC lets the click play without holding the UI thread.
        PlaySound(My.Application.Info.DirectoryPath & "\camera_click.wav", 0, SND_ASYNC)
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Information, My.Application.Info.Title)
        End If
        picCap.Visible = True
        picCap.Image = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "\capture.bmp")
        ' Painted now, as the UI thread sleeps before any repaint.
        picCap.Refresh()
        Thread.Sleep(1000)
        picCap.Visible = False
        With picCap
            ' Image.FromFile keeps capture.bmp locked until the image is disposed, so disposing
            ' here lets the next SaveDIB write the file again.
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
    End Sub
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        Dim exist As String

        exist = FileSystem.Dir(My.Application.Info.DirectoryPath & "\capture.bmp") 'first check to see if File Exists

        ' Dir returns an empty string when the file is missing, so any name longer than one
        ' character counts as found.
        If Len(exist) > 1 Then
            btnView.Visible = False
            btnBack.Visible = True
            picCap.Visible = True
            ezVidCap1.Visible = False
            ' Capture, playback and snapshot stay disabled while the still is shown, and btnBack
            ' turns them back on.
            cmdRec.Enabled = False
            btnPlay.Enabled = False
            btnSaveDIB.Enabled = False


            picCap.Image = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "\capture.bmp")
            btnBack.Focus()
        Else
            MsgBox("File not found")
        End If
    End Sub
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        picCap.Visible = False
        With picCap
            ' Releases the lock that btnView's FromFile put on capture.bmp.
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        ezVidCap1.Visible = True
        btnView.Visible = True
        btnBack.Visible = False
        cmdRec.Enabled = True
        btnPlay.Enabled = True
        btnSaveDIB.Enabled = True
        btnSaveDIB.Focus()
    End Sub
    Function SendString(ByVal cmdString As String) As Long
        Dim strResult As String
        ' The reply length passed is 0, so no reply text is written back. The result is
        ' mciSendString's status code, 0 on success.
        strResult = 1
        SendString = mciSendString(cmdString, strResult, 0, 0)
    End Function

    Private Sub frmVideo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Keeps Form1's video checkbox in step with this window closing.
        Form1.chkVideo.Checked = False
    End Sub

    Private Sub frmVideo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Opens beside Form1, 234 pixels right of its left edge and level with its top.
        Me.Left = Form1.Left + 234
        Me.Top = Form1.Top

    End Sub
End Class
