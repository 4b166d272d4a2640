Imports System.Diagnostics
Imports Xunit

Public Class SpeechTests
    <Fact>
    Public Sub AMovementPhraseIsSentAndShown()
        UI.Run(Sub()
                   Using form = UI.StartForm1(), robot = UI.Connect(form, New Robot())
                       ' Saying "forward" is expected to send code 1, show it in Label3 and show
                       ' the phrase in Label5.
                       UI.Say("forward")
                       Assert.Equal(1, robot.Codes(1)(0))
                       Assert.Equal("1", form.Label3.Text)
                       Assert.Equal("forward", form.Label5.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub FaceTurnsRecoOffAndStartsFaceDetectAndDarumaStartsDaruma()
        UI.Run(Sub()
                   Using form = UI.StartForm1(), robot = UI.Connect(form, New Robot())
                       ' The face phrase sends code 11, shows a message, turns CheckBox1 off and
                       ' ticks chkFace.
                       Dim messages = UI.Answering(Sub() UI.Say("face"))
                       Assert.Equal(11, robot.Codes(1)(0))
                       Assert.Contains("動画画面では終了しないで下さいね！", messages)
                       Assert.False(form.CheckBox1.Checked)
                       Assert.True(form.chkFace.Checked)

                       ' Unticking Face detect first: ticking one mode while the other is on unticks both.
                       form.chkFace.Checked = False
                       ' CheckBox1 must be ticked again for the daruma phrase to be acted on,
                       ' since phrases are ignored while it is off.
                       form.CheckBox1.Checked = True
                       messages = UI.Answering(Sub() UI.Say("daruma"))
                       ' Daruma sends code 12, followed by a 22-byte neck packet.
                       Assert.Equal(12, robot.Codes(1)(0))
                       ' The neck goes to the centre first.
                       Assert.Equal(New Byte() {0, 0}, robot.Packet(22).Skip(16).Take(2))
                       Assert.Contains("動画画面では終了しないで下さいね！", messages)
                       ' Daruma and face detect exclude each other: ticking Daruma leaves chkFace
                       ' unticked.
                       Assert.True(form.chkDaruma.Checked)
                       Assert.False(form.chkFace.Checked)
                       Assert.Equal("daruma", form.Label5.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub AKeyPhraseActsOnTheFocusedWindow()
        ' The focused window is the one that a window manager activated.
        Using windowManager = Process.Start("evilwm")
            ' Gives the window manager time to start before any window opens, so it can activate
            ' the dialog.
            Threading.Thread.Sleep(500)
            UI.Run(Sub()
                       ' other is a second window whose AcceptButton is ok, so an Enter key in it
                       ' clicks ok.
                       Using form = UI.StartForm1(), robot = UI.Connect(form, New Robot()), other As New Form(), ok As New Button(), timer As New Timer With {.Interval = 300}
                           Dim clicked As Boolean = False
                           AddHandler ok.Click, Sub() clicked = True
                           other.Controls.Add(ok)
                           other.AcceptButton = ok
                           Dim ticks As Integer = 0
                           ' The timer ticks every 300 ms on the UI thread, also while
                           ' ShowDialog's modal loop runs. The third tick, at about 900 ms, speaks
                           ' "enter"; the sixth closes other, which ends ShowDialog.
                           AddHandler timer.Tick, Sub()
                                                      ticks += 1
                                                      If ticks = 3 Then UI.Speak("enter")
                                                      If ticks = 6 Then other.Close()
                                                  End Sub
                           timer.Start()
                           other.ShowDialog()
                           Assert.True(clicked)
                           ' The enter phrase shows 241 in Label3 while nothing goes to the robot.
                           Assert.Equal("241", form.Label3.Text)
                           Assert.True(robot.Quiet())
                       End Using
                   End Sub)
            ' The window manager is stopped once the form has been closed.
            windowManager.Kill()
        End Using
    End Sub

    <Fact>
    Public Sub TheVideoPhraseOpensAndClosesTheVideoWindow()
        UI.Run(Sub()
                   Using form = UI.StartForm1(), robot = UI.Connect(form, New Robot())
                       ' The video phrase toggles chkVideo, and the first one also shows frmVideo
                       ' through My.Forms.
                       UI.Say("video")
                       Assert.True(form.chkVideo.Checked)
                       Assert.True(Global.Project1.My.MyProject.Forms.frmVideo.Visible)
                       UI.Say("video")
                       Assert.False(form.chkVideo.Checked)
                       Assert.True(robot.Quiet())
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub NothingIsActedOnForAnUnknownPhraseWithRecoOffOrWithoutAConnection()
        UI.Run(Sub()
                   Using form = UI.StartForm1()
                       ' Before connecting, a phrase changes nothing.
                       UI.Say("video")
                       Assert.False(form.chkVideo.Checked)
                       Using robot = UI.Connect(form, New Robot())
                           ' An unknown phrase is ignored even when connected with CheckBox1
                           ' ticked.
                           UI.Say("jump")
                           ' With CheckBox1 off, known phrases are ignored too.
                           form.CheckBox1.Checked = False
                           UI.Say("forward")
                           UI.Say("video")
                           Assert.False(form.chkVideo.Checked)
                           ' Label3 keeps 0, so none of the phrases set a code.
                           Assert.Equal("0", form.Label3.Text)
                           Assert.True(robot.Quiet())
                       End Using
                   End Using
               End Sub)
    End Sub
End Class
