Imports Xunit

Public Class VideoTests
    ''' <summary>
    ''' This is My.Forms' default instance. Clean sets it to Nothing after each test, so every test
    ''' starts with a new video window.
    ''' </summary>
    Private Shared ReadOnly Property Video As Global.Project1.frmVideo
        Get
            Return Global.Project1.My.MyProject.Forms.frmVideo
        End Get
    End Property

    <Fact>
    Public Sub TheVideoWindowOpensBesideForm1AndClosesWithTheBox()
        UI.Run(Sub()
                   Using form = UI.StartForm1()
                       form.chkVideo.Checked = True
                       Assert.True(Video.Visible)
                       Assert.True(form.cmbSetup.Enabled)
                       ' The range allows one pixel of slack in where the video window sits
                       ' relative to Form1.
                       Assert.InRange(Video.Left - form.Left, 234, 235)
                       form.chkVideo.Checked = False
                       Assert.False(Video.Visible)
                       Assert.False(form.cmbSetup.Enabled)

                       ' Closing the video window on its own, instead of through the box, must
                       ' also clear chkVideo.
                       form.chkVideo.Checked = True
                       Video.Close()
                       Assert.False(form.chkVideo.Checked)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub EachSetupEntryOpensItsDialogOnTheControl()
        UI.Run(Sub()
                   Using form = UI.StartForm1()
                       form.chkVideo.Checked = True
                       For Each entry As Integer In {1, 2, 3, 4}
                           ' Answering closes each message box that the AxezVidCap stub's dialog
                           ' opens and collects its text. For example, entry 3 gives "Compression
                           ' Options: no capture device".
                           Dim messages = UI.Answering(Sub() form.cmbSetup.SelectedIndex = entry)
                           ' Assert.Single requires exactly one box per entry. The entry is used
                           ' minus one as the index into the name list.
                           Assert.Equal({"Video Format", "Video Source", "Compression Options", "Audio Format"}(entry - 1) & ": no capture device", Assert.Single(messages))
                           Assert.Equal(0, form.cmbSetup.SelectedIndex)
                       Next
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ACapturedPictureIsSavedThenBrowsedThenTheCameraComesBack()
        UI.Run(Sub()
                   Using form = UI.StartForm1()
                       form.chkVideo.Checked = True
                       Dim file As String = Global.Project1.My.MyProject.Application.Info.DirectoryPath & "\capture.bmp"
                       ' With the file deleted, View has nothing to load and reports "File not
                       ' found".
                       IO.File.Delete(file)
                       Assert.Equal({"File not found"}, UI.Answering(Sub() Video.btnView.PerformClick()))

                       Dim shown As Boolean = False
                       ' The Paint handler records whether picCap held an image while it was
                       ' painted. This shows the capture was displayed before being cleared again.
                       AddHandler Video.picCap.Paint, Sub() shown = Video.picCap.Image IsNot Nothing
                       Video.btnSaveDIB.PerformClick()
                       Assert.True(shown)
                       Using saved As New System.Drawing.Bitmap(file)
                           ' The stub's SaveDIB draws a bitmap of the control's own Width and
                           ' Height, so the saved file matches ezVidCap1's size.
                           Assert.Equal(Video.ezVidCap1.Size, saved.Size)
                       End Using
                       Assert.Null(Video.picCap.Image)

                       Video.btnView.PerformClick()
                       Assert.Equal(Video.ezVidCap1.Size, Video.picCap.Image.Size)
                       Assert.True(Video.btnBack.Visible)
                       Assert.False(Video.ezVidCap1.Visible)
                       Assert.False(Video.btnSaveDIB.Enabled)

                       Video.btnBack.PerformClick()
                       Assert.Null(Video.picCap.Image)
                       Assert.True(Video.ezVidCap1.Visible)
                       Assert.True(Video.btnView.Visible)
                       Assert.True(Video.cmdRec.Enabled AndAlso Video.btnPlay.Enabled AndAlso Video.btnSaveDIB.Enabled)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub RecordingRunsItsTimeOrUntilStopThenReplayRunsToItsEnd()
        UI.Run(Sub()
                   ' A WinForms timer ticks only while this thread pumps messages. The stub's
                   ' CaptureVideo does that with DoEvents, so the tick comes during recording.
                   Using form = UI.StartForm1(), timer As New Timer With {.Interval = 300}
                       form.chkVideo.Checked = True
                       ' Emptying txtCap first makes the change to "5" a real change, so the limit
                       ' is set even if the text was already "5".
                       form.txtCap.Text = ""
                       form.txtCap.Text = "5"
                       Dim stopShown As Boolean = False
                       AddHandler timer.Tick, Sub()
                                                  timer.Stop()
                                                  stopShown = Video.cmdStop.Visible AndAlso Not Video.cmdRec.Visible
                                                  ' Stop is clicked about 300 ms into recording, well
                                                  ' before the 5-second limit, which is why the
                                                  ' elapsed time must be under 3 seconds.
                                                  Video.cmdStop.PerformClick()
                                              End Sub
                       timer.Start()
                       Dim started As DateTime = DateTime.Now
                       Video.cmdRec.PerformClick()
                       Assert.True(stopShown)
                       Assert.InRange((DateTime.Now - started).TotalSeconds, 0, 3)
                       Assert.True(Video.cmdRec.Visible)
                       Assert.False(Video.cmdStop.Visible)
                       Assert.EndsWith("\capture.avi", Video.ezVidCap1.CaptureFile)

                       ' After emptying txtCap the limit is 1, as the next test shows, yet replay
                       ' must still take 2 to 4 seconds.
                       form.txtCap.Text = ""
                       started = DateTime.Now
                       Video.btnPlay.PerformClick()
                       Assert.InRange((DateTime.Now - started).TotalSeconds, 2, 4)
                       Assert.False(Video.picCap.Visible)
                       Assert.True(Video.ezVidCap1.Visible)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub TheCaptureSecondsSetTheTimeLimit()
        UI.Run(Sub()
                   Using form = UI.StartForm1()
                       form.chkVideo.Checked = True
                       form.txtCap.Text = "12"
                       Assert.Equal(12, Video.ezVidCap1.TimeLimit)
                       form.txtCap.Text = ""
                       ' An empty text and non-numeric text both leave the limit at 1.
                       Assert.Equal(1, Video.ezVidCap1.TimeLimit)
                       form.txtCap.Text = "a"
                       Assert.Equal(1, Video.ezVidCap1.TimeLimit)
                       ' OnClick is protected, so UI.Invoke finds it by reflection up the base
                       ' types. Clicking resets the text to "5", and the limit follows.
                       UI.Invoke(form.txtCap, "OnClick", EventArgs.Empty)
                       Assert.Equal("5", form.txtCap.Text)
                       Assert.Equal(5, Video.ezVidCap1.TimeLimit)
                   End Using
               End Sub)
    End Sub
End Class
