''' <summary>
''' The window, its voice list and its buttons.
''' </summary>
Public Class WindowTests

    <Fact>
    Sub Start_ShowsTitleVersionVoicesAndTheParsedFiles()
        ' The word list and spoken text come from the first two arguments, and the spoken text is
        ' loaded into txt_TTS unchanged.
        Using app As New App("yes 1", "hello")
            ' The title ends in a four-part numeric version.
            Assert.Matches("^LanvaFen IN-OUT - V\d+\.\d+\.\d+\.\d+$", app.Ui(Function() app.Form.Text))
            Assert.Equal(2, app.Ui(Function() app.Form.list_TTSVoices.Items.Count))
            Assert.Equal("hello", app.Ui(Function() app.Form.txt_TTS.Text))
            app.Hear("yes")
            Assert.True(App.WaitFor(Function() Pribevel.Slots.ReadSlot_NoNan(1) = 1))
        End Using
    End Sub

    <Fact>
    Sub PickingAVoice_SpeaksWithItAndKeepsRecognizing()
        Using app As New App("yes 1", "hello")
            ' Deselecting the first voice before selecting the second leaves only one voice
            ' selected, and the spoken line names the second voice.
            app.Ui(Sub() app.Form.list_TTSVoices.Items(0).Selected = False)
            app.Ui(Sub() app.Form.list_TTSVoices.Items(1).Selected = True)
            app.Ui(Sub() app.Form.txt_TTS.SelectAll())
            app.Click("btn_Speech")
            Assert.True(App.WaitFor(Function() app.Said.Contains("[Stand-in Paolo, rate 1] hello")))
            app.Hear("yes")
            Assert.True(App.WaitFor(Function() Pribevel.Slots.ReadSlot_NoNan(1) = 1))
        End Using
    End Sub

    <Fact>
    Sub Speak_SaysTheSelectionPausesAndSaysTheCaretLine()
        Using app As New App("", "hello" & vbLf & "pause 1" & vbLf & "world")
            Dim start As Date = Now
            app.Ui(Sub() app.Form.txt_TTS.SelectAll())
            app.Click("btn_Speech")
            Assert.True(App.WaitFor(Function() app.Said.Contains("world")))
            Assert.True(Now - start >= TimeSpan.FromSeconds(1))
            ' Only the two sentences are spoken, not the pause line; carriage returns are stripped
            ' so the comparison holds whatever line ending is used.
            Assert.Equal("[Stand-in Anna, rate 1] hello" & vbLf & "[Stand-in Anna, rate 1] world" & vbLf, app.Said.Replace(vbCr, ""))

            Thread.Sleep(300)
            ' With the caret inside "hello" and nothing selected, the caret's whole line is spoken
            ' and then becomes the selection.
            app.Ui(Sub() app.Form.txt_TTS.Select(2, 0))
            app.Click("btn_Speech")
            Assert.True(App.WaitFor(Function() app.Said.EndsWith("] hello" & Environment.NewLine)))
            Assert.Equal("hello", app.Ui(Function() app.Form.txt_TTS.SelectedText))

            ' With no text there is nothing to speak, so a message asks for a selection.
            app.Ui(Sub() app.Form.txt_TTS.Text = "")
            app.Answer("OK")
            app.Click("btn_Speech")
            Assert.Equal("Please select some text", app.Message)
        End Using
    End Sub

    <Fact>
    Sub SayType_CyclesNothingOneAllWithItsColours()
        Using app As New App("", "")
            ' Searching with True also finds the button inside nested containers; (0) takes the
            ' first match and throws if there is none.
            Dim button As Control = app.Form.Controls.Find("btn_SayType", True)(0)
            ' Each click moves through nothing, one word and all words and back to nothing, and
            ' each state has its own button colour.
            Assert.Equal("Say nothing", app.Ui(Function() button.Text))
            app.Click("btn_SayType")
            Assert.Equal("Say one word", app.Ui(Function() button.Text))
            Assert.Equal(Color.FromArgb(250, 240, 120), app.Ui(Function() button.BackColor))
            app.Click("btn_SayType")
            Assert.Equal(Form1.SayTypes.SayAllWords, app.Ui(Function() app.Form.SayType))
            Assert.Equal(Color.FromArgb(250, 200, 100), app.Ui(Function() button.BackColor))
            app.Click("btn_SayType")
            Assert.Equal("Say nothing", app.Ui(Function() button.Text))
        End Using
    End Sub

    <Fact>
    Sub Run_TurnsRecognitionOffAndOn_AndRefusesWhileARunSlotIsSet()
        Using app As New App("yes 1", "")
            ' Running starts on, so the first click turns it off: the button goes WhiteSmoke and a
            ' heard word writes nothing.
            app.Click("btn_Run")
            Assert.Equal(Color.WhiteSmoke, app.Ui(Function() app.Form.btn_Run.BackColor))
            app.Hear("yes")
            Thread.Sleep(500)
            Assert.Equal(0, Pribevel.Slots.ReadSlot_NoNan(1))

            app.Click("btn_Run")
            Assert.Equal(Color.Orange, app.Ui(Function() app.Form.btn_Run.BackColor))
            app.Hear("yes")
            Assert.True(App.WaitFor(Function() Pribevel.Slots.ReadSlot_NoNan(1) = 1))

            ' Once the word list names a run slot, that slot controls running and the Run button
            ' refuses, naming the slot in its message.
            app.Ui(Sub() app.Form.txt_ValidWords.Text = "cmd_runslot 5")
            app.Mouse(app.Form.txt_ValidWords, "MouseLeave")
            app.Answer("OK")
            app.Click("btn_Run")
            Assert.Contains("RunSlot is set to ""5""", app.Message)
        End Using
    End Sub

    <Fact>
    Sub StopRecog_Toggles()
        ' The third argument sets StopRecognition at start, and the button shows it in orange.
        Using app As New App("", "", "StopRecognition=True")
            Assert.Equal(Color.Orange, app.Ui(Function() app.Form.btn_StopRecog.BackColor))
            app.Click("btn_StopRecog")
            Assert.False(app.Ui(Function() app.Form.StopRecognition))
            Assert.Equal(Color.WhiteSmoke, app.Ui(Function() app.Form.btn_StopRecog.BackColor))
        End Using
    End Sub

    <Fact>
    Sub Microphone_OpensTheRecordingDeviceSettings()
        ' A fake "control" script in a fresh temp folder writes its arguments to a file, so the
        ' test sees what the Microphone button launches.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "control-" & Guid.NewGuid.ToString)
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "control"), "#!/bin/sh" & vbLf & "echo ""$@"" > """ & folder & "/args""" & vbLf)
        ' The script must be executable to be found on PATH.
        Process.Start("chmod", "+x " & folder & "/control").WaitForExit()
        Dim pathBefore As String = Environment.GetEnvironmentVariable("PATH")
        ' Putting the folder first on PATH makes the fake script win over any other "control".
        Environment.SetEnvironmentVariable("PATH", folder & ":" & pathBefore)
        Try
            Using app As New App("", "")
                app.Click("btn_Microphone")
                Assert.True(App.WaitFor(Function() File.Exists(folder & "/args")))
                ' The recorded arguments must match the expected string exactly once trailing
                ' whitespace is trimmed.
                Assert.Equal("mmsys.cpl,,1", File.ReadAllText(folder & "/args").Trim)
            End Using
        Finally
            ' PATH is restored in Finally, so the later tests see the original value even if an
            ' assertion fails.
            Environment.SetEnvironmentVariable("PATH", pathBefore)
        End Try
    End Sub

    <Fact>
    Sub PeakMeter_ShowsTheLevelWhileRecognizing()
        Using app As New App("yes 1", "")
            app.Hear("hello there")
            ' While a phrase is being heard, the progress bar is shown at 100, and stopping the
            ' run hides it.
            Assert.True(App.WaitFor(Function() app.Ui(Function() app.Form.ProgressBar1.Visible AndAlso app.Form.ProgressBar1.Value = 100)))
            app.Click("btn_Run")
            Assert.True(App.WaitFor(Function() Not app.Ui(Function() app.Form.ProgressBar1.Visible)))
        End Using
    End Sub

End Class
