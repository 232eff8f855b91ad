<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shows the program's window on one UI thread for all tests, as the program has one. What the
''' window hears is given to Hear, and what it says is read from Said.
''' </summary>
Friend Class App
    Implements IDisposable

    Private Shared ReadOnly Microphone As New LineFeed
    Private Shared ReadOnly Speaker As New StringWriter
    Friend Shared ReadOnly Errors As New List(Of Exception)
    ' A control of the UI thread, for Invoke whether a window is open or not.
    Private Shared ReadOnly UiThread As Control
    Private ReadOnly _saidBefore As Integer
    Friend Form As Form1
    ''' <summary>
    ''' What the last dialog answered by Answer said.
    ''' </summary>
    Friend Message As String

    Shared Sub New()
        Console.SetIn(Microphone)
        Console.SetOut(Speaker)
        ' The first control is made on the UI thread: Mono posts all WinForms callbacks to the
        ' thread of the first one. The thread must not touch App's fields while this waits for it.
        Dim control As Control = Nothing
        Dim ready As New ManualResetEventSlim
        Dim t As New Thread(Sub()
                                control = New Control
                                control.CreateControl()
                                ready.Set()
                                Application.Run()
                            End Sub) With {.IsBackground = True}
        t.Start()
        ready.Wait()
        UiThread = control
        AddHandler Application.ThreadException, Sub(s, e) Errors.Add(e.Exception)
    End Sub

    ''' <summary>
    ''' Writes the word file, the speech file and the settings (the lines given override the
    ''' defaults; Nothing keeps the settings file), clears the slots and shows the window.
    ''' Recognition does not pause while the program speaks, so that no line heard is lost.
    ''' </summary>
    Friend Sub New(words As String, speech As String, Optional settings As String = "")
        For i As Integer = 0 To Pribevel.Slots.SlotCount - 1
            Pribevel.Slots.WriteSlot(i, 0)
        Next
        File.WriteAllText(ProgramFile("RecogWords.txt"), words)
        File.WriteAllText(ProgramFile("SpeechText.txt"), speech)
        If settings IsNot Nothing Then
            File.WriteAllText(ProgramFile(IniFileName), "RecogTextFile=RecogWords.txt" & vbLf & "SpeechTextFile=SpeechText.txt" & vbLf & "StopRecognition=False" & vbLf & settings)
        End If
        _saidBefore = Said(0).Length
        Dim shown As New ManualResetEventSlim
        Ui(Sub()
               Form = Global.LanvaFen.My.MyProject.Forms.Form1
               AddHandler Form.Shown, Sub() shown.Set()
               Form.Show()
           End Sub)
        Assert.True(shown.Wait(30000), "the window did not open")
    End Sub

    Private Shared Function Said(from As Integer) As String
        SyncLock Console.Out
            Return Speaker.ToString.Substring(from)
        End SyncLock
    End Function

    ''' <summary>
    ''' What the program said since its window opened.
    ''' </summary>
    Friend Function Said() As String
        Return Said(_saidBefore)
    End Function

    Friend Sub Hear(line As String)
        Microphone.Lines.Add(line)
    End Sub

    Friend Shared Sub Ui(action As Action)
        UiThread.Invoke(action)
    End Sub

    Friend Shared Function Ui(Of T)(f As Func(Of T)) As T
        Return CType(UiThread.Invoke(f), T)
    End Function

    Friend Sub Click(name As String)
        Ui(Sub() CType(Form.Controls.Find(name, True)(0), Button).PerformClick())
    End Sub

    ''' <summary>
    ''' Raises the control's MouseClick or MouseLeave, as the pointer does.
    ''' </summary>
    Friend Sub Mouse(box As Control, eventName As String)
        Dim args As EventArgs = EventArgs.Empty
        If eventName = "MouseClick" Then args = New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        Ui(Sub() GetType(Control).GetMethod("On" & eventName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {args}))
    End Sub

    ''' <summary>
    ''' Answers the next dialog from a thread of its own: types the file name where one is given and
    ''' clicks the button. A message box's text goes into Message.
    ''' </summary>
    Friend Sub Answer(button As String, Optional fileName As String = "")
        Message = Nothing
        Dim t As New Thread(Sub()
                                WaitFor(Function() Ui(Function() Application.OpenForms.Count > 1))
                                Ui(Sub()
                                       Dim d As Form = Application.OpenForms(1)
                                       Dim text As Reflection.FieldInfo = d.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       If text IsNot Nothing Then Message = text.GetValue(d)
                                       For Each c As Control In d.Controls
                                           If fileName <> "" AndAlso c.GetType Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = fileName
                                       Next
                                       For Each c As Control In d.Controls
                                           If c.Text = button Then CType(c, Button).PerformClick()
                                       Next
                                   End Sub)
                            End Sub)
        t.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui(Sub() Form.Close())
        Dim e As Exception() = Errors.ToArray()
        Errors.Clear()
        Assert.Empty(e)
    End Sub

    ''' <summary>
    ''' Polls until the condition holds, for 5 s at most.
    ''' </summary>
    Friend Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        For i As Integer = 1 To 100
            If condition() Then Return True
            Thread.Sleep(50)
        Next
        Return condition()
    End Function

    ''' <summary>
    ''' Standard input: each line added is read by the recognizer stand-in.
    ''' </summary>
    Private Class LineFeed
        Inherits TextReader
        Friend ReadOnly Lines As New Concurrent.BlockingCollection(Of String)
        Public Overrides Function ReadLine() As String
            Return Lines.Take()
        End Function
    End Class

End Class
