' A Windows Forms control panel that drives a networked device by sending it fixed-format byte
' packets over TCP to port 5001. Commands come from four sources: arrow and function keys with
' their buttons, speech recognition events, a face-tracking camera loop, and a motion-history
' camera loop. Button and key codes are written into Label3, and its TextChanged handler turns the
' number into hex text in mtr and calls mkpac. mkpac and neck both write to the shared
' objNetStream, so the TCP box has to be connected first. The face and motion loops run on the UI
' thread inside their checkbox handlers until the capture ends or a key is pressed in the OpenCV
' window.
Imports System.IO
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Threading.Thread
Imports System.Threading

Imports OpenCVLib
Imports OpenCVLib.CxTypes
Imports OpenCVLib.CvTypes

Imports MiraiSpeechLib

''' <summary>
''' The fields below are shared by all the handlers and by the two camera loops, so the order of
''' calls decides their values.
''' </summary>
Friend Class Form1
    Inherits System.Windows.Forms.Form

    ' ---------- For DLL file -------------
    Dim intPortNo As Integer = 5001

    ' ---------- For networking -------------------
    Dim objNetStream As System.Net.Sockets.NetworkStream
    ''' <summary>
    ''' A new client is created on each connect. objNetStream comes from it and stays Nothing until
    ''' the first successful connect.
    ''' </summary>
    Dim objTcpClient As System.Net.Sockets.TcpClient

    ' ---------- For Microsoft Speech component -------------
    WithEvents Speech As MiraiSpeechLib.MiraiSpeech   ' Speech recognition object

    '-------------- OpenCV Face Detect -------------
    Private mCap, mStorage, mCascade As IntPtr

    ''' <summary>
    ''' Holds the capture of whichever camera loop ran last, either Detect or daruma. It is released
    ''' when the form closes and when chkFace or chkDaruma is unchecked.
    ''' </summary>
    Private capture1 As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' The per-frame working image, allocated at the first frame's size. Detect draws circles on
    ''' it, and daruma uses it as the 3-channel motion picture.
    ''' </summary>
    Private frame_copy As IntPtr = IntPtr.Zero

    ''' <summary>
    ''' The horizontal face centre scaled to 0..256. hit treats 80..175 as the middle band.
    ''' </summary>
    Private x As Integer
    Private fd As Boolean

    ' ---------- For PIC servo motor -------------
    Dim di As Integer
    Dim dgs As String
    Dim dgc As Integer
    ''' <summary>
    ''' The head position sent by neck as a 16-bit value. It is set to 0, 65536, or moved in steps
    ''' of 100, so it is always a multiple of 100.
    ''' </summary>
    Dim dg As Integer = 0
    Dim dg1 As String = "0"
    Dim dg2 As String = "0"
    ''' <summary>
    ''' Sweep direction: False counts dg up from 0, True counts it down from 65536.
    ''' </summary>
    Dim rf As Boolean = False
    ''' <summary>
    ''' Set to 0 so that a detected face calls moove at once. At 1, the next reaction is deferred to
    ''' Timer1 and hit.
    ''' </summary>
    Dim mvf As Integer = 0
    ''' <summary>
    ''' The radius of the last face drawn, in full-frame pixels. hit reads it to decide between the
    ''' near and far commands.
    ''' </summary>
    Dim radius As Integer
    ''' <summary>
    ''' Counts sweep reversals. After more than four, mvf is cleared.
    ''' </summary>
    Dim nct As Integer = 0
    ''' <summary>
    ''' The command code as hex text. mkpac parses it with "&amp;H" into packet byte 13, so it must
    ''' be one or two hex digits.
    ''' </summary>
    Dim mtr As String

    ''' <summary>
    ''' face_c makes "1C" go out once per run of frames with faces. hit_c1 and hit_c2 alternate
    ''' between the two codes of each hit case.
    ''' </summary>
    Dim face_c, hit_c1, hit_c2 As Integer

    '-------------- Before Update -------------
    ' Motion templete

    Private Const WINDOWNAME As String = "Video"
    ''' <summary>
    ''' The file name btnPlay_Click looks for in the application folder.
    ''' </summary>
    Private Const FILENAME As String = "capture.avi"
    Private Declare Function PlaySound Lib "winmm.dll" Alias "PlaySoundA" (ByVal lpszName As String, ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer
    ''' <summary>
    ''' This is the ANSI MCI entry point in winmm.dll. SendString calls it with a return length of
    ''' 0, so no reply text is requested.
    ''' </summary>
    Private Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Integer, ByVal hwndCallback As Integer) As Integer


    ' various tracking parameters (in seconds)
    Private Const MHI_DURATION As Double = 10
    ''' <summary>
    ''' Passed to cvCalcMotionGradient: gradients are kept only where the time difference to
    ''' neighbouring pixels lies between MIN_TIME_DELTA and MAX_TIME_DELTA.
    ''' </summary>
    Private Const MAX_TIME_DELTA As Double = 0.5
    Private Const MIN_TIME_DELTA As Double = 0.05

    ' number of cyclic frame buffer used for motion detection 
    ' (should, probably, depend on FPS)
    Private Const N As Integer = 6

    ' ring image buffer 
    Private buf As IntPtr()
    ''' <summary>
    ''' The ring slot that receives the next grayscale frame. It advances by one modulo N on each
    ''' call of update_mhi.
    ''' </summary>
    Private last As Integer = 0

    ' temporary images
    Private mhi As IntPtr ' MHI: Motion History Image
    ''' <summary>
    ''' The 32-bit float images below are allocated together in update_mhi and reallocated whenever
    ''' the frame size changes.
    ''' </summary>
    Private orient As IntPtr ' orientation 
    Private mask As IntPtr ' valid orientation mask 
    Private segmask As IntPtr ' motion segmentation map 
    Private storage As IntPtr ' temporary storage 

    ' parameters:
    '  img - input video frame
    '  dst - resultant motion picture
    '  args - optional parameters

    '------------------- End of Motion templete ------------
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Masking with KeyCode drops Shift, Ctrl and Alt, so Shift+F1 acts like F1. Returning True
        ' consumes the key so that arrows do not move focus between controls.
        Select Case (keyData And Keys.KeyCode)
            Case Keys.Left
                btnLeft.PerformClick()
                Return True
            Case Keys.Right
                btnRight.PerformClick()
                Return True
            Case Keys.Up
                btnUp.PerformClick()
                Return True
            Case Keys.Down
                btnDown.PerformClick()
                Return True
            Case Keys.F1
                btnF01.PerformClick()
                Return True
            Case Keys.F2
                btnF02.PerformClick()
                Return True
            Case Keys.F3
                btnF03.PerformClick()
                Return True
            Case Keys.F4
                btnF04.PerformClick()
                Return True
            Case Keys.F5
                btnF05.PerformClick()
                Return True
            Case Keys.F6
                btnF06.PerformClick()
                Return True
            Case Keys.F7
                btnF07.PerformClick()
                Return True
            Case Keys.F8
                btnF08.PerformClick()
                Return True
            Case Keys.F9
                btnF09.PerformClick()
                Return True
            Case Keys.F10
                btnF10.PerformClick()
                Return True
            Case Keys.F11
                btnF11.PerformClick()
                Return True
            Case Keys.F12
                btnF12.PerformClick()
                Return True
            Case Else
                ' All other keys keep their normal dialog handling.
                Return MyBase.ProcessDialogKey(keyData)
        End Select
    End Function

    ''' <summary>
    ''' Shutdown order: close TCP and stop speech, release the camera resources, close the video
    ''' form, dispose owned forms, then end the process.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' ------- Disconnect TCP/IP networking --------
        If chkTcp.Checked Then
            With objTcpClient
                Try
                    ' An exception while closing returns at once, so the release steps below run
                    ' only after the TCP part has finished without error.
                    If objTcpClient.Connected Then
                        objTcpClient.Close()
                    End If
                    Speech.Enabled = False

                Catch ex As System.Exception
                    Return
                End Try
            End With
        End If

        'Unload up and end app
        CameraCaptureEnd()

        ' These release whatever capture and image the last camera loop left behind, and close the
        ' face window.
        OpenCVLib.CxCore.cvReleaseImage(frame_copy)
        OpenCVLib.HighGUI.cvReleaseCapture(capture1)
        OpenCVLib.HighGUI.cvDestroyWindow("result")


        frmVideo.Close()

        ' Message boxes stay owned forms under Mono: disposed here, Exit doesn't finalize them after the fonts.
        For Each owned As Form In Me.OwnedForms
            owned.Dispose()
        Next
        ' Environment.Exit ends the process here, with exit code 0.
        System.Environment.Exit(0)

        Me.Close()
    End Sub

    ' -------------- Main Start ----------------
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the panel near the top-left corner. Form1_Move then keeps frmVideo docked to its
        ' right.
        Me.Top = 10
        Me.Left = 10

        ' This sees chkVideo's state before the saved setting is applied on the last line of
        ' Form1_Load. Applying it there raises chkVideo_CheckedChanged when the value changes.
        If chkVideo.Checked Then
            cmbSetup.Items.Add("Set Up")
            cmbSetup.Items.Add("Format")
            cmbSetup.Items.Add("Source")
            cmbSetup.Items.Add("Compress")
            cmbSetup.Items.Add("Audio")
            cmbSetup.SelectedIndex = 0
            cmbSetup.Enabled = True
            txtCap.Enabled = True
            txtCap.Text = My.Settings.Cap
            Width = 234
            Height = 460
        Else
            cmbSetup.Enabled = False
            txtCap.Enabled = False
            Width = 234
            Height = 460
        End If

        'VideoLeanに設定
        With frmVideo
            ' The capture control previews at 30 frames per second. Its 5-second limit matches the
            ' default that txtCap_Click puts in the box.
            .ezVidCap1.Preview = True
            .ezVidCap1.CaptureAudio = True
            .ezVidCap1.AutoSize = True
            .ezVidCap1.MakeUserConfirmCapture = False
            .ezVidCap1.TimeLimit = 5
            .ezVidCap1.CaptureRate = 30
            .ezVidCap1.PreviewRate = 30
        End With

        cmbSetup.Items.Add("Set Up")
        cmbSetup.Items.Add("Format")
        cmbSetup.Items.Add("Source")
        cmbSetup.Items.Add("Compress")
        cmbSetup.Items.Add("Audio")
        cmbSetup.SelectedIndex = 0

        ' Assigning the saved address raises txtIp_TextChanged, which enables or disables chkTcp
        ' and CheckBox1 and stores the address again.
        txtIp.Text = My.Settings.IP

        ' ------------- Initializing Geigen ------------------
        Speech = New MiraiSpeechLib.MiraiSpeech("SpeechGrammer.xml") ' Instantiate with a Grammar XML file
        Speech.Enabled = False

        ' CheckBox1.Checked state will be changed, if any error occurs.
        CheckBox1.Checked = Speech.Enabled
        ' Closing frmVideo here leaves the video window hidden until chkVideo turns it on.
        frmVideo.Close()

        chkVideo.Checked = My.Settings.Video
    End Sub

    ' ----------------- When Geigen Found Voice ---------------
    Private Sub SKSpeechRecognitionEventHandler(ByVal sender As Object, ByVal e As MiraiSpeechLib.SKSpeechEventArgs) Handles Speech.Recognition
        ' Dispatches on the first recognized value. Codes 0..240 go to the device when TCP is
        ' checked. Codes 241..255 become keystrokes sent to the active window, where % is Alt.
        ' Anything above 255 is ignored.
        Dim a As Integer

        ' e.Value is 1 when the grammar XML is not strict.

        a = e.values(0)

        ' e.Words(0) contains recognized voice.
        ' e.Score contains score.

        mtr = a.ToString("X")

        If a <= 240 Then
            If chkTcp.Checked = False Then
                Return
            End If

            Try
                Call mkpac()

                ' After sending, code 11 also toggles speech through btnF12 and turns on face
                ' tracking. Code 12 turns on the motion loop if it is not already on. Both clear a
                ' to 0.
                If a = 11 Then
                    a = 0
                    btnF12.PerformClick()
                    chkFace.Checked = True
                ElseIf a = 12 Then
                    a = 0
                    If chkDaruma.Checked = True Then

                    Else
                        chkDaruma.Checked = True
                    End If
                End If

                Me.Refresh()
                Application.DoEvents()
            Catch ex As System.Exception
                MsgBox(ex.Message)
            End Try
        ElseIf 240 < a AndAlso a <= 255 Then
            If a = 241 Then
                SendKeys.Send("{ENTER}")
            ElseIf a = 242 Then
                SendKeys.Send("{ESC}")
            ElseIf a = 243 Then
                ' %Q, %P, %C, %Z and %Y send Alt with Q, P, C, Z and Y respectively.
                SendKeys.Send("%Q")
            ElseIf a = 244 Then
                SendKeys.Send("%P")
            ElseIf a = 245 Then
                SendKeys.Send("%C")
            ElseIf a = 246 Then
                SendKeys.Send("%Z")
            ElseIf a = 247 Then
                SendKeys.Send("%Y")
            ElseIf a = 248 Then
                ' Code 248 toggles the video window through chkVideo_CheckedChanged.
                If chkVideo.Checked Then
                    chkVideo.Checked = False
                Else
                    chkVideo.Checked = True
                End If
            End If
        Else
            Return
        End If

        ' A change to Label3's text raises Label3_TextChanged, which rebuilds mtr from the text
        ' and sends it again when TCP is checked. For codes 11 and 12 the text is "0" at this
        ' point, so code 0 goes out.
        Label3.Text = CStr(a)
        Label5.Text = e.Words(0)
    End Sub

    ' ----------------- When Sending value ---------------
    Private Sub Label3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.TextChanged
        ' Converts Label3's text to a number and sends it as a command when it is 240 or less and
        ' TCP is checked. Larger codes are ignored.
        Dim a As Integer

        ' The implicit String-to-Integer conversion works only because every writer puts a decimal
        ' number here.
        a = Label3.Text

        mtr = a.ToString("X")

        If a <= 240 Then
            If chkTcp.Checked = False Then
                Return
            End If

            ' Exceptions from the write, for example when no stream exists yet, are shown in a
            ' message box instead of propagating.
            Try
                Call mkpac()
            Catch ex As System.Exception
                MsgBox(ex.Message)
            End Try
        Else
            Return

        End If
    End Sub

    ' ----------------- For Geigen switch -----------------'
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

        ' Speech recognition may run only while the TCP box is checked. Otherwise the box is
        ' forced off and a message is shown.
        If chkTcp.Checked = False Then
            CheckBox1.Checked = False
            MsgBox("Not cnnected")

        Else
            Speech.Enabled = CheckBox1.Checked

        End If
    End Sub

    Private Sub cmbSetup_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbSetup.SelectedIndexChanged
        ' Entry 0, "Set Up", is a placeholder, so the index is shifted down by one. Index 1,
        ' "Format", becomes case 0, and so on up to "Audio" as case 3.
        Select Case cmbSetup.SelectedIndex - 1
            Case 0
                frmVideo.ezVidCap1.ShowDlgVideoFormat()

            Case 1
                frmVideo.ezVidCap1.ShowDlgVideoSource()

            Case 2
                frmVideo.ezVidCap1.ShowDlgCompressionOptions()

            Case 3
                frmVideo.ezVidCap1.ShowDlgAudioFormat()

        End Select
        'always reset selection to the dummy first entry
        cmbSetup.SelectedIndex = 0


    End Sub

    Private Sub txtCap_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCap.TextChanged
        Dim s As String

        ' Empty or non-numeric text counts as 1 second. The raw text is saved even so.
        If txtCap.Text = "" OrElse Not IsNumeric(txtCap.Text) Then
            s = "1"
        Else
            s = txtCap.Text
        End If
        With frmVideo.ezVidCap1
            ' CInt rounds fractional text to the nearest even number, so "2.5" gives a limit of 2
            ' seconds.
            .TimeLimit = CInt(s)
        End With

        My.Settings.Cap = txtCap.Text

    End Sub

    Private Sub txtCap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCap.Click
        ' Clicking the box resets the limit to 5 seconds; the TextChanged handler then applies and
        ' saves it.
        txtCap.Text = "5"
    End Sub

    ' ----------------- Keyboad Control  ---------------
    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
        ' Each button writes "0" first, so the real code always changes the text and
        ' Label3_TextChanged fires even when the same button is pressed twice. When the text was
        ' not already "0", code 0 is also sent.
        Label3.Text = "0"
        Label3.Text = "1"
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Label3.Text = "0"
        Label3.Text = "2"
    End Sub

    Private Sub btnRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRight.Click
        Label3.Text = "0"
        Label3.Text = "3"
    End Sub

    Private Sub btnLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeft.Click
        Label3.Text = "0"
        Label3.Text = "4"
    End Sub

    Private Sub btnF01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF01.Click
        Label3.Text = "0"
        Label3.Text = "5"
    End Sub

    Private Sub btnF02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF02.Click
        Label3.Text = "0"
        Label3.Text = "6"
    End Sub

    Private Sub btnF03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF03.Click
        Label3.Text = "0"
        Label3.Text = "7"
    End Sub

    Private Sub btnF04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF04.Click
        Label3.Text = "0"
        Label3.Text = "8"
    End Sub

    Private Sub btnF05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF05.Click
        Label3.Text = "0"
        Label3.Text = "9"
    End Sub

    Private Sub btnF06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF06.Click
        Label3.Text = "0"
        Label3.Text = "10"
    End Sub

    Private Sub btnF07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF07.Click
        Label3.Text = "0"
        Label3.Text = "11"
    End Sub

    Private Sub btnF08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF08.Click
        Label3.Text = "0"
        Label3.Text = "12"
    End Sub

    Private Sub btnF09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF09.Click
        ' F9 and F10 only write "0", which sends code 0 when the text changes.
        Label3.Text = "0"
    End Sub

    Private Sub btnF10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF10.Click
        Label3.Text = "0"
    End Sub

    Private Sub btnF11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF11.Click
        ' F11 sends code 201.
        Label3.Text = "0"
        Label3.Text = "201"
    End Sub

    Private Sub btnF12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF12.Click
        ' F12 toggles CheckBox1, and CheckBox1_CheckedChanged then turns speech recognition on or
        ' off.
        Label3.Text = "0"

        If CheckBox1.Checked Then
            CheckBox1.Checked = False
        Else
            CheckBox1.Checked = True
        End If
    End Sub

    Private Sub btnPlay_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs)
        Dim dirSearch As String
        dirSearch = Dir(My.Application.Info.DirectoryPath & "\" & FILENAME, FileAttribute.Normal)
    End Sub

    ' ------------------ For Moving Picture Control-----------------
    Public Function SendString(ByVal cmdString As String) As Long
        ' Returns the MCI error code, which is 0 on success. The reply buffer is the one-character
        ' string "1".
        Dim returnString As String = 1

        ' Send the command to the MCI interface
        SendString = mciSendString(cmdString, returnString, 0, 0)
    End Function

    ''' <summary>
    ''' Checking the box connects to the address in txtIp and enables speech. Unchecking it disables
    ''' speech, stops face tracking and closes the client.
    ''' </summary>
    Private Sub chkTcp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTcp.CheckedChanged
        ' --------------- check User-IP address-----------------------
        Dim ip As String = txtIp.Text

        ' --------------- confirm TCP/IP connection-----------------------
        If chkTcp.Checked Then
            objTcpClient = New System.Net.Sockets.TcpClient()

            With objTcpClient
                Try
                    ' Connect blocks the UI thread until it succeeds or fails.
                    .Connect(ip, intPortNo)

                    objNetStream = .GetStream()
                    Speech.Enabled = True
                    CheckBox1.Checked = Speech.Enabled

                Catch ex As System.Exception
                    MsgBox(ex.Message)
                    ' Unchecking after a failure re-enters this handler in the Else branch, which
                    ' closes the client that failed to connect.
                    chkTcp.Checked = False
                End Try
            End With

        Else
            Speech.Enabled = False
            CheckBox1.Checked = Speech.Enabled
            chkFace.Checked = False
            With objTcpClient
                ' Closing here ends the stream that mkpac and neck write to.
                .Close()
            End With
        End If
    End Sub

    Private Sub txtIp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIp.Click
        ' After the short pause the box is cleared, and TextChanged then disables TCP and speech
        ' until a new address is typed.
        txtIp.Text = "Set IP"
        System.Threading.Thread.Sleep(100)
        txtIp.Text = ""

    End Sub

    Private Sub txtIp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIp.TextChanged
        ' An empty address disables both checkboxes, so no connection can be attempted.
        If txtIp.Text = "" Then
            Speech.Enabled = False
            chkTcp.Checked = False
            chkTcp.Enabled = False
            CheckBox1.Checked = Speech.Enabled
            CheckBox1.Enabled = False
            If chkTcp.Checked Then
                With objTcpClient
                    .Close()
                End With
            End If
        Else
            ' Any edit to the address drops the current connection, because unchecking chkTcp
            ' closes the client. The new address is saved on each keystroke.
            If chkTcp.Checked Then
                chkTcp.Checked = False
            End If
            chkTcp.Enabled = True
            CheckBox1.Enabled = True
            My.Settings.IP = txtIp.Text
        End If
    End Sub

    Private Sub chkVideo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVideo.CheckedChanged

        ' The video window and the two camera modes exclude each other, so turning video on or off
        ' ends face and motion tracking first.
        If chkDaruma.Checked Or chkFace.Checked Then
            chkDaruma.Checked = False
            chkFace.Checked = False
        End If

        If chkVideo.Checked Then
            cmbSetup.Enabled = True
            txtCap.Enabled = True
            txtCap.Text = My.Settings.Cap
            Width = 234
            Height = 460
            ' Me.Show after frmVideo.Show brings the panel back in front of the video window.
            frmVideo.Show()
            Me.Show()
            Me.Refresh()
        Else
            cmbSetup.Enabled = False
            txtCap.Enabled = False
            Width = 234
            Height = 460
            frmVideo.Close()
        End If

        My.Settings.Video = chkVideo.Checked
    End Sub


    ' ----------------- Face Detect  ---------------
    Private Sub detect_and_draw(ByVal img As IntPtr)

        Me.BringToFront()

        'Prepare Drawing Color
        Dim colors As CvScalar() = New CvScalar() {
            CxCore.CV_RGB(255, 0, 0),
            CxCore.CV_RGB(255, 128, 0),
            CxCore.CV_RGB(255, 255, 0),
            CxCore.CV_RGB(0, 255, 0),
            CxCore.CV_RGB(0, 128, 255),
            CxCore.CV_RGB(0, 255, 255),
            CxCore.CV_RGB(0, 0, 255),
            CxCore.CV_RGB(255, 0, 255)
        }

        ' Detection runs on an image shrunk by 1.3. A 640x480 frame becomes 492x369, and the found
        ' rectangles are scaled back up by the same factor.
        Dim scale As Double = 1.3

        Dim size As CvSize = CvUtility.GetIplImageSize(img)
        Dim gray As IntPtr = CxCore.cvCreateImage(size, CxTypes.IPL_DEPTH_8U, 1)
        Dim smallImg As IntPtr = CxCore.cvCreateImage(New CvSize(CxTypes.cvRound(size.width / scale), CxTypes.cvRound(size.height / scale)), CxTypes.IPL_DEPTH_8U, 1)

        Dim i As Integer = 0
        Dim faces As IntPtr = IntPtr.Zero

        Dim r As CvRect
        Dim face As CvPoint

        Cv.cvCvtColor(img, gray, CxTypes.CV_BGR2GRAY)
        Cv.cvResize(gray, smallImg, CxTypes.CV_INTER_LINEAR)
        ' Histogram equalization evens out brightness before the cascade runs.
        Cv.cvEqualizeHist(smallImg, smallImg)

        ' The storage is cleared each frame so the face sequences do not pile up.
        CxCore.cvClearMemStorage(mStorage)

        If mCascade <> IntPtr.Zero Then
            Dim t As Double = CxCore.cvGetTickCount()   'Quest Time


            ' Searches with a scale step of 1.1, at least 2 neighbouring hits, and faces of at
            ' least 30x30 in the small image.
            faces = Cv.cvHaarDetectObjects(smallImg, mCascade, mStorage, 1.1, 2, 0, New CvSize(30, 30))

            'Faces Quest Time
            t = CxCore.cvGetTickCount - t


            If faces <> IntPtr.Zero Then
                Dim seq As CvSeq = CvSeq.CreateFrom(faces)

                For i = 0 To seq.total - 1
                    Dim pr As IntPtr = CxCore.cvGetSeqElem(faces, i)

                    r = CvUtility.PtrToStructure(Of CvRect)(pr)

                    ' Worked example: a 100x100 rectangle at x=200 in the small image gives a
                    ' centre of (200+50)*1.3=325 and a radius of 200*0.25*1.3=65.
                    face.x = CxTypes.cvRound((r.x + r.width * 0.5) * scale)
                    face.y = CxTypes.cvRound((r.y + r.height * 0.5) * scale)
                    radius = CxTypes.cvRound((r.width + r.height) * 0.25 * scale)

                    CxCore.cvCircle(img, face, radius, colors(i Mod 8), 3, 8, 0)

                    ' Fix(v + 0.5*Sign(v)) rounds half away from zero. For example, 325*256/640 =
                    ' 130, which hit treats as the middle band.
                    x = CInt(Fix(face.x * 256 / size.width + 0.5 * Math.Sign(face.x * 256 / size.width)))

                Next i

                ' x and radius now hold the values of the last face in the sequence.
                If seq.total <> 0 Then

                    ' With mvf at 0 the face is acted on at once. Otherwise Timer1 calls hit on
                    ' its next tick.
                    If mvf = 0 Then
                        Call moove()
                    Else
                        Timer1.Start()
                    End If

                    ' "1C" is sent only on the first frame of a run with faces; face_c goes back
                    ' to 0 on a face-less frame.
                    If face_c = 0 Then
                        face_c = face_c + 1

                        If face_c > 254 Then
                            face_c = 1
                        End If

                        mtr = "1C"
                        Call mkpac()
                    End If

                Else
                    ' With no face, dg climbs by 100 per frame until it reaches 600, then jumps to
                    ' 65536 and falls by 100 to 64936 (65536-600) before wrapping to 0. Each
                    ' reversal counts in nct.
                    If rf = False Then

                        dg = dg + 100
                        Application.DoEvents()

                        If dg >= 600 Then
                            nct += 1
                            dg = 65536
                            rf = True
                        End If

                    ElseIf rf = True Then

                        dg = dg - 100
                        Application.DoEvents()

                        If dg <= 64936 Then
                            nct += 1
                            dg = 0
                            rf = False
                        End If
                    End If

                    ' neck sends the new dg on each face-less frame.
                    Call neck()

                    face_c = 0
                End If

                ' After more than four reversals without a face, mvf is cleared so the next face
                ' calls moove directly.
                If nct > 4 Then ' 5 is to long 
                    nct = 0
                    mvf = 0
                End If
            End If
        End If

        HighGUI.cvShowImage("result", img)

        ' The gray and small images are created anew for each frame and released here.
        CxCore.cvReleaseImage(gray)
        CxCore.cvReleaseImage(smallImg)
    End Sub


    ' ----------------- Start Face detecting ---------------
    Private Sub Detect()
        ' Picks a cascade and a source from the command line. A first argument of --cascade=path
        ' sets the cascade, and the next argument is the source. Without it, the default cascade
        ' under curPath is used and the first argument is the source.
        Dim argc As Integer

        Dim cascade_name As String
        Dim arg As String
        Dim device As Integer
        Dim curPath As String = CvUtility.GetDLLPath() + "\MIRAI-VCE"

        argc = My.Application.CommandLineArgs.Count
        If 0 < argc AndAlso My.Application.CommandLineArgs(0).StartsWith("--cascade=") Then
            cascade_name = My.Application.CommandLineArgs(0).Substring("--cascade=".Length)

            If (argc > 1) Then
                arg = My.Application.CommandLineArgs(1)
            Else
                arg = ""
            End If
        Else
            cascade_name = curPath + "\haarcascade_frontalface_alt2.xml"

            If (argc > 0) Then
                arg = My.Application.CommandLineArgs(0)
            Else
                arg = ""
            End If
        End If

        txtDb.Text = curPath

        ' The cascade and the storage of an earlier run are used again.
        If mCascade = IntPtr.Zero Then mCascade = CxCore.cvLoad(cascade_name, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero)

        If mCascade = IntPtr.Zero Then
            Console.WriteLine("ERROR: Could not load classifier cascade")
            Console.WriteLine("Usage: facedetect --cascade=""<cascade_path>"" [filename|camera_index]")
            MsgBox("ERROR: Could not load classifier cascade")
            chkFace.Checked = False
            Return
        End If


        If mStorage = IntPtr.Zero Then mStorage = CxCore.cvCreateMemStorage(0)

        'Quest Reading Image or Camera
        device = 0
        ' No argument, or an integer, selects a camera by index. Any other text is opened as a
        ' video file.
        If arg = "" OrElse Integer.TryParse(arg, device) Then

            capture1 = HighGUI.cvCaptureFromCAM(device)

        Else
            capture1 = HighGUI.cvCaptureFromAVI(arg)
        End If

        'Video capture Loop
        HighGUI.cvNamedWindow("result", 1)

        'Confirm Camera
        If capture1 <> IntPtr.Zero Then
            ' Runs on the UI thread until a frame cannot be grabbed or retrieved, or a key is
            ' pressed in the OpenCV window; cvWaitKey returns -1 when no key came within 10 ms.
            While True

                If HighGUI.cvGrabFrame(capture1) = 0 Then
                    Exit While
                End If


                Dim frame As IntPtr
                frame = HighGUI.cvRetrieveFrame(capture1)

                If frame = IntPtr.Zero Then
                    Exit While
                End If

                If frame_copy = IntPtr.Zero Then
                    frame_copy = CxCore.cvCreateImage(CvUtility.GetIplImageSize(frame), CxTypes.IPL_DEPTH_8U, CvUtility.GetIplImageChannels(frame))
                End If

                'Memory Copy
                If CvUtility.GetIplImageOrigin(frame) = 0 Then
                    CxCore.cvCopy(frame, frame_copy, IntPtr.Zero)
                Else
                    CxCore.cvFlip(frame, frame_copy, 0)
                End If

                detect_and_draw(frame_copy)

                ' wait for a key press
                If HighGUI.cvWaitKey(10) >= 0 Then
                    Exit While
                End If
            End While

            ' The copy and the capture are released here when the loop ends. Unchecking chkFace
            ' releases them too.
            CxCore.cvReleaseImage(frame_copy)
            HighGUI.cvReleaseCapture(capture1)
        End If
    End Sub

    ''' <summary>
    ''' Encodes dg as a 16-bit little-endian value in bytes 16 and 17 of a 22-byte servo packet and
    ''' writes it. It then pauses 100 ms, which also paces the sweep.
    ''' </summary>
    Private Sub neck()
        ' ---------- Declare Variables -------------
        Dim packet(22) As Byte

        With objNetStream
            dgs = dg.ToString("X")
            dgc = Len(dgs)

            ' The hex text is split into a low byte, dg1, and a high byte, dg2. For example, 500
            ' is "1F4", giving 244 and 1. 65436 is "FF9C", giving &H9C and &HFF, which is the
            ' 16-bit form of -100.
            Select Case dgc
                Case 1
                    dg1 = dgs.Substring(0, 1)
                    dg2 = "0"
                Case 2
                    dg1 = dgs.Substring(0, 2)
                    dg2 = "0"
                Case 3
                    dg1 = dgs.Substring(1, 2)
                    dg2 = dgs.Substring(0, 1)
                Case 4
                    dg1 = dgs.Substring(2, 2)
                    dg2 = dgs.Substring(0, 2)

                Case Is < 4

            End Select
            ' --------------- set packet 1 byte-----------------------
            packet(0) = 250  'Head code 250 1byte
            packet(1) = 250  'Second haead code 250 1byte
            packet(2) = 0
            packet(3) = 32
            packet(4) = 0    ' Random Number 4'byte
            packet(5) = 0
            packet(6) = 0
            packet(7) = 12
            packet(8) = 2    'Servo Data 18'byte
            packet(9) = 0    'Not Use
            packet(10) = 0   'Not Use
            packet(11) = 0   'Not Use
            packet(12) = 0   'Not Use
            packet(13) = 0   'Not Use
            packet(14) = 20  'Address 14
            packet(15) = 4
            packet(16) = CByte("&H" & dg1)
            packet(17) = CByte("&H" & dg2)
            packet(18) = 30 'Time 
            packet(19) = 0  'Not Use
            ' Bytes 0-1 and 20-21 frame the packet with 250 and 251. The array has 23 elements,
            ' but only the first 22 are written.
            packet(20) = 251 'EndCode
            packet(21) = 251

            'servo motor run
            .Write(packet, 0, 22)
            Application.DoEvents()
            Sleep(100)

        End With
    End Sub

    ''' <summary>
    ''' Reacts to a face seen at either end of the sweep. Because dg is a multiple of 100, the two
    ''' ranges catch only 65036 (65536-500) and 500. The first sends "1A", the second "1B", and each
    ''' resets dg to the opposite start and defers the next reaction through mvf. Any other dg below
    ''' 500, or from 700 to 64936, goes on to hit.
    ''' </summary>
    Private Sub moove()

        If dg > 64936 Then
            If dg <= 65036 Then
                With objNetStream
                    mtr = "1A"
                    Call mkpac()
                    dg = 0
                    Application.DoEvents()
                    mvf = 1
                End With
            End If
        ElseIf dg >= 500 Then
            If dg < 700 Then
                With objNetStream
                    mtr = "1B"
                    Call mkpac()
                    dg = 65536
                    Application.DoEvents()
                    mvf = 1
                End With
            End If
        Else
            Call hit()
        End If

    End Sub

    ''' <summary>
    ''' Releases mCap, which nothing shown assigns; the camera loops use capture1.
    ''' </summary>
    Private Sub CameraCaptureEnd()
        'DLL For Video Close
        HighGUI.cvReleaseCapture(mCap)

    End Sub

    ''' <summary>
    ''' Acts only when the face centre x lies in 80..175. A radius above 130 alternates "12" and
    ''' "13". A radius from 51 to 79 alternates "17" and "16". A radius of 80..130, or 50 and below,
    ''' sends nothing. mvf goes back to 0 only after a send.
    ''' </summary>
    Private Sub hit()
        With objNetStream
            If x >= 80 And x < 176 Then
                If radius > 130 Then
                    If hit_c1 = 0 Then
                        hit_c1 = hit_c1 + 1
                        mtr = "12"
                    Else
                        hit_c1 = 0
                        mtr = "13"
                    End If

                    Call mkpac()
                    Application.DoEvents()
                    mvf = 0

                ElseIf radius < 80 Then
                    If radius > 50 Then
                        If hit_c2 = 0 Then
                            hit_c2 = hit_c2 + 1
                            mtr = "17"
                        Else
                            hit_c2 = 0
                            mtr = "16"
                        End If

                        Call mkpac()
                        Application.DoEvents()
                        mvf = 0

                    End If
                Else
                    Return
                End If
            End If
        End With
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stops the timer first so that each deferral from detect_and_draw leads to one hit call.
        Timer1.Stop()

        hit()

    End Sub

    Private Sub chkFace_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFace.CheckedChanged

        ' Face tracking needs a TCP connection. Turning it on clears the video and motion modes,
        ' shows a message, and then blocks in Detect until its loop ends.
        If chkTcp.Checked Then
            If chkVideo.Checked Or chkDaruma.Checked Then
                chkVideo.Checked = False
                chkDaruma.Checked = False
            End If

            If chkFace.Checked Then
                MsgBox("動画画面では終了しないで下さいね！")
                Call Detect()
            Else
                Me.TopMost = False
                OpenCVLib.CxCore.cvReleaseImage(frame_copy)
                OpenCVLib.HighGUI.cvReleaseCapture(capture1)
                OpenCVLib.HighGUI.cvDestroyWindow("result")
            End If
        Else
            chkFace.Checked = False
            MsgBox("まず接続を行ってください。")
        End If

    End Sub

    Private Sub Form1_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        ' Keeps the video form docked just right of the 234-pixel-wide panel.
        frmVideo.Left = Me.Left + 235
        frmVideo.Top = Me.Top
    End Sub
    ' ----------------- Before Update -----------------
    Private Sub chkDaruma_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDaruma.CheckedChanged

        ' Motion tracking needs a TCP connection. Turning it on centres the head (dg = 0 through
        ' neck), keeps the panel on top, and blocks in daruma until its loop ends.
        If chkTcp.Checked Then
            If chkVideo.Checked Or chkFace.Checked Then
                chkVideo.Checked = False
                chkFace.Checked = False
            End If

            If chkDaruma.Checked Then
                MsgBox("動画画面では終了しないで下さいね！")
                dg = 0
                Call neck()
                Me.TopMost = True
                Call daruma()
            Else
                Me.TopMost = False
                OpenCVLib.CxCore.cvReleaseImage(frame_copy)
                OpenCVLib.HighGUI.cvReleaseCapture(capture1)
                OpenCVLib.HighGUI.cvDestroyWindow("Motion")
            End If
        Else
            chkDaruma.Checked = False
            MsgBox("まず接続を行ってください。")
        End If

    End Sub

    ''' <summary>
    ''' Opens a camera (index from the first argument, or 0) or a video file. For each frame it
    ''' draws the motion history into frame_copy through update_mhi and shows it in the "Motion"
    ''' window, until a key is pressed or a grab fails.
    ''' </summary>
    Private Sub daruma()
        Dim argc As Integer
        Dim device As Integer

        argc = My.Application.CommandLineArgs.Count
        device = 0

        If argc = 0 OrElse 0 < argc AndAlso Integer.TryParse(My.Application.CommandLineArgs(0), device) Then

            capture1 = HighGUI.cvCaptureFromCAM(device)

        Else
            capture1 = HighGUI.cvCaptureFromFile(My.Application.CommandLineArgs(0))
        End If

        If capture1 <> IntPtr.Zero Then
            HighGUI.cvNamedWindow("Motion", 1)
            While True
                If HighGUI.cvGrabFrame(capture1) = 0 Then
                    Exit While
                End If

                Dim image As IntPtr = HighGUI.cvRetrieveFrame(capture1)
                If image <> IntPtr.Zero Then

                    If frame_copy = IntPtr.Zero Then
                        ' The output is allocated once at the first frame's size as a zeroed
                        ' 3-channel image with the camera's row origin.
                        frame_copy = CxCore.cvCreateImage(CvUtility.GetIplImageSize(image), CxTypes.IPL_DEPTH_8U, 3)
                        CxCore.cvZero(frame_copy)
                        CvUtility.SetIplImageOrigin(frame_copy, CvUtility.GetIplImageOrigin(image))
                    End If
                End If

                update_mhi(image, frame_copy, 50)

                HighGUI.cvShowImage("Motion", frame_copy)

                If HighGUI.cvWaitKey(10) >= 0 Then
                    Exit While
                End If
            End While
            HighGUI.cvReleaseCapture(capture1)
            HighGUI.cvDestroyWindow("Motion")
        End If


    End Sub

    ''' <summary>
    ''' Keeps a ring of N grayscale frames and takes the difference between the newest frame and the
    ''' one five calls older. It thresholds that into a silhouette, updates the motion history, and
    ''' paints it into dst's first channel. Then it segments moving regions and sends commands while
    ''' drawing direction arrows.
    ''' </summary>
    Private Sub update_mhi(ByVal img As IntPtr, ByVal dst As IntPtr, ByVal diff_threshold As Integer)
        ' Time in seconds from the system tick counter; the motion history stores these
        ' timestamps.
        Dim timestamp As Double = System.Environment.TickCount / 1000
        Dim size As CvSize = CvUtility.GetIplImageSize(img)
        Dim i As Integer
        Dim idx1 As Integer = last

        Me.BringToFront()

        Dim idx2 As Integer
        Dim silh As IntPtr
        Dim size1 As CvSize = CvUtility.GetIplImageSize(mhi)

        ' allocate images at the beginning or reallocate them if the frame size is changed
        If mhi = IntPtr.Zero Or size1.width <> size.width Or size1.height <> size.height Then

            ' --------- Cyclic List Array is NULL ----------
            If buf Is Nothing Then
                ' A fresh ring has N slots; N is 6, so indices run 0..5.
                ReDim buf(N - 1)
            End If

            For i = 0 To N - 1
                CxCore.cvReleaseImage(buf(i))

                buf(i) = CxCore.cvCreateImage(size, CxTypes.IPL_DEPTH_8U, 1)
                CxCore.cvZero(buf(i))
            Next i
            CxCore.cvReleaseImage(mhi)
            CxCore.cvReleaseImage(orient)
            CxCore.cvReleaseImage(segmask)
            CxCore.cvReleaseImage(mask)

            mhi = CxCore.cvCreateImage(size, CxTypes.IPL_DEPTH_32F, 1)
            CxCore.cvZero(mhi) ' clear MHI at the beginning
            orient = CxCore.cvCreateImage(size, CxTypes.IPL_DEPTH_32F, 1)
            segmask = CxCore.cvCreateImage(size, CxTypes.IPL_DEPTH_32F, 1)
            mask = CxCore.cvCreateImage(size, CxTypes.IPL_DEPTH_8U, 1)
        End If

        ' The current frame goes into slot last. Because slot idx2 is overwritten with the
        ' silhouette below, the frame in it is five calls old. For example, with last = 2 the
        ' frame goes to buf(2) and is compared with buf(3).
        Cv.cvCvtColor(img, buf(last), CxTypes.CV_BGR2GRAY) ' convert frame to grayscale

        idx2 = (last + 1) Mod N ' index of (last - (N-1))th frame
        last = idx2

        silh = buf(idx2)
        CxCore.cvAbsDiff(buf(idx1), buf(idx2), silh) ' get difference between frames

        ' With type 0, pixels whose difference exceeds diff_threshold become 1, and all others
        ' become 0.
        Cv.cvThreshold(silh, silh, diff_threshold, 1, 0) ' and threshold it
        Cv.cvUpdateMotionHistory(silh, mhi, timestamp, MHI_DURATION) ' update MHI

        ' convert MHI to blue 8u image
        CxCore.cvCvtScale(mhi, mask, 255 / MHI_DURATION, (MHI_DURATION - timestamp) * 255 / MHI_DURATION)
        CxCore.cvZero(dst)

        ' With only the first plane given, the history lands in the blue channel of the BGR
        ' output.
        CxCore.cvCvtPlaneToPix(mask, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, dst)

        ' calculate motion gradient orientation and valid orientation mask
        Cv.cvCalcMotionGradient(mhi, mask, orient, MAX_TIME_DELTA, MIN_TIME_DELTA, 3)

        ' The storage is created once and then cleared each call, so the motion sequences do not
        ' accumulate.
        If storage = IntPtr.Zero Then
            storage = CxCore.cvCreateMemStorage(0)
        Else
            CxCore.cvClearMemStorage(storage)
        End If

        ' Splits the motion history into connected regions, with a 0.5 s time step between
        ' separate motions.
        Dim seq As IntPtr = Cv.cvSegmentMotion(mhi, segmask, storage, timestamp, 0.5)
        Dim seq1 As CvSeq = CvSeq.CreateFrom(seq)

        Dim comp_rect As CvRect
        Dim count As Double

        Dim angle As Double

        ' Pass -1 treats the whole frame as one white component with arrow length 100. Later
        ' passes take each segment as red with length 30, skipping those whose width plus height
        ' is below 250.
        For i = -1 To seq1.total - 1
            Dim compColor As CvScalar

            Dim magnitude As Double

            Dim center2 As CvPoint
            Dim seg_comp As CvConnectedComp

            ' select component ROI
            If i < 0 Then
                comp_rect = New CvRect(0, 0, size.width, size.height)
                compColor = CxCore.CV_RGB(255, 255, 255)
                magnitude = 100
            Else
                seg_comp = CvUtility.PtrToStructure(Of CvConnectedComp)(CxCore.cvGetSeqElem(seq, i))
                comp_rect = seg_comp.rect

                If comp_rect.width + comp_rect.height < 250 Then
                    Continue For
                End If

                compColor = CxCore.CV_RGB(255, 0, 0)

                magnitude = 30
            End If

            ' select component ROI
            CxCore.cvSetImageROI(silh, comp_rect)
            CxCore.cvSetImageROI(mhi, comp_rect)
            CxCore.cvSetImageROI(orient, comp_rect)
            CxCore.cvSetImageROI(mask, comp_rect)

            ' calculate orientation
            angle = Cv.cvCalcGlobalOrientation(orient, mask, mhi, timestamp, MHI_DURATION)
            ' Image y grows downward, so the angle is mirrored to draw the arrow the expected way.
            angle = 360.0 - angle ' adjust for images with top-left origin

            ' Norm type 2 is the L1 norm. On a 0/1 silhouette that equals the number of moving
            ' pixels inside the ROI.
            count = CxCore.cvNorm(silh, IntPtr.Zero, 2, IntPtr.Zero) ' calculate number of points within silhouette ROI

            ' reset ROI
            CxCore.cvResetImageROI(mhi)
            CxCore.cvResetImageROI(orient)
            CxCore.cvResetImageROI(mask)
            CxCore.cvResetImageROI(silh)

            ' check for the case of little motion
            If count < comp_rect.width * comp_rect.height * 0.185 Then
                Continue For
            End If

            ' draw a clock with arrow indicating the direction
            center2 = New CvPoint((comp_rect.x + comp_rect.width \ 2), (comp_rect.y + comp_rect.height \ 2))

            ' The command is chosen by the component index i. Above 500 sends "11". From 101 to
            ' 500, the centre x chooses: below 210 sends "E", above 430 sends "F", otherwise "10".
            ' An index of 100 or less, including the whole frame, sends nothing.
            If i > 500 Then
                mtr = "11"
                Call mkpac()
                txtDb.BackColor = Color.Red
            ElseIf i > 100 Then
                If center2.x < 210 Then
                    mtr = "E"
                    Call mkpac()
                    txtDb.BackColor = Color.Blue
                ElseIf center2.x > 430 Then
                    mtr = "F"
                    Call mkpac()
                    txtDb.BackColor = Color.Green
                Else
                    mtr = "10"
                    Call mkpac()
                    txtDb.BackColor = Color.Yellow
                End If
            End If

            CxCore.cvCircle(dst, center2, CxTypes.cvRound(magnitude * 1.2), compColor, 3, 16, 0)

            ' The arrow runs from the centre at the computed angle. The sine term is subtracted
            ' because screen y points down.
            CxCore.cvLine(dst, center2, New CvPoint(CxTypes.cvRound(center2.x + magnitude * Math.Cos(angle * Math.PI / 180)), CxTypes.cvRound(center2.y - magnitude * Math.Sin(angle * Math.PI / 180))), compColor, 3, 16, 0)

        Next i
    End Sub

    ' ----------------- Send command packet  ---------------
    Private Sub mkpac()
        ' Builds an 18-byte command packet with the code from mtr in byte 13 and writes it to
        ' objNetStream. Bytes 0-1 and 16-17 are the 250 and 251 framing, and the rest are fixed.
        ' The array has 19 elements, but only 18 are sent.
        Dim packet(18) As Byte

        With objNetStream
            ' --------------- set packet 1 byte-----------------------
            packet(0) = 250  'Head code 250 1byte
            packet(1) = 250  'Second haead code 250 1byte
            packet(2) = 0
            packet(3) = 17   'Random Number 4'byte
            packet(4) = 1    'Order enabled (commnd) for order 
            packet(5) = 0    'for the future 
            packet(6) = 0
            packet(7) = 8
            packet(8) = 1    'Retun Value 1=true 2=false
            packet(9) = 16   'order 
            packet(10) = 0   'status 0=Success 
            packet(11) = 0   'Reserv 
            packet(12) = 0   'Not Reserv 
            ' For example, mtr "1C" gives 28. Text longer than two hex digits would not fit in a
            ' byte.
            packet(13) = CByte("&H" & mtr) 'Servo motor code
            packet(14) = 0   'Not Use
            packet(15) = 0   'Not Use
            packet(16) = 251 'EndCode
            packet(17) = 251

            'servo motor run
            .Write(packet, 0, 18)

        End With
    End Sub
End Class
