Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports Xunit

Public Class StartTests
    <Fact>
    Public Sub Form1LoadsWithItsSpeechWrapperOff()
        ' UI.Run queues the test on the module's single STA thread, waits for it, runs Clean
        ' afterwards even on failure, and rethrows any failure here so xUnit reports it.
        UI.Run(Sub()
                   Using form = UI.StartForm1()
                       Assert.Equal("MIRAI Voice Control Engine", form.Text)
                       ' Speech is not public, so UI.Member reads it by reflection, trying a
                       ' property of that name first and then a field.
                       Dim speech = CType(UI.Member(form, "Speech"), MiraiSpeechLib.MiraiSpeech)
                       Assert.False(speech.Enabled)
                       Assert.False(form.CheckBox1.Checked)
                       ' Five setup entries. VideoTests drives entries 1 to 4 as device dialogs,
                       ' and the combo goes back to entry 0 after each one.
                       Assert.Equal(5, form.cmbSetup.Items.Count)
                       ' Switching the wrapper on is allowed to leave it on, because Clean
                       ' switches it off again after the test so the recognizer stops reading.
                       speech.Enabled = True
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Size 192 pads the record to the size of Xlib's XEvent union on a 64-bit build, because
    ''' XSendEvent copies a whole event from this address.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Size:=192)>
    Private Structure XClientMessageEvent
        Public type As Integer
        Public serial As IntPtr
        Public send_event As Integer
        Public display As IntPtr
        Public window As IntPtr
        Public message_type As IntPtr
        Public format As Integer
        Public data0 As IntPtr
    End Structure

    <DllImport("libX11.so.6")> Private Shared Function XInternAtom(ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XSendEvent(ByVal display As IntPtr, ByVal window As IntPtr, ByVal propagate As Boolean, ByVal mask As IntPtr, ByRef message As XClientMessageEvent) As Integer
    End Function

    ''' <summary>
    ''' Asks a window to close, as a window manager's close button does.
    ''' </summary>
    Private Shared Sub CloseWindow(ByVal window As Long)
        ' 33 is the ClientMessage event type from the X11 protocol headers.
        Const ClientMessage As Integer = 33
        Dim display As IntPtr = UI.XOpenDisplay(IntPtr.Zero)
        ' Format 32 makes the data read as longs. WM_PROTOCOLS with WM_DELETE_WINDOW in the first
        ' long is the message a window manager sends when its close button is pressed.
        Dim message As New XClientMessageEvent With {.type = ClientMessage, .window = New IntPtr(window), .format = 32,
            .message_type = XInternAtom(display, "WM_PROTOCOLS", False), .data0 = XInternAtom(display, "WM_DELETE_WINDOW", False)}
        ' With an empty event mask and no propagation, X delivers the event to the client that
        ' created the window, which is the program.
        XSendEvent(display, message.window, False, IntPtr.Zero, message)
        ' Closing the display flushes Xlib's output buffer, so the event is actually sent before
        ' this returns.
        UI.XCloseDisplay(display)
    End Sub

    ''' <summary>
    ''' What xdotool prints, a line an item.
    ''' </summary>
    Private Shared Function Xdotool(ByVal args As String) As String()
        ' ReadToEnd returns only once xdotool closes its output, so each call waits for that
        ' xdotool run to finish.
        Using run = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' Dropping empty entries makes a search with no match give a zero-length array, which
            ' the loops below test with Length.
            Return run.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    <Fact>
    Public Sub ClosingTheProgramAfterAMessageEndsIt()
        ' The program runs as its own Mono process. Its standard input is redirected, so it is a
        ' pipe from the test rather than the test runner's own input.
        Using program = Process.Start(New ProcessStartInfo("mono", "Project1.exe") With {.UseShellExecute = False, .RedirectStandardInput = True})
            ' F12 without a connection shows "Not cnnected", asked until a message box is there
            ' (the window may not be there yet, or not yet ready), then answered with Enter.
            For tries As Integer = 1 To 30
                For Each window As String In Xdotool("search --name ""MIRAI Voice Control Engine""")
                    ' --sync waits until the window has focus, so F12 reaches it and not whichever
                    ' window had focus before.
                    Xdotool("windowfocus --sync " & window & " key F12")
                Next
                Threading.Thread.Sleep(1000)
                If Xdotool("search --name ^OK$").Length > 0 Then Exit For
            Next
            ' Enter is pressed up to ten times, stopping once no window named exactly OK is left.
            For tries As Integer = 1 To 10
                If Xdotool("search --name ^OK$").Length = 0 Then Exit For
                Xdotool("key Return")
                Threading.Thread.Sleep(500)
            Next
            ' WM_DELETE_WINDOW is sent to every main window once a second for up to 30 seconds,
            ' until the process exits.
            For tries As Integer = 1 To 30
                For Each window As String In Xdotool("search --name ""MIRAI Voice Control Engine""")
                    CloseWindow(CLng(window))
                Next
                If program.WaitForExit(1000) Then Exit For
            Next
            Assert.True(program.HasExited)
            ' An exit code of 0 shows the close ended the program normally, after a message box
            ' had already been answered.
            Assert.Equal(0, program.ExitCode)
        End Using
    End Sub
End Class
