' Stand-in for System.Speech, which Mono does not have: the speech synthesizer that Form1 calls.
' Each text it is asked to speak is written as one line on standard output.
Namespace Global.System.Speech.Synthesis
    Public Class SpeechSynthesizer
        Public Property Rate As Integer
        Public Property Volume As Integer

        Public Sub SpeakAsyncCancelAll()
        End Sub

        Public Sub SpeakAsync(textToSpeak As String)
            Console.WriteLine(textToSpeak)
        End Sub
    End Class
End Namespace
