Module Module_Utils

    ''' <summary>
    ''' False while Form1 loads, so that its list and text box handlers do nothing.
    ''' </summary>
    Friend EventsAreEnabled As Boolean = False

    ''' <summary>
    ''' The caption: title and version, then the given text where it is not empty.
    ''' </summary>
    Friend Function AppTitleAndVersion(text As String) As String
        Dim s As String = "LanvaFen IN-OUT - V" & My.Application.Info.Version.ToString
        If text <> "" Then s = s & " - " & text
        Return s
    End Function

    ''' <summary>
    ''' Moves a window that lies off the screen's working area back onto it.
    ''' </summary>
    Friend Sub LimitFormPosition(f As Form)
        Dim area As Rectangle = Screen.FromControl(f).WorkingArea
        If f.Right > area.Right Then f.Left = area.Right - f.Width
        If f.Bottom > area.Bottom Then f.Top = area.Bottom - f.Height
        If f.Left < area.Left Then f.Left = area.Left
        If f.Top < area.Top Then f.Top = area.Top
    End Sub

#Region " TextBox Lines "

    ''' <summary>
    ''' Selects the whole line that the caret stands in.
    ''' </summary>
    Friend Sub TextBox_SelectWholeLine(box As TextBox)
        TextBox_SelectLine(box, box.Text.Substring(0, box.SelectionStart).Split(ControlChars.Lf).Length - 1)
    End Sub

    ''' <summary>
    ''' Selects line lineIndex (lines end in LF, with or without CR) and scrolls to it.
    ''' </summary>
    Friend Sub TextBox_SelectLine(box As TextBox, lineIndex As Integer)
        Dim lines As String() = box.Text.Split(ControlChars.Lf)
        Dim start As Integer = 0
        For i As Integer = 0 To lineIndex - 1
            start = start + lines(i).Length + 1
        Next
        box.Select(start, lines(lineIndex).TrimEnd(ControlChars.Cr).Length)
        box.ScrollToCaret()
    End Sub

#End Region

End Module
