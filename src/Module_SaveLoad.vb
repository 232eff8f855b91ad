Imports System.IO

''' <summary>
''' The settings file and the two text files: the word list (txt_ValidWords) and the speech text
''' (txt_TTS). A file name that is not rooted lies in the program's folder.
''' </summary>
Module Module_SaveLoad

    Friend Const IniFileName As String = "LanvaFen_IN-OUT.ini"
    Friend RecogTextFile As String = "RecogWords.txt"
    Friend SpeechTextFile As String = "SpeechText.txt"

    Friend Function ProgramFile(name As String) As String
        If Path.IsPathRooted(name) Then Return name
        Return Path.Combine(My.Application.Info.DirectoryPath, name)
    End Function

#Region " INI "

    ''' <summary>
    ''' Restores the window, the voice, the buttons' states and both files. With no settings file
    ''' the designer's values and the default file names stay.
    ''' </summary>
    Friend Sub Load_INI()
        Dim ini As New Dictionary(Of String, String)
        If File.Exists(ProgramFile(IniFileName)) Then
            For Each line As String In File.ReadAllLines(ProgramFile(IniFileName))
                Dim i As Integer = line.IndexOf("="c)
                If i > 0 Then ini(line.Substring(0, i)) = line.Substring(i + 1)
            Next
        End If
        Dim Setting = Function(key As String, value As Object) As String
                          If ini.ContainsKey(key) Then Return ini(key)
                          Return value.ToString
                      End Function

        With Form1
            .SetBounds(Setting("Left", .Left), Setting("Top", .Top), Setting("Width", .Width), Setting("Height", .Height))
            .SplitContainer1.SplitterDistance = Setting("Splitter1", .SplitContainer1.SplitterDistance)
            .SplitContainer2.SplitterDistance = Setting("Splitter2", .SplitContainer2.SplitterDistance)
            .SetVoiceIndex(Setting("Voice", 0))
            .SayType = Setting("SayType", CInt(.SayType))
            .Running = Setting("Running", .Running)
            .StopRecognition = Setting("StopRecognition", .StopRecognition)
        End With
        RecogTextFile = Setting("RecogTextFile", RecogTextFile)
        SpeechTextFile = Setting("SpeechTextFile", SpeechTextFile)
        ReadRecogFile()
        ReadSpeechFile()
    End Sub

    Friend Sub Save_INI()
        With Form1
            File.WriteAllLines(ProgramFile(IniFileName), {
                "Left=" & .Left, "Top=" & .Top, "Width=" & .Width, "Height=" & .Height,
                "Splitter1=" & .SplitContainer1.SplitterDistance,
                "Splitter2=" & .SplitContainer2.SplitterDistance,
                "Voice=" & .GetVoiceIndex(),
                "SayType=" & CInt(.SayType),
                "Running=" & .Running,
                "StopRecognition=" & .StopRecognition,
                "RecogTextFile=" & RecogTextFile,
                "SpeechTextFile=" & SpeechTextFile})
        End With
    End Sub

#End Region

#Region " Recognize File "

    Friend Sub ReadRecogFile()
        Form1.txt_ValidWords.Text = ReadTextFile(RecogTextFile)
    End Sub
    Friend Sub SaveRecogFile()
        File.WriteAllText(ProgramFile(RecogTextFile), Form1.txt_ValidWords.Text)
    End Sub
    Friend Sub RecogLoad()
        If AskFileName(New OpenFileDialog, RecogTextFile) Then ReadRecogFile()
    End Sub
    Friend Sub RecogSave()
        If AskFileName(New SaveFileDialog, RecogTextFile) Then SaveRecogFile()
    End Sub

#End Region

#Region " Speech File "

    Friend Sub ReadSpeechFile()
        Form1.txt_TTS.Text = ReadTextFile(SpeechTextFile)
    End Sub
    Friend Sub SaveSpeechFile()
        File.WriteAllText(ProgramFile(SpeechTextFile), Form1.txt_TTS.Text)
    End Sub
    Friend Sub SpeechLoad()
        If AskFileName(New OpenFileDialog, SpeechTextFile) Then ReadSpeechFile()
    End Sub
    Friend Sub SpeechSave()
        If AskFileName(New SaveFileDialog, SpeechTextFile) Then SaveSpeechFile()
    End Sub

#End Region

    ''' <summary>
    ''' The file's text, or "" when it is missing.
    ''' </summary>
    Private Function ReadTextFile(name As String) As String
        If Not File.Exists(ProgramFile(name)) Then Return ""
        Return File.ReadAllText(ProgramFile(name))
    End Function

    ''' <summary>
    ''' Shows the dialog for .txt files, starting at the given file. OK sets name to the chosen
    ''' file and returns True; Cancel changes nothing.
    ''' </summary>
    Private Function AskFileName(dialog As FileDialog, ByRef name As String) As Boolean
        dialog.Filter = "Text files (*.txt)|*.txt"
        dialog.InitialDirectory = Path.GetDirectoryName(ProgramFile(name))
        dialog.FileName = Path.GetFileName(name)
        If dialog.ShowDialog() <> DialogResult.OK Then Return False
        name = dialog.FileName
        Return True
    End Function

End Module
