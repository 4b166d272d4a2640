' Wraps a SAPI shared recognition context so that each accepted phrase becomes an
' SKSpeechEventArgs raised through the Recognition event. Enabled both sets grammar rule ID 0
' active or inactive and gates RecoContext_Recognition, which drops every result while the flag is
' False. For each phrase the handler copies every semantic property's value, name and covered
' words into parallel arrays, plus the name of the phrase's first child rule.
Imports SpeechLib
Public Class SKSpeechEventArgs
    Inherits System.EventArgs
    Public RecoCount As Integer = 0
    Public RuleName As String = ""
    Public values() As Integer
    Public Words(), ItemName() As String
    ''' <summary>
    ''' ReDim takes an upper bound, so each array gets Count + 1 slots. The handler fills indexes 0
    ''' to Count - 1 and the last slot keeps its default, so handlers should read RecoCount entries.
    ''' </summary>
    Public Sub New(ByVal Count As Integer)
        ReDim values(Count)
        ReDim Words(Count)
        ReDim ItemName(Count)
        Me.RecoCount = Count
    End Sub
End Class
Public Class MiraiSpeech

    Private objRecoContext As SpSharedRecoContext
    Private grammar As ISpeechRecoGrammar
    Private RecoEnabled As Boolean

    Public Event Recognition As RecognitionEventHandler


    Public Property Enabled() As Boolean
        Get
            Return RecoEnabled
        End Get
        Set(ByVal value As Boolean)
            RecoEnabled = value

            If RecoEnabled Then
                grammar.CmdSetRuleIdState(0, SpeechLib.SpeechRuleState.SGDSActive)
            Else
                grammar.CmdSetRuleIdState(0, SpeechLib.SpeechRuleState.SGDSInactive)
            End If
        End Set
    End Property

    Public Sub RecoContext_Hypothesis(ByVal streamNumber As Integer, ByVal streamPosition As Object, ByVal Result As ISpeechRecoResult)

    End Sub
    Public Sub RecoContext_FalseReco(ByVal StreamNumber As Integer, ByVal StreamPosition As Object, ByVal Result As ISpeechRecoResult)

    End Sub
    Public Sub RecoContext_Recognition(ByVal StreamNumber As Integer, ByVal StreamPosition As Object, ByVal RecognitionType As SpeechLib.SpeechRecognitionType, ByVal Result As ISpeechRecoResult)
        Dim nCount As Integer


        ' The flag is checked here as well as in the rule state, so a result still in flight is
        ' dropped once Enabled is False.
        If Not RecoEnabled Then Exit Sub

        'set values based on recognition result
        nCount = Result.PhraseInfo.Properties.Count()
        Dim e As New SKSpeechEventArgs(nCount)
        ' A phrase may have no child rule: then an empty name.
        e.RuleName = If(Result.PhraseInfo.Rule.Children.Count > 0, Result.PhraseInfo.Rule.Children.Item(0).Name, "")
        Debug.WriteLine("1")
        ' Index k is shared by values, ItemName and Words. With zero properties the loop does not
        ' run and the event still fires with only RuleName set.
        For k As Integer = 0 To nCount - 1
            e.values(k) = Result.PhraseInfo.Properties.Item(k).Value()
            e.ItemName(k) = Result.PhraseInfo.Properties.Item(k).Name()
            ' The words that the k-th property covers.
            e.Words(k) = Result.PhraseInfo.GetText(Result.PhraseInfo.Properties.Item(k).FirstElement, Result.PhraseInfo.Properties.Item(k).NumberOfElements)
        Next
        ' Handlers run before this method returns.
        RaiseEvent Recognition(Me, e)
        Debug.WriteLine("2")
    End Sub

    Delegate Sub RecognitionEventHandler(ByVal sender As Object, ByVal e As SKSpeechEventArgs)


End Class
