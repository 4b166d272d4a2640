Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program's forms in the test process, each test on a thread of its own (the forms'
''' default instances are kept per thread), and answers the message boxes they open.
''' </summary>
Friend Module UI
    Public Sub Run(ByVal test As Action)
        Dim failure As Exception = Nothing
        Dim thread As New Thread(Sub()
                                     Try
                                         test()
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                 End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        thread.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>
    ''' Form1 as the program makes it, shown and loaded. The caller disposes of it.
    ''' </summary>
    Public Function StartForm1() As Global.Project1.Form1
        Dim form As Global.Project1.Form1 = Global.Project1.My.MyProject.Forms.Form1
        form.Show()
        Application.DoEvents()
        Return form
    End Function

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
