Imports System.IO
Imports System.IO.MemoryMappedFiles

''' <summary>
''' The slots: Single values shared with the other programs of the machine, kept in a memory-mapped
''' file in the temp folder. Every program that maps the same file reads and writes the same slots.
''' </summary>
Module Pribevel

    ''' <summary>
    ''' A NaN of its own bit pattern, stored for a value that must not be written (an "x" field).
    ''' </summary>
    Friend ReadOnly NAN_Sleep As Single = BitConverter.ToSingle(BitConverter.GetBytes(&H7FC05EE9), 0)

    Friend Function IsNanSleep(v As Single) As Boolean
        Return BitConverter.ToInt32(BitConverter.GetBytes(v), 0) = BitConverter.ToInt32(BitConverter.GetBytes(NAN_Sleep), 0)
    End Function

    Friend Class Slots
        ' Slot N is the Single at byte N * 4 of the file.
        Friend Const SlotCount As Integer = 1000
        Private Shared ReadOnly SlotsFile As String = Path.Combine(Path.GetTempPath(), "Pribevel_Slots.bin")
        Private Shared ReadOnly View As MemoryMappedViewAccessor =
            MemoryMappedFile.CreateFromFile(SlotsFile, FileMode.OpenOrCreate, Nothing, SlotCount * 4).CreateViewAccessor()

        ''' <summary>
        ''' The slot's value, or 0 where it holds NaN.
        ''' </summary>
        Friend Shared Function ReadSlot_NoNan(n As Integer) As Single
            Dim v As Single = View.ReadSingle(n * 4)
            If Single.IsNaN(v) Then Return 0
            Return v
        End Function

        Friend Shared Sub WriteSlot(n As Integer, v As Single)
            View.Write(n * 4, v)
        End Sub
    End Class

End Module
