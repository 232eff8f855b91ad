' Stand-in for Microsoft.Speech.Synthesis (Microsoft Speech Platform 11): two plain voices that
' render silence. Speak writes a silent PCM WAV into the output stream and prints what it said.

Namespace Synthesis

    Public Enum VoiceGender
        NotSet = 0
        Male = 1
        Female = 2
        Neutral = 3
    End Enum

    Public Enum VoiceAge
        NotSet = 0
        Child = 10
        Teen = 15
        Adult = 30
        Senior = 65
    End Enum

    Public Class VoiceInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property Culture As CultureInfo
        Public ReadOnly Property Gender As VoiceGender
        Public ReadOnly Property Age As VoiceAge
        Public ReadOnly Property Id As String

        Friend Sub New(name As String, culture As String, gender As VoiceGender)
            Me.Name = name
            Me.Culture = New CultureInfo(culture)
            Me.Gender = gender
            Age = VoiceAge.Adult
            Id = "StandIn_" & culture
        End Sub
    End Class

    Public Class InstalledVoice
        Public ReadOnly Property VoiceInfo As VoiceInfo

        Friend Sub New(info As VoiceInfo)
            VoiceInfo = info
        End Sub

        ''' <summary>
        ''' The voices of this stand-in. The recognizer accepts only their cultures.
        ''' </summary>
        Friend Shared ReadOnly All As InstalledVoice() = {
            New InstalledVoice(New VoiceInfo("Stand-in Anna", "en-US", VoiceGender.Female)),
            New InstalledVoice(New VoiceInfo("Stand-in Paolo", "it-IT", VoiceGender.Male))}
    End Class

    Public Class SpeechSynthesizer
        Private _voice As VoiceInfo = InstalledVoice.All(0).VoiceInfo
        Private _output As Stream

        Public Property Rate As Integer

        Public Function GetInstalledVoices() As System.Collections.ObjectModel.ReadOnlyCollection(Of InstalledVoice)
            Return Array.AsReadOnly(InstalledVoice.All)
        End Function

        Public Sub SelectVoice(name As String)
            For Each v As InstalledVoice In InstalledVoice.All
                If v.VoiceInfo.Name = name Then
                    _voice = v.VoiceInfo
                    Exit Sub
                End If
            Next
            Throw New ArgumentException("Cannot set voice. No matching voice is installed or the voice was disabled.", NameOf(name))
        End Sub

        ' Speech is never queued here, so there is nothing to cancel.
        Public Sub SpeakAsyncCancelAll()
        End Sub

        Public Sub SetOutputToWaveStream(stream As Stream)
            _output = stream
        End Sub

        ''' <summary>
        ''' 8 kHz, 8-bit mono silence, 20 ms for each character.
        ''' </summary>
        Public Sub Speak(text As String)
            Console.WriteLine("[" & _voice.Name & ", rate " & Rate & "] " & text)
            If _output Is Nothing Then Exit Sub
            Dim samples As Integer = 160 * Math.Max(1, text.Length)
            Dim w As New BinaryWriter(_output)
            w.Write("RIFF".ToCharArray())
            w.Write(36 + samples)
            w.Write("WAVEfmt ".ToCharArray())
            w.Write(16)
            w.Write(CShort(1))         ' PCM
            w.Write(CShort(1))         ' mono
            w.Write(8000)              ' samples per second
            w.Write(8000)              ' bytes per second
            w.Write(CShort(1))         ' block align
            w.Write(CShort(8))         ' bits per sample
            w.Write("data".ToCharArray())
            w.Write(samples)
            For i As Integer = 1 To samples
                w.Write(CByte(128))    ' 8-bit silence
            Next
            w.Flush()
        End Sub
    End Class

End Namespace
