' Stand-in for System.Speech.Synthesis under Mono, which has no speech engine: one en-US voice,
' and every text it is given to say is written to standard error instead. Only the members that
' IISLogView's Speech class calls are here.
Namespace System.Speech.Synthesis

    Public Enum VoiceGender
        NotSet
        Male
        Female
        Neutral
    End Enum

    Public Enum VoiceAge
        NotSet = 0
        Child = 10
        Teen = 15
        Adult = 30
        Senior = 65
    End Enum

    Public Class VoiceInfo
        Public ReadOnly Property Name As String = "Stand-in voice"
        Public ReadOnly Property Culture As Globalization.CultureInfo = New Globalization.CultureInfo("en-US")
        Public ReadOnly Property Gender As VoiceGender = VoiceGender.Neutral
        Public ReadOnly Property Age As VoiceAge = VoiceAge.Adult
    End Class

    Public Class InstalledVoice
        Public ReadOnly Property VoiceInfo As New VoiceInfo
    End Class

    Public Class SpeechSynthesizer

        Private Voice As String = String.Empty

        Public Function GetInstalledVoices() As ObjectModel.ReadOnlyCollection(Of InstalledVoice)
            Return New ObjectModel.ReadOnlyCollection(Of InstalledVoice)({New InstalledVoice})
        End Function

        Public Sub SelectVoice(Name As String)
            Voice = Name
        End Sub

        Public Sub Speak(Text As String)
            Console.Error.WriteLine($"[{Voice}] {Text}")
        End Sub

        Public Sub SpeakAsync(Text As String)
            Speak(Text)
        End Sub

    End Class

End Namespace
