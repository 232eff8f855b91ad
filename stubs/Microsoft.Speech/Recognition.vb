' Stand-in for Microsoft.Speech.Recognition (Microsoft Speech Platform 11). The default audio device
' is the program's standard input, read through Console.In: each line is what the microphone heard,
' and every engine that is recognizing takes the phrase of its grammars nearest to that line.

Imports Microsoft.Speech.Synthesis

Namespace Recognition

    Public Enum RecognizeMode
        [Single] = 0
        Multiple = 1
    End Enum

    Public Class Choices
        Friend ReadOnly Phrases As New List(Of String)

        Public Sub Add(ParamArray phrases As String())
            Me.Phrases.AddRange(phrases)
        End Sub
    End Class

    ''' <summary>
    ''' Holds the alternatives of the choices appended to it.
    ''' </summary>
    Public Class GrammarBuilder
        Friend ReadOnly Phrases As New List(Of String)

        Public Property Culture As CultureInfo

        Public Sub Append(alternateChoices As Choices)
            Phrases.AddRange(alternateChoices.Phrases)
        End Sub
    End Class

    Public Class Grammar
        Friend ReadOnly Phrases As String()

        Public Sub New(builder As GrammarBuilder)
            Phrases = builder.Phrases.ToArray()
        End Sub
    End Class

    Public Class RecognitionResult
        Public ReadOnly Property Text As String
        Public ReadOnly Property Confidence As Single

        Friend Sub New(text As String, confidence As Single)
            Me.Text = text
            Me.Confidence = confidence
        End Sub
    End Class

    Public Class SpeechRecognizedEventArgs
        Inherits EventArgs

        Public ReadOnly Property Result As RecognitionResult

        Friend Sub New(result As RecognitionResult)
            Me.Result = result
        End Sub
    End Class

    Public Class SpeechRecognitionEngine
        Implements IDisposable

        Private Shared ReadOnly Recognizing As New List(Of SpeechRecognitionEngine)
        Private Shared Microphone As Thread
        Private ReadOnly _grammars As New List(Of Grammar)
        ' Results are raised on the thread that created the engine, as the real engine does.
        Private ReadOnly _context As SynchronizationContext = SynchronizationContext.Current
        Private _mode As RecognizeMode
        Private _level As Integer

        Public Event SpeechRecognized As EventHandler(Of SpeechRecognizedEventArgs)

        Public Sub New(culture As CultureInfo)
            For Each v As InstalledVoice In InstalledVoice.All
                If v.VoiceInfo.Culture.Equals(culture) Then Exit Sub
            Next
            Throw New ArgumentException("No recognizer of the required ID found.", NameOf(culture))
        End Sub

        ''' <summary>
        ''' 0..100, from the length of the last line heard.
        ''' </summary>
        Public ReadOnly Property AudioLevel As Integer
            Get
                Return _level
            End Get
        End Property

        Public Sub LoadGrammar(grammar As Grammar)
            _grammars.Add(grammar)
        End Sub

        Public Sub SetInputToDefaultAudioDevice()
            SyncLock Recognizing
                If Microphone Is Nothing Then
                    Microphone = New Thread(AddressOf Listen) With {.IsBackground = True}
                    Microphone.Start()
                End If
            End SyncLock
        End Sub

        ''' <summary>
        ''' This stub starts with no input device set and no grammar loaded; the real engine throws
        ''' InvalidOperationException in both cases.
        ''' </summary>
        Public Sub RecognizeAsync(mode As RecognizeMode)
            SyncLock Recognizing
                If Recognizing.Contains(Me) Then Throw New InvalidOperationException("Cannot perform this operation while the recognizer is doing recognition.")
                _mode = mode
                Recognizing.Add(Me)
            End SyncLock
        End Sub

        Public Sub RecognizeAsyncCancel()
            SyncLock Recognizing
                Recognizing.Remove(Me)
            End SyncLock
        End Sub

        ''' <summary>
        ''' RecognizeAsyncStop here drops the engine at once, just as RecognizeAsyncCancel does; the
        ''' real engine lets the recognition in progress finish first.
        ''' </summary>
        Public Sub RecognizeAsyncStop()
            RecognizeAsyncCancel()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            RecognizeAsyncCancel()
        End Sub

        Private Shared Sub Listen()
            Dim line As String = Console.In.ReadLine()
            While line IsNot Nothing
                Dim engines As SpeechRecognitionEngine()
                SyncLock Recognizing
                    engines = Recognizing.ToArray()
                End SyncLock
                For Each engine As SpeechRecognitionEngine In engines
                    engine.Hear(line.Trim.ToLower)
                Next
                line = Console.In.ReadLine()
            End While
        End Sub

        Private Sub Hear(heard As String)
            _level = Math.Min(100, heard.Length * 10)
            Dim best As String = Nothing
            Dim bestDistance As Integer
            For Each g As Grammar In _grammars
                For Each phrase As String In g.Phrases
                    Dim d As Integer = Distance(heard, phrase.ToLower)
                    If best Is Nothing OrElse d < bestDistance Then
                        best = phrase
                        bestDistance = d
                    End If
                Next
            Next
            If best Is Nothing Then Exit Sub

            ' Confidence here comes from edit distance over the longer text, not from audio as in
            ' the real engine: heard "mayb" against "maybe" gives distance 1, so 1 - 1/5 = 0.8.
            Dim result As New RecognitionResult(best, CSng(1 - bestDistance / Math.Max(1, Math.Max(heard.Length, best.Length))))
            Dim deliver As SendOrPostCallback =
                Sub(state)
                    SyncLock Recognizing
                        ' A cancelled or stopped engine raises nothing.
                        If Not Recognizing.Contains(Me) Then Exit Sub
                        If _mode = RecognizeMode.Single Then Recognizing.Remove(Me)
                    End SyncLock
                    RaiseEvent SpeechRecognized(Me, New SpeechRecognizedEventArgs(result))
                End Sub
            If _context Is Nothing Then
                deliver(Nothing)
            Else
                _context.Post(deliver, Nothing)
            End If
        End Sub

        ''' <summary>
        ''' Edit distance: the fewest insertions, deletions and substitutions that turn a into b.
        ''' </summary>
        Private Shared Function Distance(a As String, b As String) As Integer
            Dim d(a.Length, b.Length) As Integer
            For i As Integer = 0 To a.Length
                d(i, 0) = i
            Next
            For j As Integer = 0 To b.Length
                d(0, j) = j
            Next
            For i As Integer = 1 To a.Length
                For j As Integer = 1 To b.Length
                    Dim cost As Integer = If(a(i - 1) = b(j - 1), 0, 1)
                    d(i, j) = Math.Min(Math.Min(d(i - 1, j) + 1, d(i, j - 1) + 1), d(i - 1, j - 1) + cost)
                Next
            Next
            Return d(a.Length, b.Length)
        End Function
    End Class

End Namespace
