' STAND-IN for the Pribevel HAL program, the hardware server that fills the input slots. It talks
' to no hardware: it writes a test signal, a 1 Hz sine of amplitude 10 around 500, into input
' slots 0 to 399 about once a millisecond, and ends by itself once the process that started it
' has exited (under Mono, CloseMainWindow does nothing for a process with no window).
Module Program

    Sub Main()
        Dim starter As Integer = ParentProcessId()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While ParentProcessId() = starter
            ' About a second between checks of the starter
            For n As Integer = 1 To 1000
                Dim v As Single = CSng(500 + 10 * Math.Sin(2 * Math.PI * sw.Elapsed.TotalSeconds))
                For slot As Integer = 0 To 399
                    Slots.WriteSlot(slot, v)
                Next
                Threading.Thread.Sleep(1)
            Next
        End While
    End Sub

    ' The parent's id, from /proc: when the starter exits, the process gets another parent.
    Private Function ParentProcessId() As Integer
        Dim stat As String = IO.File.ReadAllText("/proc/self/stat")
        Return CInt(stat.Substring(stat.LastIndexOf(")"c) + 2).Split(" "c)(1))
    End Function

End Module
