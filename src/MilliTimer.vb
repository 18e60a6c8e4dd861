''' <summary>
''' Periodic timer on a background thread, timed with a Stopwatch. MilliTimerElapsed is raised on
''' the timer's own thread every Interval milliseconds; a new Interval counts from the next tick.
''' </summary>
Public Class MilliTimer

    Public Event MilliTimerElapsed()

    Public Property Interval As Integer

    Private Running As Boolean
    Private TimerThread As Threading.Thread

    Public Sub New(ByVal IntervalMs As Integer)
        Interval = IntervalMs
    End Sub

    Public Sub Start()
        If Running Then Exit Sub
        Running = True
        TimerThread = New Threading.Thread(AddressOf TimerLoop)
        TimerThread.IsBackground = True
        TimerThread.Start()
    End Sub

    ''' <summary>
    ''' Does not wait for the thread: a handler may be waiting for the caller's thread.
    ''' </summary>
    Public Sub [Stop]()
        Running = False
    End Sub

    Private Sub TimerLoop()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Dim nextTick As Double = Interval
        ' A Stop followed by a Start makes a new thread; this one then ends.
        While Running AndAlso TimerThread Is Threading.Thread.CurrentThread
            If sw.Elapsed.TotalMilliseconds < nextTick Then
                Threading.Thread.Sleep(1)
                Continue While
            End If
            Try
                RaiseEvent MilliTimerElapsed()
            Catch ex As InvalidOperationException When Not Running
                ' The handler's form was closed after Stop
                Exit Sub
            End Try
            ' Ticks that a slow handler has missed are skipped, not caught up.
            nextTick = Math.Max(nextTick + Interval, sw.Elapsed.TotalMilliseconds)
        End While
    End Sub

End Class
