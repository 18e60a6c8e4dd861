''' <summary>
''' Checks the polling path: the form's MilliTimer, read by reflection, input slots filtered into
''' slot 400, the interval following the polling-time box, and the Slots range and NaN rules.
''' ExpectedOutputs models the filter chain so a value written by the form can be matched to one of
''' its polls.
''' </summary>
Public Class PollingTests

    Private Shared Function PollingTimer(ByVal f As Form1) As MilliTimer
        Return CType(GetType(Form1).GetProperty("mtimer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), MilliTimer)
    End Function

    ' The values that NewValue writes to slot 400 for a constant input, poll after poll, from the
    ' state of a new Form1: drift removal from 487, FIR_100 times 10, IIR over 100, plus 500.
    Private Shared Function ExpectedOutputs(ByVal input As Single, ByVal polls As Integer) As List(Of Single)
        ' First poll with input 520: v = 33, zero becomes 487.033, the FIR sum is 33, iir = 330 /
        ' 100 = 3.3, so the output is 503.3.
        Dim zero As Single = 487.0F, fir As New List(Of Single), iir As Single = 0, outputs As New List(Of Single)
        For n As Integer = 1 To polls
            Dim v As Single = input - zero
            zero += v * 0.001F
            fir.Add(v)
            ' The FIR window keeps only the last 100 differences.
            If fir.Count > 100 Then fir.RemoveAt(0)
            iir += (10.0F * fir.Sum() - iir) / 100
            outputs.Add(iir + 500)
        Next
        Return outputs
    End Function

    <Fact>
    Public Sub Polling_FiltersTheInputSlotsIntoSlot400()
        Slots.WriteSlot(600, 520)
        ' Slot 400 starts at -1, so a value above 500 there can only come from the form's polling.
        Slots.WriteSlot(400, -1)
        WithMainForm(Sub(f)
                         f.txt_NumInputSlots.Text = "1"
                         f.txt_FirstInputSlot.Text = "600"
                         Wait(300)
                         Dim written As Single = Slots.ReadSlot_NoNan(400)
                         ' Which poll ran last after 300 ms is not fixed, so any of the first 1000
                         ' modelled outputs within 0.01 passes.
                         Assert.Contains(ExpectedOutputs(520, 1000), Function(v) Math.Abs(v - written) < 0.01)
                         Assert.True(written > 500)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Polling_IsOffWithFirstSlotMinusOne()
        Slots.WriteSlot(400, -1)
        WithMainForm(Sub(f)
                         ' A first slot of -1 turns polling off, so slot 400 keeps the -1 written
                         ' before.
                         f.txt_FirstInputSlot.Text = "-1"
                         Wait(200)
                         Assert.Equal(-1.0F, Slots.ReadSlot_NoNan(400))
                     End Sub)
    End Sub

    <Fact>
    Public Sub PollingTimeChange_ReachesTheRunningTimer()
        WithMainForm(Sub(f)
                         Assert.Equal(5, PollingTimer(f).Interval)
                         f.txt_PollingTime.Text = "40"
                         ' The new polling time reaches the timer that is already running, without
                         ' a restart.
                         Assert.Equal(40, PollingTimer(f).Interval)
                     End Sub)
    End Sub

    <Fact>
    Public Sub MilliTimer_RaisesItsEventRepeatedlyUntilStopped()
        Dim ticks As Integer = 0
        Dim t As New MilliTimer(5)
        AddHandler t.MilliTimerElapsed, Sub() Threading.Interlocked.Increment(ticks)
        t.Start()
        Threading.Thread.Sleep(200)
        t.Stop()
        ' This wait lets a tick already in its handler finish before the count is taken.
        Threading.Thread.Sleep(50)
        Dim stopped As Integer = ticks
        Assert.True(stopped >= 5, "ticks: " & stopped)
        Threading.Thread.Sleep(100)
        Assert.Equal(stopped, ticks)
    End Sub

    <Fact>
    Public Sub Slots_ReadNaNAndOutOfRangeAsZero()
        ' A stored NaN reads as 0. The write to slot 1000 is ignored, and reads outside 0 to 999
        ' give 0.
        Slots.WriteSlot(700, Single.NaN)
        Assert.Equal(0.0F, Slots.ReadSlot_NoNan(700))
        Slots.WriteSlot(1000, 3)
        Assert.Equal(0.0F, Slots.ReadSlot_NoNan(1000))
        Assert.Equal(0.0F, Slots.ReadSlot_NoNan(-1))
    End Sub

End Class
