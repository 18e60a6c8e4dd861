''' <summary>
''' The slot memory shared with the Pribevel HAL program: 1000 Single slots, 0 to 999. A
''' file-backed map in the temp folder, since Mono does not share named maps between processes.
''' </summary>
Module Slots

    Const NumSlots As Integer = 1000

    Dim SlotsView As IO.MemoryMappedFiles.MemoryMappedViewAccessor = OpenSlots()

    Private Function OpenSlots() As IO.MemoryMappedFiles.MemoryMappedViewAccessor
        Dim FileName As String = IO.Path.Combine(IO.Path.GetTempPath(), "Pribevel_Slots.bin")
        Dim mmf = IO.MemoryMappedFiles.MemoryMappedFile.CreateFromFile(FileName, IO.FileMode.OpenOrCreate, Nothing, NumSlots * 4)
        Return mmf.CreateViewAccessor(0, NumSlots * 4)
    End Function

    ''' <summary>
    ''' The slot's value; 0 where it holds NaN or lies outside 0 to 999.
    ''' </summary>
    Friend Function ReadSlot_NoNan(ByVal slot As Integer) As Single
        If slot < 0 OrElse slot >= NumSlots Then Return 0
        Dim v As Single = SlotsView.ReadSingle(slot * 4)
        If Single.IsNaN(v) Then Return 0
        Return v
    End Function

    Friend Sub WriteSlot(ByVal slot As Integer, ByVal value As Single)
        If slot < 0 OrElse slot >= NumSlots Then Exit Sub
        SlotsView.Write(slot * 4, value)
    End Sub

End Module
