' Stand-in for the UWP host's speech synthesis, which does not run here: espeak-ng speaks instead.
Namespace Windows.Media.SpeechSynthesis
    Public Class SpeechSynthesizer
        Implements IDisposable
        ''' <summary>The text spoken by espeak-ng's Japanese voice, as WAV.</summary>
        Public Function SynthesizeTextToStreamAsync(text As String) As Task(Of SpeechSynthesisStream)
            Dim stream As New SpeechSynthesisStream()
            Using espeak = Process.Start(New ProcessStartInfo("espeak-ng", {"-v", "ja", "--stdout", text}) With {.RedirectStandardOutput = True})
                espeak.StandardOutput.BaseStream.CopyTo(stream)
                espeak.WaitForExit()
            End Using
            stream.Position = 0
            Return Task.FromResult(stream)
        End Function

        ''' <summary>espeak-ng runs once for each text, so there is nothing held to release.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SpeechSynthesisStream
        Inherits IO.MemoryStream
        Public ReadOnly Property ContentType As String = "audio/wav"
    End Class
End Namespace
