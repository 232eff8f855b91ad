Imports System.IO
Imports System.Media
Imports Microsoft.Speech.Synthesis   ' Imports synthesis classes
Imports Microsoft.Speech.Recognition   ' Imports recognition classes
Imports System.Threading

Public Class Form1

    ''' <summary>
    ''' Sentences are built from txt_TTS lines by ParseTtsLines.
    ''' </summary>
    Private Structure TTS_Sentence                 ' A phrase to be spoken
        Dim slot As Integer                        ' Slot to test
        Dim textindex As Integer                   ' Speak text when Slot.ReadSlot=textindex
        Dim ready As Boolean                       ' False=Wait,  True=Ready to use
        Dim text As String
        Dim speed As Integer
        Sub Init()
            slot = 1
            textindex = 1
            ready = True
            text = ""
            speed = 1
        End Sub
    End Structure

    ''' <summary>
    ''' Built from one txt_ValidWords line by ParseSrLines.
    ''' </summary>
    Private Structure SR_Word                      ' A word to be recognized
        Dim lineIndex As Integer                   ' Index of the original line (used to SelectLines)
        Dim word As String                         ' The word to be checked (lines starting with ' are comments)
        Dim cmd As String                          ' Command (examples: Load LoadTTS), empty if we write values
        Dim cmdParams() As String                  ' Command parameters
        Dim values() As Single                     ' Values to write into the slots
    End Structure

    Private TTS_SlotsAreEnabled As Boolean = True
    Private _tts As SpeechSynthesizer = Nothing
    Private _player As New SoundPlayer
    Private _sre As SpeechRecognitionEngine = Nothing
    Private _strCulture As String = ""
    Private _recognizing As Boolean

    ''' <summary>
    ''' The values are ordered, and callers use &gt;= SayOneWord to mean "one or all".
    ''' </summary>
    Friend Enum SayTypes
        SayNothing = 0
        SayOneWord = 1
        SayAllWords = 2
    End Enum
    Friend SayType As SayTypes
    Friend Running As Boolean = True
    Friend StopRecognition As Boolean = True
    Private PlayerIsPlaying As Boolean = False
    Private PlayThread As Thread
    Private TextToSpeech As String
    ''' <summary>
    ''' (-1) gives empty arrays, so Length is 0 and loops skip them.
    ''' </summary>
    Private TTS_Sentences(-1) As TTS_Sentence      ' Array for TTS Strings
    Private SRTextChanged As Boolean = False
    Private SR_Words(-1) As SR_Word                'Array for SR Words
    Friend SayValidPrefixText As String = "Valid words"
    Friend SayRecognizedTitle As String = "OK"
    Private FirstSlot As Integer = 1
    ''' <summary>
    ''' -1 means no run slot, and then only btn_Run sets Running.
    ''' </summary>
    Private RunSlot As Integer = -1
    Private Confidence As Single = 0.6

#Region " Form Load Close and Resize "

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stops list and text box handlers from starting the recognizer or saving files while
        ' startup still sets the voice and loads data.
        EventsAreEnabled = False
        ' Write title and app version
        Text = AppTitleAndVersion("")

        ' Initialize TTS engine
        ' ------------------------------------
        Try
            _tts = New SpeechSynthesizer()
        Catch
            ShowErrorMessage()
        End Try
        FillVoiceList()
        SetVoiceIndex(0)

        ' Load data
        ' ------------------------------------
        Load_INI()

        ' Update graphics
        ' ------------------------------------
        SplitContainer1.Panel1MinSize = 62
        SplitContainer1.Panel2MinSize = 200
        SplitContainer2.Panel1MinSize = 240
        SplitContainer2.Panel2MinSize = 220

        SetFormMinimumSize()
        SetBtnSayTypeColors()
        SetSelectedVoice()
        ParseTtsLines()
        ParseSrLines()
        UpdateRunStatus()
        If Running Then SayValidWords()
        UpdateStopRecogStatus()
        EventsAreEnabled = True

        ' Start timer and show form
        ' ------------------------------------
        Timer1.Start()
        ' The designer sets Opacity to 0, so the form stays invisible until loading completes.
        Opacity = 1
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        PlayerIsPlaying = False
        StopSREngine()
        Save_INI()
    End Sub

    Private Sub Form1_Move(sender As Object, e As EventArgs) Handles Me.Move
        LimitFormPosition(Me)
    End Sub

    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        SetFormMinimumSize()
    End Sub
    Private Sub SplitContainer2_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer2.SplitterMoved
        SetFormMinimumSize()
    End Sub
    Private Sub SetFormMinimumSize()
        ' For example 242 + 220 + 40 = 502 wide and 108 + 200 + 80 = 388 high, using the designer
        ' splitter distances.
        Me.MinimumSize = New Size(SplitContainer2.SplitterDistance + SplitContainer2.Panel2MinSize + 40, _
                                  SplitContainer1.SplitterDistance + SplitContainer1.Panel2MinSize + 80)
    End Sub

#End Region

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        ' Update peak meter
        ' ------------------------------------
        If _recognizing Then
            ProgressBar1.Visible = True
            ProgressBar1.ForeColor = Drawing.Color.Green
            ' AudioLevel runs 0..100, the default range of the ProgressBar.
            ProgressBar1.Value = _sre.AudioLevel
        Else
            ProgressBar1.Visible = False
        End If

        ' Test all slots for TTS and speak the corresponding text
        ' ------------------------------------------------------
        If TTS_SlotsAreEnabled Then
            TestSlotsForTTS()
        End If

        ' Test run slot
        ' -----------
        If RunSlot > -1 Then
            ' Running changes only when the slot crosses 500, so UpdateRunStatus runs on an edge,
            ' not on every tick. Calling it on every tick would build a new recognizer each time.
            If Pribevel.Slots.ReadSlot_NoNan(RunSlot) > 500 Then
                If Not Running Then
                    Running = True
                    UpdateRunStatus()
                End If
            Else
                If Running Then
                    Running = False
                    UpdateRunStatus()
                End If
            End If
        End If

    End Sub

#Region " Error Message "

    Private Sub ShowErrorMessage()
        Running = False
        UpdateRunStatus()

        MessageBox.Show("Please install the Speech Platform Runtime (32 or 64 bit)" & vbCrLf & _
                        "and the preferred languages TTS and SR voices", "LanvaFen IN-OUT", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' The Installers folder is relative to the working directory. End then terminates the
        ' process, so startup never continues past a failed engine.
        System.Diagnostics.Process.Start(".\Installers")
        End
    End Sub

#End Region

#Region " Buttons "

#Region " Recognize File "

    Private Sub btn_RecogLoad_Click(sender As Object, e As EventArgs) Handles btn_RecogLoad.Click
        SaveRecogFile()
        RecogLoad()
        ParseSrLines()
        StartSREngine()
        SayValidWords()
    End Sub
    Private Sub btn_RecogSave_Click(sender As Object, e As EventArgs) Handles btn_RecogSave.Click
        RecogSave()
    End Sub

#End Region

#Region " Speech File "

    Private Sub btn_SpeechLoad_Click(sender As Object, e As EventArgs) Handles btn_SpeechLoad.Click
        SaveSpeechFile()
        SpeechLoad()
        ParseTtsLines()
    End Sub
    Private Sub btn_SpeechSave_Click(sender As Object, e As EventArgs) Handles btn_SpeechSave.Click
        SpeechSave()
    End Sub

#End Region

#Region " Say Recognized "

    ''' <summary>
    ''' Cycles Nothing, then One, then All, then back to Nothing.
    ''' </summary>
    Private Sub btn_SayType_Click(sender As Object, e As EventArgs) Handles btn_SayType.Click
        Select Case SayType
            Case SayTypes.SayNothing
                SayType = SayTypes.SayOneWord
            Case SayTypes.SayOneWord
                SayType = SayTypes.SayAllWords
            Case Else
                SayType = SayTypes.SayNothing
        End Select
        SetBtnSayTypeColors()
    End Sub
    Private Sub SetBtnSayTypeColors()
        Select Case SayType
            Case SayTypes.SayNothing
                btn_SayType.BackColor = Color.FromArgb(240, 240, 240)
                btn_SayType.FlatAppearance.MouseOverBackColor = Color.FromArgb(250, 250, 250)
                btn_SayType.Text = "Say nothing"
            Case SayTypes.SayOneWord
                btn_SayType.BackColor = Color.FromArgb(250, 240, 120)
                btn_SayType.FlatAppearance.MouseOverBackColor = Color.FromArgb(250, 250, 160)
                btn_SayType.Text = "Say one word"
            Case SayTypes.SayAllWords
                btn_SayType.BackColor = Color.FromArgb(250, 200, 100)
                btn_SayType.FlatAppearance.MouseOverBackColor = Color.FromArgb(250, 220, 130)
                btn_SayType.Text = "Say all words"
        End Select
    End Sub

#End Region

#Region " Run "

    Private Sub btn_Run_Click(sender As Object, e As EventArgs) Handles btn_Run.Click
        ' While RunSlot is set, the timer sets Running from the slot on every tick, so a manual
        ' toggle would be overridden.
        If RunSlot > -1 Then
            MessageBox.Show("You can not set the RUN status because RunSlot is set to """ + RunSlot.ToString + """" + vbCrLf + vbCrLf + _
                            "To set manually the RUN button please remove or comment all the ""CMD_RunSlot"" commands.", "Message from LanvaFen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Running = Not Running
        UpdateRunStatus()
    End Sub
    Private Sub UpdateRunStatus()
        If Running Then
            btn_Run.BackColor = Color.Orange
            StartSREngine()
        Else
            btn_Run.BackColor = Color.WhiteSmoke
            StopSREngine()
        End If
    End Sub

#End Region

#Region " Stop "

    Private Sub btn_StopRecog_Click(sender As Object, e As EventArgs) Handles btn_StopRecog.Click
        StopRecognition = Not StopRecognition
        UpdateStopRecogStatus()
    End Sub
    Private Sub UpdateStopRecogStatus()
        If StopRecognition Then
            btn_StopRecog.BackColor = Color.Orange
        Else
            btn_StopRecog.BackColor = Color.WhiteSmoke
        End If
    End Sub

#End Region

#End Region

#Region " TTS Textbox and List "

    '---------------------------------------------------------------
    'TTS  Text
    Private Sub txt_TTS_MouseClick(sender As Object, e As MouseEventArgs) Handles txt_TTS.MouseClick
        ' Slot-triggered speech is off while the sentences are edited. MouseLeave reparses, saves
        ' and turns it back on.
        TTS_SlotsAreEnabled = False
        txt_TTS.BackColor = Color.LightSalmon
    End Sub

    Private Sub txt_TTS_MouseLeave(sender As Object, e As EventArgs) Handles txt_TTS.MouseLeave
        If Not EventsAreEnabled Then Exit Sub
        ParseTtsLines()
        SaveSpeechFile()
        TTS_SlotsAreEnabled = True
        txt_TTS.BackColor = Color.White
    End Sub

    '---------------------------------------------------------------
    'TTS Voices list
    Friend Function GetVoiceIndex() As Integer
        ' Requires at least one selected item.
        Return list_TTSVoices.SelectedIndices(0)
    End Function

    Friend Sub SetVoiceIndex(ByVal index As Integer)
        list_TTSVoices.SelectedItems.Clear()
        ' The index is clamped to the last item. With an empty list nothing is selected.
        If index >= list_TTSVoices.Items.Count Then index = list_TTSVoices.Items.Count - 1
        If index >= 0 Then
            list_TTSVoices.Items(index).Selected = True
        End If
    End Sub

    Private Sub btn_Microphone_Click(sender As Object, e As EventArgs) Handles btn_Microphone.Click
        ' Open Settings Window for Input Device
        Shell("control mmsys.cpl,,1", AppWinStyle.NormalFocus)
    End Sub

#End Region

#Region " TTS Speak and Play "

    Public Sub Speak(ByVal text As String)
        ' A call that arrives while speech is playing is dropped, not queued. The check is made
        ' here, on the UI thread, so TextToSpeech is not replaced while it is being spoken.
        If PlayerIsPlaying Then
            Exit Sub
        End If
        PlayerIsPlaying = True
        TextToSpeech = text
        PlayThread = New Thread(New ThreadStart(AddressOf PlayThreadFunction))
        PlayThread.Start()
    End Sub
    Private Sub PlayThreadFunction()
        ' Because when TTS speaks, it also hears itself, 
        ' before speaking we have to stop SR recognize
        If StopRecognition Then RecognizePause()

        ' here we play
        '-------------------------------------------
        Dim s As String() = TextToSpeech.Split(ControlChars.Lf)
        Dim t As String
        Dim ts As String()
        For n As Integer = 0 To s.Length - 1
            t = s(n).ToLower.Trim
            If t = "" Then Continue For
            If t.StartsWith("pause") Then
                ts = t.Split(" "c)
                If ts.Length > 1 Then
                    ' CollectFields drops "pause" and a lone "=", so "pause 1.5" sleeps 1500 ms
                    ' and "pause = 2" sleeps 2000 ms. A bare "pause" is spoken as text.
                    Thread.Sleep(CInt(1000 * Val(CollectFields(ts))))
                    Continue For
                End If
            End If

            ' Each line is rendered to a fresh WAV stream and rewound to 0 before PlaySync reads
            ' it. PlaySync blocks this worker thread, not the UI.
            _player.Stream = New MemoryStream()
            _tts.SetOutputToWaveStream(_player.Stream)
            _tts.Speak(t)
            _player.Stream.Position = 0
            _player.PlaySync()
        Next

        ' Restart recognition
        '---------------------
        RecognizeRestart()

        PlayerIsPlaying = False
    End Sub
    Private Sub btn_Speech_Click(sender As Object, e As EventArgs) Handles btn_Speech.Click

        If txt_TTS.SelectionLength = 0 Then
            TextBox_SelectWholeLine(txt_TTS)

        End If

        If txt_TTS.SelectedText <> "" Then
            ' Speak selection, or current line
            _tts.Rate = 1
            Speak(txt_TTS.SelectedText)
        Else
            MsgBox("Please select some text")
        End If

    End Sub

#End Region

#Region " TTS Fill Voice List "

    Private Sub FillVoiceList()
        list_TTSVoices.View = View.Details
        list_TTSVoices.FullRowSelect = True
        list_TTSVoices.HideSelection = False
        list_TTSVoices.Columns.Add("Name", 350, HorizontalAlignment.Left)
        list_TTSVoices.Columns.Add("Culture", 50, HorizontalAlignment.Left)
        list_TTSVoices.Columns.Add("Gender", 50, HorizontalAlignment.Left)
        list_TTSVoices.Columns.Add("Age", 50, HorizontalAlignment.Left)
        list_TTSVoices.Columns.Add("Id", 200, HorizontalAlignment.Left)
        Dim lvi As ListViewItem

        For Each info As InstalledVoice In _tts.GetInstalledVoices()
            lvi = New ListViewItem(info.VoiceInfo.Name)
            lvi.SubItems.Add(info.VoiceInfo.Culture.ToString)
            lvi.SubItems.Add(info.VoiceInfo.Gender.ToString)
            lvi.SubItems.Add(info.VoiceInfo.Age.ToString)
            lvi.SubItems.Add(info.VoiceInfo.Id.ToString)
            list_TTSVoices.Items.Add(lvi)
        Next
    End Sub
    Private Sub list_TTSVoices_SelectedIndexChanged(sender As Object, e As EventArgs) Handles list_TTSVoices.SelectedIndexChanged
        If Not EventsAreEnabled Then Exit Sub
        SetSelectedVoice()
    End Sub
    Private Sub SetSelectedVoice()
        If list_TTSVoices.SelectedItems.Count > 0 Then
            Try
                ' Pending async speech is cancelled before the voice changes.
                _tts.SpeakAsyncCancelAll()
                _tts.SelectVoice(list_TTSVoices.SelectedItems(0).Text)
                ' _strCulture must be set before StartSREngine, which builds the recognizer and
                ' grammar with it.
                _strCulture = list_TTSVoices.SelectedItems(0).SubItems(1).Text
                StartSREngine()        ' note that here also SR is reset
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Message from LanvaFen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End If
    End Sub

#End Region

#Region " Read Sentences from TTS textbox "

    Private Sub ParseTtsLines()
        Dim lines As String() = txt_TTS.Text.Split(ControlChars.Lf)
        Dim line As String
        Dim lineParam() As String
        Dim actualSentence As TTS_Sentence

        ReDim TTS_Sentences(-1)         ' Clear all sentence
        actualSentence.text = ""
        For i As Integer = 0 To lines.Length - 1
            line = lines(i)
            line = line.Trim                                       'remove leading and trailing spaces
            If line.ToLower.StartsWith("cmd_") Then                'if command
                AddTtsSentenceToSentencesArray(actualSentence)     'save the last phrase
                line = ReplaceMultipleSpacesAndTrim(line)
                lineParam = line.Split(" "c)
                Select Case lineParam(0).ToLower
                    Case "cmd_slot"                                'if CMD_slot

                        'Slots after CMD_slot contain :    (Value=Text Spd)
                        '                                  (Value  Text Spd)
                        '                                  (Text  Spd)
                        '                                   Value

                        ' Example:    cmd_slot 3 text 5 speed 2
                        '              CMD_slot=Val(Slot3)  Text=5   Spd=2
                        '
                        ' Setup a new actual Sentence                
                        If lineParam.Length >= 2 Then
                            actualSentence.Init()
                            actualSentence.slot = Val(lineParam(1))     'read Slot
                            actualSentence.textindex = 1                'default textindex
                            ' The default speed here is 0, not the 1 set by Init.
                            actualSentence.speed = 0                    'default speed
                        Else
                            MessageBox.Show("Unrecognized command """ + line + """", "Message from LanvaFen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                        ' -----   Check if there are TEXT and SPEED
                        '
                        'Check properties one by one (until  (.Length>2)  (.Length>4) )
                        If lineParam.Length >= 4 Then
                            If lineParam(2).ToLower = "text" Then
                                actualSentence.textindex = Val(lineParam(3))     'read Text
                            Else
                                MessageBox.Show("Unrecognized command """ + line + """", "Message from LanvaFen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        End If
                        ' Speed is read only when the line has exactly six fields: cmd_slot N text
                        ' T speed S.
                        If lineParam.Length = 6 Then
                            If lineParam(4).ToLower = "speed" Then
                                actualSentence.speed = Val(lineParam(5))         'read Speed
                                ' Speed is clamped to -10..10, the range of
                                ' SpeechSynthesizer.Rate.
                                If actualSentence.speed > 10 Then actualSentence.speed = 10
                                If actualSentence.speed < -10 Then actualSentence.speed = -10
                            Else
                                MessageBox.Show("Unrecognized command """ + line + """", "Message from LanvaFen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        End If
                    Case Else
                        MessageBox.Show("Unrecognized command """ + line + """", "Message from LanvaFen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select
            Else
                ' Text lines join with no separator, so "Hello" and "world" become "Helloworld".
                ' Text before any cmd_slot has slot 0, textindex 0 and ready False.
                actualSentence.text = actualSentence.text + line 'CMD not found, then is TEXT content
                                                                 ' this line are added to the previous line
            End If
        Next
        ' Save the last phrase
        AddTtsSentenceToSentencesArray(actualSentence)
    End Sub
    Private Sub AddTtsSentenceToSentencesArray(ByRef ts As TTS_Sentence)
        ' A cmd_slot with no text after it adds no sentence.
        If ts.text = "" Then Exit Sub
        ReDim Preserve TTS_Sentences(TTS_Sentences.Length)                   'Add another slot in array
        TTS_Sentences(TTS_Sentences.Length - 1) = ts                         ' Save actual phrase in array
        ' Only the text is cleared, so later text lines without a new cmd_slot reuse the previous
        ' slot, textindex and speed.
        ts.text = ""
    End Sub

    Private Sub TestSlotsForTTS()
        For i As Integer = 0 To TTS_Sentences.Length - 1
            ' Test if Slot has changed:
            If Pribevel.Slots.ReadSlot_NoNan(TTS_Sentences(i).slot) = TTS_Sentences(i).textindex Then
                ' Speak text only if TTS_Sentences(i).ready is true (avoid repetition)
                If TTS_Sentences(i).ready Then
                    TTS_Sentences(i).ready = False
                    _tts.Rate = TTS_Sentences(i).speed
                    Speak(TTS_Sentences(i).text)
                End If
            Else
                ' If the slot has changed then:   TTS_Sentences(i).ready = True
                TTS_Sentences(i).ready = True
            End If
        Next

    End Sub

#End Region

#Region " Recognizer ValidWords textbox "

    Private Sub txt_ValidWords_MouseClick(sender As Object, e As MouseEventArgs) Handles txt_ValidWords.MouseClick
        ' Recognition stops while the word list is edited. MouseLeave restarts it.
        StopSREngine()
        txt_ValidWords.BackColor = Color.LightSalmon
    End Sub

    Private Sub txt_ValidWords_TextChanged(sender As Object, e As EventArgs) Handles txt_ValidWords.TextChanged
        If Not EventsAreEnabled Then Exit Sub
        SRTextChanged = True
    End Sub

    Private Sub txt_ValidWords_MouseLeave(sender As Object, e As EventArgs) Handles txt_ValidWords.MouseLeave
        If Not EventsAreEnabled Then Exit Sub
        ' The file is saved and reparsed only if the text changed.
        If SRTextChanged Then
            SaveRecogFile()
            ParseSrLines()
            SRTextChanged = False
            StartSREngine()
            If SayType >= SayTypes.SayOneWord Then
                SayValidWords()
            End If
        Else
            StartSREngine()
        End If
        txt_ValidWords.BackColor = Color.White
    End Sub

#End Region

#Region " Start Stop Pause SR Engine "

    Private Sub RecognizePause()
        If _sre IsNot Nothing Then
            _sre.RecognizeAsyncCancel()
            _sre.RecognizeAsyncStop()
            _recognizing = False
        End If
    End Sub

    Private Sub RecognizeRestart()
        If Not Running Then Exit Sub
        If _sre IsNot Nothing Then
            Try
                _sre.RecognizeAsync(RecognizeMode.Multiple)
            Catch
            End Try
            _recognizing = True
        End If
    End Sub

    Private Sub StopSREngine()
        If _sre IsNot Nothing Then
            ' The handler is removed so a stopped engine cannot raise recognitions.
            RemoveHandler _sre.SpeechRecognized, AddressOf sre_SpeechRecognized
            _sre.RecognizeAsyncCancel()
            _sre.RecognizeAsyncStop()
        End If
        _recognizing = False
    End Sub

    Private Sub StartSREngine()
        ' Nothing starts while Running is False.
        If Not Running Then Exit Sub
        If _sre IsNot Nothing Then
            ' Dismiss the Speech Recognizer instance 
            _sre.RecognizeAsyncCancel()
            _sre.RecognizeAsyncStop()
            _sre.Dispose()
        End If

        ' Create a new SpeechRecognitionEngine instance, with Default microphone.
        Try
            ' The recognizer language is the culture of the selected TTS voice, taken from the
            ' list's Culture column.
            _sre = New SpeechRecognitionEngine(New System.Globalization.CultureInfo(_strCulture))
        Catch
            ShowErrorMessage()
        End Try

        ' Define  Word grammar group 
        Dim sg_Words As New Choices()
        For Each w As SR_Word In SR_Words
            sg_Words.Add({w.word})
        Next
        ' Keeps the Choices non-empty when SR_Words has no entries.
        sg_Words.Add(New String() {" "})

        ' Create grammar builder and compile the grammar
        Dim gb As New GrammarBuilder()
        gb.Culture = New System.Globalization.CultureInfo(_strCulture)
        gb.Append(sg_Words)
        _sre.LoadGrammar(New Grammar(gb))

        ' Define an event handler for SR Recognition
        ' To raise an appropriate mesage for a successful Recognition
        AddHandler _sre.SpeechRecognized, AddressOf sre_SpeechRecognized

        ' Configure the input to be the default audio device of the system
        _sre.SetInputToDefaultAudioDevice()

        ' Start recognition
        _sre.RecognizeAsync(RecognizeMode.Multiple)

        _recognizing = True

    End Sub

#End Region

#Region " Read Words from SR textbox "

    ''' <summary>
    ''' Turns tab, CR and LF into spaces, collapses runs of spaces and trims.
    ''' </summary>
    Private Function ReplaceMultipleSpacesAndTrim(s As String) As String

        ' replace tab, cr, lf with spaces
        s = s.Replace(ControlChars.Tab, " "c)
        s = s.Replace(ControlChars.Cr, " "c)
        s = s.Replace(ControlChars.Lf, " "c)

        ' replace multiple spaces with a single space
        While s.Contains("  ")      'Two spaces in a row
            ' This repeats because one Replace pass turns four spaces into two.
            s = s.Replace("  ", " ")
        End While

        ' Remove leading and trailing spaces
        Return s.Trim

    End Function

    Private Sub sre_SpeechRecognized(sender As Object, e As SpeechRecognizedEventArgs)
        DecodeRecognizedWord(e.Result)
    End Sub

    Private Sub ParseSrLines()
        FirstSlot = 1
        ' Settings are reset on every parse, so deleting a cmd_ line restores its default.
        ' SayValidPrefixText is not reset.
        RunSlot = -1
        Confidence = 0.6
        ReDim SR_Words(-1)     ' Clear all words

        ' Splitting on LF leaves the CR of a CR LF end, and ReplaceMultipleSpacesAndTrim turns it into a space.
        Dim aLines As String() = txt_ValidWords.Text.Split(ControlChars.Lf)
        Dim Line As String
        Dim aParam() As String
        Dim w As SR_Word

        For n As Integer = 0 To aLines.Length - 1
            ' If multiple spaces, replace with single spaces, remove leading and trailing spaces
            Line = aLines(n)
            Line = ReplaceMultipleSpacesAndTrim(Line)

            'Skip comments, strings lines special symbols
            If Line.StartsWith("-") Or Line.StartsWith("'") Or Line.StartsWith("//") Then Continue For

            'If there is something
            If Line <> "" Then
                aParam = Line.Split(" "c)
                If aParam.Length > 0 Then

                    ' If there is a CMD command
                    '---------------------------
                    If aParam(0).ToLower.StartsWith("cmd_") Then
                        Select Case aParam(0).ToLower
                            Case "cmd_prefix"
                                SayValidPrefixText = CollectFields(aParam)

                            Case "cmd_firstslot"
                                ' Val returns 0 for non-numeric text.
                                FirstSlot = Val(CollectFields(aParam))

                            Case "cmd_confidence"
                                Confidence = Val(CollectFields(aParam))

                            Case "cmd_runslot"
                                RunSlot = Val(CollectFields(aParam))

                            Case Else
                                MessageBox.Show("Unrecognized command """ + Line + """", "Message from LanvaFen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Select

                    Else
                        ' If it is a RECOGNITION word
                        '-----------------------------
                        ' Speech -> Value  or  Speech -> Command -> Params
                        '
                        ' CASE 1 (Value):   YES  ->  9  10  11  12
                        ' Result:        Word,  Val1, Val2, Val3, Val4
                        '
                        ' CASE 2 (Command): the first parameter is Load or LoadTTS
                        ' example:         Person ->  Load   file
                        ' Result:         Word,  Cmd,  Param1, Param2


                        w = Nothing
                        w.lineIndex = n                         'save lineindex (used for SelectLines function)
                        ' Only the first field is the word, so each entry is recognized as a
                        ' single word.
                        w.word = aParam(0).ToLower

                        If aParam.Length > 1 Then
                            ' load Cmd and params  or  Value
                            Select Case aParam(1).ToLower
                                Case "load", "loadtts"
                                    If aParam.Length > 2 Then w.cmd = aParam(1).ToLower
                                    ' One parameter per field after the command. For example "menu
                                    ' load b.txt" gives cmdParams = {"b.txt"}.
                                    ReDim w.cmdParams(aParam.Length - 3)
                                    For i As Integer = 2 To aParam.Length - 1
                                        w.cmdParams(i - 2) = aParam(i)
                                    Next
                                Case Else
                                    'Read values into w.values
                                    ReDim w.values(aParam.Length - 2)
                                    For i As Integer = 1 To aParam.Length - 1
                                        If aParam(i).ToLower.Contains("x") Then
                                            ' Any field containing "x" stores NAN_Sleep, and the
                                            ' writer skips values that pass IsNanSleep. The field
                                            ' still uses up a slot position, so "yes 5 x 7" writes
                                            ' FirstSlot=5 and FirstSlot+2=7, and FirstSlot+1 is
                                            ' skipped.
                                            w.values(i - 1) = Pribevel.NAN_Sleep
                                        ElseIf aParam(i).ToLower.StartsWith("pulse") Then
                                            Dim v As Single = Val(Mid(aParam(i), 6))
                                            If v = 0 Then v = 1000   'default value
                                            ' A pulse is stored as 1000000 plus its length so it
                                            ' fits the same Single array as plain values. For
                                            ' example "pulse250" takes the text after the fifth
                                            ' character, giving 1000250, and a bare "pulse" gives
                                            ' 1001000. Any plain value above 1000000 is also
                                            ' treated as a pulse when written.
                                            w.values(i - 1) = 1000000 + v
                                        Else
                                            ' Read value and convert it to single
                                            w.values(i - 1) = Val(aParam(i))
                                        End If
                                    Next
                            End Select
                        End If

                        'ADD another SR_Word to the SR_Words array
                        ReDim Preserve SR_Words(SR_Words.Length)           ' alloc space for a new SR Line
                        SR_Words(SR_Words.Length - 1) = w                  ' copy the new line

                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Joins fields 1..n with single spaces, skipping field 0 and an "=" in field 1. For example
    ''' "cmd_firstslot = 10" gives "10".
    ''' </summary>
    Private Function CollectFields(sa As String()) As String
        ' Example:   "aaa"  Result
        '            "bbb" = ccc   ddd
        '
        '   Result:       ccc   ddd
        '
        Dim s As String = ""
        For i As Integer = 1 To sa.Length - 1
            If i = 1 And sa(1) = "=" Then Continue For
            s = s & sa(i) & " "
        Next
        Return s.Trim
    End Function

#End Region

#Region " SayValidWords "

    Private Sub SayValidWords(Optional recognizedWord As String = "")
        Dim s As String = ""
        ' Both SayOneWord and SayAllWords start with the title. SayAllWords then appends the word
        ' list, for example "OK yes" and then "Valid words:  yes  no".
        If SayType >= SayTypes.SayOneWord AndAlso Not recognizedWord = "" Then
            s = s & SayRecognizedTitle & " " & recognizedWord & vbCrLf
        End If
        If SayType = SayTypes.SayAllWords Then
            s = s & SayValidPrefixText & ":"
            For i As Integer = 0 To SR_Words.Length - 1
                s = s & "  " & SR_Words(i).word
            Next
        End If


        If s <> "" Then
            _tts.Rate = 2
            Speak(s)
        End If
    End Sub
    Private Sub SayRecognizedWord(text As String)
        If SayType >= SayTypes.SayOneWord Then  'only if necessary
            Dim s As String = SayRecognizedTitle & " " & text
            _tts.Rate = 2
            Speak(s)
        End If
    End Sub

#End Region

#Region " Decode Recognized Word "

    Private Sub DecodeRecognizedWord(result As RecognitionResult)
        ' If confidence level is not good, exit
        If result.Confidence < Confidence Then Exit Sub

        ' Find the word in SR_Words()
        Dim RecWord As String = result.Text
        For Each w As SR_Word In SR_Words

            ' CASE 1
            '  If there is no command -> Show word and Write values
            '  -------------------------------------------
            If w.word = RecWord.ToLower Then
                ' Test if there is a CMD
                Select Case w.cmd
                    Case "load"
                        ' The order matters. The current file is saved before RecogTextFile is
                        ' replaced, and the engine is rebuilt only after the new words are parsed,
                        ' so the grammar holds the new list.
                        StopSREngine()
                        SaveRecogFile()                                   'save SR_Words
                        RecogTextFile = w.cmdParams(0)
                        ReadRecogFile()                                   'load new file
                        ParseSrLines()
                        StartSREngine()
                        SayValidWords(w.word)
                        ' SR_Words and the text box now hold the new file. Leaving here skips the
                        ' TextBox_SelectLine below, whose lineIndex belongs to the old file.
                        Exit For
                    Case "loadtts"
                        ' Unlike "load", the current speech file is not saved before
                        ' SpeechTextFile is replaced.
                        SpeechTextFile = w.cmdParams(0)
                        ReadSpeechFile()                                  'load new file
                        ParseTtsLines()
                    Case Else
                        SayRecognizedWord(w.word)                         'Say the recognized word with the TTS
                        If w.values IsNot Nothing Then
                            For i As Integer = 0 To w.values.Length - 1   'Assign values (if word not found, nothing is changed)
                                ' Pulse case: the slot gets the stored value minus 1000000, then 0
                                ' after 50 ms. The calling thread is blocked for those 50 ms. For
                                ' example 1000250 writes 250 and then 0.
                                If w.values(i) > 1000000 Then             'case "Pulse"
                                    Pribevel.Slots.WriteSlot(FirstSlot + i, w.values(i) - 1000000)  '  set always FirstSlot
                                    Threading.Thread.Sleep(50)
                                    Pribevel.Slots.WriteSlot(FirstSlot + i, 0)
                                ElseIf Not Pribevel.IsNanSleep(w.values(i)) Then   'case "Normal"
                                    Pribevel.Slots.WriteSlot(FirstSlot + i, w.values(i))
                                End If
                            Next
                        End If
                End Select
                ' lineIndex is the index among LF-split lines, which matches the line number in
                ' the text box.
                TextBox_SelectLine(txt_ValidWords, w.lineIndex)
                Exit For
            End If
        Next
    End Sub

#End Region

End Class
