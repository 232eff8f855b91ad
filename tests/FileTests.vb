''' <summary>
''' The word and speech files, their editing, the load and loadtts words and the settings.
''' </summary>
Public Class FileTests

    <Fact>
    Sub SpeechFile_LoadSavesTheCurrentOneAndParsesTheNew_SaveAsWrites()
        ' The slot command line lets the later write to slot 2 show that the loaded file was
        ' parsed, not only shown.
        File.WriteAllText(ProgramFile("other speech.txt"), "cmd_slot 2 text 1" & vbCrLf & "from other")
        ' Deleting the file first means the final assertion reads only what this run wrote.
        File.Delete(ProgramFile("saved speech.txt"))
        Using app As New App("", "hello")
            app.Ui(Sub() app.Form.txt_TTS.Text = "edited")
            ' Answer starts its thread before Click because the modal dialog blocks Click's Invoke
            ' until it is answered; Cancel must leave the edited text in place.
            app.Answer("Cancel")
            app.Click("btn_SpeechLoad")
            Assert.Equal("edited", app.Ui(Function() app.Form.txt_TTS.Text))

            app.Answer("Open", ProgramFile("other speech.txt"))
            app.Click("btn_SpeechLoad")
            ' The text being replaced is expected to be saved to the old file before the switch,
            ' so the edit is not lost.
            Assert.Equal("edited", File.ReadAllText(ProgramFile("SpeechText.txt")))
            Pribevel.Slots.WriteSlot(2, 1)
            ' Said keeps only output since the window opened, and "] " matches the stub
            ' synthesizer's "[voice, rate n] " prefix, so only spoken text can match.
            Assert.True(App.WaitFor(Function() app.Said.Contains("] from other")))

            app.Answer("Save", ProgramFile("saved speech.txt"))
            app.Click("btn_SpeechSave")
            ' Save As is expected to write the loaded text unchanged, CRLF included.
            Assert.Equal("cmd_slot 2 text 1" & vbCrLf & "from other", File.ReadAllText(ProgramFile("saved speech.txt")))
        End Using
    End Sub

    <Fact>
    Sub EditingSpeech_StopsSlotSpeechUntilLeavingReparsesAndSaves()
        Using app As New App("", "cmd_slot 2 text 1" & vbCrLf & "first")
            app.Mouse(app.Form.txt_TTS, "MouseClick")
            Assert.Equal(Color.LightSalmon, app.Ui(Function() app.Form.txt_TTS.BackColor))
            Pribevel.Slots.WriteSlot(2, 1)
            ' An absence cannot be polled for, so the test sleeps for a fixed time in which speech
            ' would otherwise have appeared.
            Thread.Sleep(500)
            Assert.DoesNotContain("first", app.Said)

            ' Lines here end in LF alone, so the test checks that such lines are still parsed
            ' apart.
            app.Ui(Sub() app.Form.txt_TTS.Text = "cmd_slot 2 text 1" & vbLf & "second")
            app.Mouse(app.Form.txt_TTS, "MouseLeave")
            Assert.True(App.WaitFor(Function() app.Said.Contains("] second")))
            Assert.Equal("cmd_slot 2 text 1" & vbLf & "second", File.ReadAllText(ProgramFile("SpeechText.txt")))
        End Using
    End Sub

    <Fact>
    Sub WordFile_LoadSavesTheCurrentOneRestartsAndSaysTheWords_SaveAsWrites()
        File.WriteAllText(ProgramFile("other words.txt"), "maybe 7")
        File.Delete(ProgramFile("saved words.txt"))
        Using app As New App("yes 1", "", "SayType=2")
            app.Ui(Sub() app.Form.txt_ValidWords.Text = "yes 1" & vbCrLf & "no 2")
            app.Answer("Open", ProgramFile("other words.txt"))
            app.Click("btn_RecogLoad")
            Assert.Equal("yes 1" & vbCrLf & "no 2", File.ReadAllText(ProgramFile("RecogWords.txt")))
            Assert.True(App.WaitFor(Function() app.Said.Contains("] valid words:  maybe")))
            app.Hear("maybe")
            ' App's constructor clears every slot to 0, so a 7 can only come from "maybe" being
            ' matched against the newly loaded list.
            Assert.True(App.WaitFor(Function() Pribevel.Slots.ReadSlot_NoNan(1) = 7))

            app.Answer("Save", ProgramFile("saved words.txt"))
            app.Click("btn_RecogSave")
            Assert.Equal("maybe 7", File.ReadAllText(ProgramFile("saved words.txt")))
        End Using
    End Sub

    <Fact>
    Sub EditingWords_StopsRecognitionThenSavesParsesLfLinesAndRestarts()
        Using app As New App("yes 1", "")
            app.Mouse(app.Form.txt_ValidWords, "MouseClick")
            app.Hear("yes")
            Thread.Sleep(500)
            ' Recognition is expected to be stopped while the box is being edited, so slot 1 keeps
            ' the 0 that App wrote.
            Assert.Equal(0, Pribevel.Slots.ReadSlot_NoNan(1))

            app.Ui(Sub() app.Form.txt_ValidWords.Text = "yes 1" & vbLf & "no 2" & vbLf & "maybe 3")
            app.Mouse(app.Form.txt_ValidWords, "MouseLeave")
            Assert.Equal("yes 1" & vbLf & "no 2" & vbLf & "maybe 3", File.ReadAllText(ProgramFile("RecogWords.txt")))
            app.Hear("maybe")
            Assert.True(App.WaitFor(Function() Pribevel.Slots.ReadSlot_NoNan(1) = 3))
            ' The recognized line is expected to be selected without its line end, as
            ' TextBox_SelectLine does for LF-only lines.
            Assert.Equal("maybe 3", app.Ui(Function() app.Form.txt_ValidWords.SelectedText))

            ' With Say one word, leaving the changed list restarts recognition as well.
            app.Click("btn_SayType")
            app.Mouse(app.Form.txt_ValidWords, "MouseClick")
            app.Ui(Sub() app.Form.txt_ValidWords.Text = "yes 5")
            app.Mouse(app.Form.txt_ValidWords, "MouseLeave")
            app.Hear("yes")
            ' The value 5 rather than 1 shows that the restarted recognition uses the edited list.
            Assert.True(App.WaitFor(Function() Pribevel.Slots.ReadSlot_NoNan(1) = 5))
        End Using
    End Sub

    <Fact>
    Sub LoadWord_SavesSwitchesTheWordFileAndSaysItsWords()
        File.WriteAllText(ProgramFile("b.txt"), "maybe 4")
        Using app As New App("menu load b.txt" & vbCrLf & "yes 1", "", "SayType=2")
            app.Hear("menu")
            ' This is polled because the heard line reaches the form's handler through a posted
            ' callback on the UI thread.
            Assert.True(App.WaitFor(Function() app.Ui(Function() app.Form.txt_ValidWords.Text) = "maybe 4"))
            ' After the load, RecogTextFile names the new file, so later saves go to b.txt.
            Assert.Equal("b.txt", RecogTextFile)
            Assert.True(App.WaitFor(Function() app.Said.Contains("] valid words:  maybe")))
            app.Hear("maybe")
            Assert.True(App.WaitFor(Function() Pribevel.Slots.ReadSlot_NoNan(1) = 4))
        End Using
    End Sub

    <Fact>
    Sub LoadTtsWord_LoadsAndParsesTheSpeechFile()
        File.WriteAllText(ProgramFile("story.txt"), "cmd_slot 4 text 1" & vbCrLf & "once upon")
        Using app As New App("story loadtts story.txt", "hello")
            app.Hear("story")
            Assert.True(App.WaitFor(Function() app.Ui(Function() app.Form.txt_TTS.Text).Contains("once upon")))
            ' The slot is written only after the text appears, so the command has been parsed by
            ' then.
            Pribevel.Slots.WriteSlot(4, 1)
            Assert.True(App.WaitFor(Function() app.Said.Contains("] once upon")))
        End Using
    End Sub

    <Fact>
    Sub Settings_AreSavedOnClosingAndRestoredAtTheNextStart()
        File.Delete(ProgramFile("settings words.txt"))
        Using app As New App("kept 1", "")
            app.Answer("Save", ProgramFile("settings words.txt"))
            app.Click("btn_RecogSave")
            app.Ui(Sub() app.Form.SetBounds(40, 50, 620, 430))
            app.Ui(Sub() app.Form.SplitContainer2.SplitterDistance = 260)
            Assert.Equal(260 + 220 + 40, app.Ui(Function() app.Form.MinimumSize.Width))
            app.Ui(Sub() app.Form.Left = -300)
            ' A window moved off the left edge is expected to return to the working area's left
            ' side, as LimitFormPosition does.
            Assert.Equal(0, app.Ui(Function() app.Form.Left))
            app.Ui(Sub() app.Form.Left = 40)
            app.Ui(Sub() app.Form.SetVoiceIndex(1))
            app.Click("btn_SayType")
            app.Click("btn_Run")
            ' Each button is clicked once, and its new state is checked after the restart below.
            app.Click("btn_StopRecog")
        End Using
        ' Passing Nothing keeps the settings file written when the first window closed, so the
        ' settings it saved are the ones restored.
        Using app As New App("other 2", "", Nothing)
            Assert.Equal(New Rectangle(40, 50, 620, 430), app.Ui(Function() app.Form.Bounds))
            Assert.Equal(260, app.Ui(Function() app.Form.SplitContainer2.SplitterDistance))
            Assert.Equal(1, app.Ui(Function() app.Form.GetVoiceIndex()))
            Assert.Equal(Form1.SayTypes.SayOneWord, app.Ui(Function() app.Form.SayType))
            Assert.False(app.Ui(Function() app.Form.Running))
            Assert.True(app.Ui(Function() app.Form.StopRecognition))
            ' The saved settings point at "settings words.txt", so its text is expected here
            ' instead of "other 2".
            Assert.Equal("kept 1", app.Ui(Function() app.Form.txt_ValidWords.Text))
        End Using
    End Sub

End Class
