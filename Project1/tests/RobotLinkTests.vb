Imports Xunit

Public Class RobotLinkTests
    ''' <summary>
    ''' The 13 bytes expected at the start of the first packet after the keys; the test compares
    ''' them without reading their meaning.
    ''' </summary>
    Private Shared ReadOnly HEADER As Byte() = {250, 250, 0, 17, 1, 0, 0, 8, 1, 16, 0, 0, 0}

    <Fact>
    Public Sub ConnectingTicksRecoAndTheKeysSendTheirCodes()
        UI.Run(Sub()
                   Using form = UI.StartForm1(), robot = UI.Connect(form, New Robot())
                       ' Connecting is expected to tick CheckBox1 on its own.
                       Assert.True(form.CheckBox1.Checked)
                       Dim pressed As Keys() = {Keys.Up, Keys.Down, Keys.Right, Keys.Left, Keys.F1, Keys.F2, Keys.F3, Keys.F4,
                                             Keys.F5, Keys.F6, Keys.F7, Keys.F8, Keys.F9, Keys.F10, Keys.F11}
                       For Each key As Keys In pressed
                           ' ProcessDialogKey returns True for a key the form handled, so each of
                           ' these 15 keys must be taken.
                           Assert.True(CBool(UI.Invoke(form, "ProcessDialogKey", key)))
                       Next
                       ' The first 18 bytes the robot receives after the keys form one packet: the
                       ' 13-byte header and a 5-byte tail.
                       Dim first As Byte() = robot.Packet(18)
                       Assert.Equal(HEADER, first.Take(13))
                       Assert.Equal(New Byte() {1, 0, 0, 251, 251}, first.Skip(13))
                       ' Each key writes "0" first, which is sent where Label3 held another code.
                       Assert.Equal({0, 2, 0, 3, 0, 4, 0, 5, 0, 6, 0, 7, 0, 8, 0, 9, 0, 10, 0, 11, 0, 12, 0, 201}, robot.Codes(24))
                       Assert.Equal("201", form.Label3.Text)
                       ' Nothing else is sent after those codes.
                       Assert.True(robot.Quiet())
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub F12TogglesRecoAndUntickingConnectDisconnects()
        UI.Run(Sub()
                   Using form = UI.StartForm1(), robot = UI.Connect(form, New Robot())
                       ' Each press of F12 flips CheckBox1: off, then on again, and the second
                       ' press leaves Speech enabled.
                       UI.Invoke(form, "ProcessDialogKey", Keys.F12)
                       Assert.False(form.CheckBox1.Checked)
                       UI.Invoke(form, "ProcessDialogKey", Keys.F12)
                       Assert.True(form.CheckBox1.Checked)
                       Assert.True(CType(UI.Member(form, "Speech"), MiraiSpeechLib.MiraiSpeech).Enabled)

                       ' UI.Answering runs the change and returns the messages shown meanwhile.
                       ' Unticking chkTcp is expected to untick CheckBox1 and disable Speech with
                       ' it.
                       UI.Answering(Sub() form.chkTcp.Checked = False)
                       Assert.False(form.CheckBox1.Checked)
                       Assert.False(CType(UI.Member(form, "Speech"), MiraiSpeechLib.MiraiSpeech).Enabled)
                       ' After disconnecting, the robot receives no further packet.
                       Assert.Null(robot.Packet(1))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub AnAddressWhereNothingListensLeavesConnectUnticked()
        UI.Run(Sub()
                   Using form = UI.StartForm1()
                       ' A loopback address with no listener, so the connection attempt is
                       ' refused.
                       form.txtIp.Text = "127.0.0.1"
                       Dim messages = UI.Answering(Sub() form.chkTcp.Checked = True)
                       ' The first message shown names the refusal, and chkTcp is left unticked
                       ' afterwards.
                       Assert.Contains("refused", messages(0), StringComparison.OrdinalIgnoreCase)
                       Assert.False(form.chkTcp.Checked)
                       Assert.False(form.CheckBox1.Checked)
                       Assert.False(CType(UI.Member(form, "Speech"), MiraiSpeechLib.MiraiSpeech).Enabled)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ClickingTheAddressEmptiesItAndDisablesConnectAndReco()
        UI.Run(Sub()
                   Using form = UI.StartForm1(), robot = UI.Connect(form, New Robot())
                       ' OnClick is raised by name through UI.Invoke, as a click on the text box
                       ' would raise it.
                       UI.Answering(Sub() UI.Invoke(form.txtIp, "OnClick", EventArgs.Empty))
                       Assert.Equal("", form.txtIp.Text)
                       Assert.False(form.chkTcp.Checked)
                       ' Emptying the address also disables chkTcp and CheckBox1 and disconnects.
                       Assert.False(form.chkTcp.Enabled)
                       Assert.False(form.CheckBox1.Enabled)
                       Assert.Null(robot.Packet(1))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub RecoFaceAndDarumaWantAConnection()
        UI.Run(Sub()
                   Using form = UI.StartForm1()
                       ' Without a connection, each of these boxes refuses to tick and shows a
                       ' message. CheckBox1 shows a different message from the one shared by
                       ' chkFace and chkDaruma.
                       For Each box As CheckBox In {form.CheckBox1, form.chkFace, form.chkDaruma}
                           Dim messages = UI.Answering(Sub() box.Checked = True)
                           Assert.Equal(If(box Is form.CheckBox1, "Not cnnected", "まず接続を行ってください。"), messages(0))
                           Assert.False(box.Checked)
                       Next
                   End Using
               End Sub)
    End Sub
End Class
