' Stand-in for the Microsoft Speech Platform runtime (Microsoft.Speech.Synthesis), a speech device
' that this machine lacks. Only the members C_VoiceMessage calls; no voice is installed and Speak
' writes a short silent WAV, so that the caller's SoundPlayer has something to play.
Imports System.Collections.ObjectModel
Imports System.Globalization
Imports System.IO

Namespace Microsoft.Speech.Synthesis

    Public Class VoiceInfo
        Public Property Name As String
        Public Property Culture As CultureInfo
    End Class

    Public Class InstalledVoice
        Public Property VoiceInfo As VoiceInfo
    End Class

    Public Class PromptBuilder
        ' There is no synthesizer behind it: the text is not kept.
        Public Sub AppendText(textToSpeak As String)
        End Sub
    End Class

    Public Class SpeechSynthesizer
        Implements IDisposable
        Private _output As Stream
        Public Property Rate As Integer
        Public Property Volume As Integer = 100

        Public Function GetInstalledVoices(culture As CultureInfo) As ReadOnlyCollection(Of InstalledVoice)
            Return New ReadOnlyCollection(Of InstalledVoice)(New List(Of InstalledVoice))
        End Function

        Public Sub SelectVoice(name As String)
            Throw New ArgumentException("No voice is installed: " & name)
        End Sub

        Public Sub SetOutputToWaveStream(audioDestination As Stream)
            _output = audioDestination
        End Sub

        ''' <summary>Writes 0.1 s of silence (8 kHz, 8-bit mono PCM) to the wave stream.</summary>
        Public Sub Speak(prompt As PromptBuilder)
            If _output Is Nothing Then Return
            Const samples As Integer = 800
            Dim w As New BinaryWriter(_output)
            w.Write(System.Text.Encoding.ASCII.GetBytes("RIFF")) : w.Write(36 + samples)
            w.Write(System.Text.Encoding.ASCII.GetBytes("WAVEfmt ")) : w.Write(16)
            w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(8000)
            w.Write(CShort(1)) : w.Write(CShort(8))
            w.Write(System.Text.Encoding.ASCII.GetBytes("data")) : w.Write(samples)
            w.Write(Enumerable.Repeat(CByte(128), samples).ToArray())
            w.Flush()
        End Sub

        ' It holds nothing to release; the stream belongs to the caller.
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
