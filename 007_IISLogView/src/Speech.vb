''' <summary>
''' One shared speech synthesizer for spoken notices. When no synthesizer can be had, nothing is
''' said and nothing fails.
''' </summary>
Public Class Speech

    Private Shared Synthesizer As Global.System.Speech.Synthesis.SpeechSynthesizer
    Private Shared MaxLength As Integer

    ''' <summary>
    ''' Sets up the synthesizer on the first installed voice whose culture starts with
    ''' CulturePrefix, e.g. "en-", and whose gender and age fit where they are given. Texts are cut
    ''' to MaxLength characters.
    ''' </summary>
    Public Shared Sub SpeechSynthesizer(CulturePrefix As String, Gender As Global.System.Speech.Synthesis.VoiceGender?, Age As Global.System.Speech.Synthesis.VoiceAge?, MaxLength As Integer)
        Speech.MaxLength = MaxLength
        Try
            Synthesizer = New Global.System.Speech.Synthesis.SpeechSynthesizer
            For Each Voice In Synthesizer.GetInstalledVoices
                Dim Info = Voice.VoiceInfo
                If Info.Culture.Name.StartsWith(CulturePrefix, StringComparison.OrdinalIgnoreCase) AndAlso
                   (Not Gender.HasValue OrElse Info.Gender = Gender.Value) AndAlso
                   (Not Age.HasValue OrElse Info.Age = Age.Value) Then
                    Synthesizer.SelectVoice(Info.Name)
                    Exit For
                End If
            Next
        Catch ex As Exception
            Synthesizer = Nothing
        End Try
    End Sub

    Public Shared Sub Speak(Text As String)
        If Synthesizer Is Nothing Then Exit Sub
        Synthesizer.Speak(hString.AtMostStart(Text, MaxLength))
    End Sub

    Public Shared Sub SpeakAsync(Text As String)
        If Synthesizer Is Nothing Then Exit Sub
        Synthesizer.SpeakAsync(hString.AtMostStart(Text, MaxLength))
    End Sub

End Class
