''' <summary>
''' The slots: slot speech, recognized words writing values, the cmd_ lines of the word list and the
''' run slot.
''' </summary>
Public Class SlotTests

    ''' <summary>
    ''' Counts occurrences by how much the text shrinks when every occurrence is removed, divided by
    ''' the part's length; e.g. "abab" with "ab" gives (4 - 0) \ 2 = 2, so part must not be empty.
    ''' </summary>
    Private Shared Function Count(text As String, part As String) As Integer
        Return (text.Length - text.Replace(part, "").Length) \ part.Length
    End Function

    <Fact>
    Sub SlotSpeech_IsSaidOnceUntilTheSlotLeavesItsValueAndComesBack()
        ' The word list is empty, and the spoken text ties "hello slot" to slot 3 reaching 5, said
        ' at rate 2.
        Using app As New App("", "cmd_slot 3 text 5 speed 2" & vbCrLf & "hello slot")
            Pribevel.Slots.WriteSlot(3, 5)
            Assert.True(App.WaitFor(Function() app.Said.Contains("[Stand-in Anna, rate 2] hello slot")))
            ' The half-second wait gives a repeat time to appear, so the count of one proves the
            ' sentence is not said again while slot 3 holds 5.
            Thread.Sleep(500)
            Assert.Equal(1, Count(app.Said, "hello slot"))
            ' Leaving 5 and coming back re-arms the sentence, so a second utterance is expected.
            Pribevel.Slots.WriteSlot(3, 4)
            Thread.Sleep(300)
            Pribevel.Slots.WriteSlot(3, 5)
            Assert.True(App.WaitFor(Function() Count(app.Said, "hello slot") = 2))

            ' The answer is set before the edit that raises the message box, and the message text
            ' is then checked.
            app.Answer("OK")
            app.Ui(Sub() app.Form.txt_TTS.Text = "cmd_bogus 1")
            ' Leaving the box with the mouse makes the edited text get parsed; an unknown cmd_
            ' keyword is reported with its whole line.
            app.Mouse(app.Form.txt_TTS, "MouseLeave")
            Assert.Equal("Unrecognized command ""cmd_bogus 1""", app.Message)

            ' Two sentences due in the same tick: the first (a pause, as silent speech here takes no
            ' time) plays, and the second is dropped, not said in its place.
            Pribevel.Slots.WriteSlot(4, 1)
            ' Slot 3 already holds 5 and slot 4 now holds 1, so both sentences are due as soon as
            ' this text is parsed.
            app.Ui(Sub() app.Form.txt_TTS.Text = "cmd_slot 3 text 5" & vbLf & "pause 1" & vbLf & "cmd_slot 4 text 1" & vbLf & "second")
            app.Mouse(app.Form.txt_TTS, "MouseLeave")
            ' The wait covers the one-second pause and a margin, so a late "second" would already
            ' show; the "] " prefix matches only spoken lines.
            Thread.Sleep(1500)
            Assert.Equal(0, Count(app.Said, "] second"))
        End Using
    End Sub

    <Fact>
    Sub RecognizedWord_WritesItsValuesSkipsXPulsesAndSelectsItsLine()
        ' "yes 1 x pulse250" writes 1 to slot 1, leaves slot 2 alone for the x, and pulses slot 3
        ' to 250 before it returns to 0.
        Using app As New App("no 5" & vbCrLf & "yes 1 x pulse250", "", "SayType=1")
            Pribevel.Slots.WriteSlot(2, 9)
            app.Hear("yes")
            ' Polling with a 5000 ms limit catches the short-lived 250 before the pulse ends.
            Assert.True(SpinWait.SpinUntil(Function() Pribevel.Slots.ReadSlot_NoNan(3) = 250, 5000))
            Assert.True(App.WaitFor(Function() Pribevel.Slots.ReadSlot_NoNan(3) = 0))
            Assert.Equal(1, Pribevel.Slots.ReadSlot_NoNan(1))
            Assert.Equal(9, Pribevel.Slots.ReadSlot_NoNan(2))
            ' With SayType=1 the recognized word is echoed as "ok yes".
            Assert.True(App.WaitFor(Function() app.Said.Contains("] ok yes")))
            Assert.Equal("yes 1 x pulse250", app.Ui(Function() app.Form.txt_ValidWords.SelectedText))

            ' A word not in the list writes nothing, so slot 1 keeps the 1 from before.
            app.Hear("nnn")
            Thread.Sleep(500)
            Assert.Equal(1, Pribevel.Slots.ReadSlot_NoNan(1))
        End Using
    End Sub

    <Fact>
    Sub WordListCommands_SetPrefixFirstSlotConfidenceAndRunSlot()
        Dim words As String = "cmd_prefix = Say one of" & vbCrLf & "cmd_firstslot 10" & vbCrLf &
                              "cmd_confidence 0.9" & vbCrLf & "cmd_runslot 20" & vbCrLf & "yes 1 2"
        ' The prefix is spoken in lower case, followed by a colon and the words. cmd_firstslot 10
        ' shifts "yes 1 2" onto slots 10 and 11, and run slot 20 gates recognition.
        Using app As New App(words, "", "SayType=2")
            Assert.True(App.WaitFor(Function() app.Said.Contains("] say one of:  yes")))
            ' 1000 is over 500, so this turns recognition on; the sleep lets that take effect
            ' before hearing.
            Pribevel.Slots.WriteSlot(20, 1000)
            Thread.Sleep(300)
            ' A near miss writes nothing, so slot 10 is still 0.
            app.Hear("yess")
            Thread.Sleep(500)
            Assert.Equal(0, Pribevel.Slots.ReadSlot_NoNan(10))
            app.Hear("yes")
            Assert.True(App.WaitFor(Function() Pribevel.Slots.ReadSlot_NoNan(11) = 2))
            Assert.Equal(1, Pribevel.Slots.ReadSlot_NoNan(10))

            app.Answer("OK")
            app.Ui(Sub() app.Form.txt_ValidWords.Text = "cmd_nonsense 1")
            app.Mouse(app.Form.txt_ValidWords, "MouseLeave")
            Assert.Equal("Unrecognized command ""cmd_nonsense 1""", app.Message)
        End Using
    End Sub

    <Fact>
    Sub RunSlot_TurnsRunOnOver500AndOffAtOrBelow()
        Using app As New App("cmd_runslot 7" & vbCrLf & "yes 1", "")
            ' Run slot 7 starts at 0, so running is off from the start.
            Assert.True(App.WaitFor(Function() Not app.Ui(Function() app.Form.Running)))
            Pribevel.Slots.WriteSlot(7, 501)
            Assert.True(App.WaitFor(Function() app.Ui(Function() app.Form.btn_Run.BackColor = Color.Orange)))
            app.Hear("yes")
            Assert.True(App.WaitFor(Function() Pribevel.Slots.ReadSlot_NoNan(1) = 1))
            Pribevel.Slots.WriteSlot(7, 500)
            Assert.True(App.WaitFor(Function() Not app.Ui(Function() app.Form.Running)))
        End Using
    End Sub

End Class
