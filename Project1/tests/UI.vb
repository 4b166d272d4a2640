Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

' The tests share port 5001 and the display, so they run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms in the test process, all tests on one thread as in the program
''' (Mono's WinForms posts to the first thread that uses it), and answers the message boxes they open.
''' </summary>
Friend Module UI
    Private ReadOnly tests As New Concurrent.BlockingCollection(Of Action)

    Private ReadOnly microphone As New Microphone()
    Private started As Global.Project1.Form1

    Public Sub Run(ByVal test As Action)
        Dim failure As Exception = Nothing
        Using done As New ManualResetEvent(False)
            tests.Add(Sub()
                          Try
                              Try
                                  test()
                              Finally
                                  Clean()
                              End Try
                          Catch ex As Exception
                              failure = ex
                          End Try
                          done.Set()
                      End Sub)
            done.WaitOne()
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    <Runtime.InteropServices.DllImport("libX11.so.6")> Friend Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11.so.6")> Friend Function XCloseDisplay(ByVal display As IntPtr) As Integer
    End Function

    Sub New()
        ' The X server refuses connections for a moment while it resets, after its last client
        ' has gone; the forms' first connection waits for one that it takes.
        For wait As Integer = 1 To 100
            Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
            If display <> IntPtr.Zero Then
                XCloseDisplay(display)
                Exit For
            End If
            System.Threading.Thread.Sleep(100)
        Next
        Dim thread As New Thread(Sub()
                                     For Each test As Action In tests.GetConsumingEnumerable()
                                         test()
                                     Next
                                 End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
    End Sub

    ''' <summary>
    ''' After a test: its form's speech wrapper, which goes on hearing, switched off; no video
    ''' window (it outlives Form1); the closed windows let go.
    ''' </summary>
    Private Sub Clean()
        If started IsNot Nothing Then CType(Member(started, "Speech"), MiraiSpeechLib.MiraiSpeech).Enabled = False
        started = Nothing
        Global.Project1.My.MyProject.Forms.frmVideo = Nothing
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Form1 as the program makes it, shown and loaded. The caller disposes of it.
    ''' </summary>
    Public Function StartForm1() As Global.Project1.Form1
        ' The speech recognizer hears standard input from the first speech wrapper on.
        Console.SetIn(microphone)
        Dim form As Global.Project1.Form1 = Global.Project1.My.MyProject.Forms.Form1
        started = form
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Says a phrase to the recognizer, heard when the form's message loop runs next.
    ''' </summary>
    Public Sub Speak(ByVal phrase As String)
        microphone.Lines.Add(phrase)
    End Sub

    ''' <summary>
    ''' Says a phrase to the recognizer, and lets the form act on what it hears.
    ''' </summary>
    Public Sub Say(ByVal phrase As String)
        Speak(phrase)
        For wait As Integer = 1 To 30
            Application.DoEvents()
            Thread.Sleep(10)
        Next
    End Sub

    ''' <summary>
    ''' Closes each message box that opens while this runs, and gives their texts.
    ''' </summary>
    Public Function Answering(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If open.GetType().Name = "MessageBoxForm" Then
                                               texts.Add(MessageText(open))
                                               open.Close()
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    ''' <summary>
    ''' Form1 connected to a listener of the test's own on 127.0.0.1:5001, as a user connects it.
    ''' </summary>
    Public Function Connect(ByVal form As Global.Project1.Form1, ByVal robot As Robot) As Robot
        form.txtIp.Text = "127.0.0.1"
        form.chkTcp.Checked = True
        robot.Accept()
        Return robot
    End Function

    ''' <summary>
    ''' Runs a protected or private method of an object, such as a key or an event handler.
    ''' </summary>
    Public Function Invoke(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Dim type As Type = target.GetType()
        Dim method As MethodInfo = Nothing
        While method Is Nothing
            method = type.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
            type = type.BaseType
        End While
        Return method.Invoke(target, args)
    End Function

    Private Function MessageText(ByVal box As Form) As String
        Dim field As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return CStr(field.GetValue(box))
    End Function

    ''' <summary>
    ''' A private member of the form, such as its Speech object.
    ''' </summary>
    Public Function Member(ByVal form As Object, ByVal name As String) As Object
        Const ALL As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim prop As PropertyInfo = form.GetType().GetProperty(name, ALL)
        If prop IsNot Nothing Then Return prop.GetValue(form)
        Return form.GetType().GetField(name, ALL).GetValue(form)
    End Function
End Module

''' <summary>
''' The robot's side of the link: a listener on 127.0.0.1:5001 that reads the packets that arrive.
''' </summary>
Friend Class Robot
    Implements IDisposable

    Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 5001)
    Private client As TcpClient

    Public Sub New()
        listener.Start()
    End Sub

    Public Sub Accept()
        client = listener.AcceptTcpClient()
        client.GetStream().ReadTimeout = 5000
    End Sub

    ''' <summary>
    ''' The next packet of the given length, or Nothing when the program has disconnected.
    ''' </summary>
    Public Function Packet(ByVal length As Integer) As Byte()
        Dim bytes(length - 1) As Byte
        Dim read As Integer = 0
        While read < length
            Dim count As Integer = client.GetStream().Read(bytes, read, length - read)
            If count = 0 Then Return Nothing
            read += count
        End While
        Return bytes
    End Function

    ''' <summary>
    ''' The codes (byte 13) of the next command packets.
    ''' </summary>
    Public Function Codes(ByVal count As Integer) As Integer()
        Return Enumerable.Range(0, count).Select(Function(i) CInt(Packet(18)(13))).ToArray()
    End Function

    ''' <summary>
    ''' True when nothing arrives before the program's side closes or the time runs out.
    ''' </summary>
    Public Function Quiet() As Boolean
        client.GetStream().ReadTimeout = 300
        Try
            Return client.GetStream().Read(New Byte(0) {}, 0, 1) = 0
        Catch ex As IO.IOException
            Return True
        Finally
            client.GetStream().ReadTimeout = 5000
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If client IsNot Nothing Then client.Close()
        listener.Stop()
    End Sub
End Class

''' <summary>
''' Standard input as the speech recognizer reads it: the lines that a test says.
''' </summary>
Friend Class Microphone
    Inherits IO.TextReader

    Public ReadOnly Lines As New Concurrent.BlockingCollection(Of String)

    Public Overrides Function ReadLine() As String
        Return Lines.Take()
    End Function
End Class
