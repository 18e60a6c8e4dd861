Imports System.Runtime.ExceptionServices

<Assembly: Xunit.v3.Parallelization(Mode:=Xunit.Sdk.ParallelMode.None)>
<Assembly: AssemblyFixture(GetType(UiEnd))>

''' <summary>
''' After the last test, ends the UI thread: Mono 6.8 can hang when its shutdown aborts that
''' thread inside the forms' message code.
''' </summary>
Public Class UiEnd
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        EndUi()
    End Sub
End Class

''' <summary>
''' Runs the tests' form code on one thread that keeps the forms' messages flowing, as the
''' program's UI thread does, and starts the main form as the program does.
''' </summary>
Module Ui

    Private ReadOnly Work As New Concurrent.BlockingCollection(Of Action)
    Private UiThread As Threading.Thread

    Sub Run(ByVal body As Action)
        If UiThread Is Nothing Then
            UiThread = New Threading.Thread(AddressOf Pump)
            UiThread.IsBackground = True
            UiThread.SetApartmentState(Threading.ApartmentState.STA)
            UiThread.Start()
        End If
        Dim failure As Exception = Nothing
        Dim done As New Threading.ManualResetEventSlim
        Work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ex
                     End Try
                     done.Set()
                 End Sub)
        done.Wait()
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub Pump()
        Dim action As Action = Nothing
        Do
            If Not Work.TryTake(action, 5) Then
                Application.DoEvents()
            ElseIf action Is Nothing Then
                Exit Do ' EndUi
            Else
                action()
            End If
        Loop
    End Sub

    Sub EndUi()
        If UiThread Is Nothing Then Exit Sub
        Work.Add(Nothing)
        UiThread.Join()
    End Sub

    ''' <summary>Lets the forms' messages flow for the given time.</summary>
    Sub Wait(ByVal ms As Integer)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        End While
    End Sub

    Function IniFile() As String
        Return IO.Path.Combine(Application.StartupPath, "CalvaRix.ini")
    End Function

    ''' <summary>
    ''' A start of the program: the default Form1 shown, then closed through its own closing path.
    ''' Without keepSettings it is a first start, with no settings file.
    ''' </summary>
    Sub WithMainForm(ByVal body As Action(Of Form1), Optional ByVal keepSettings As Boolean = False)
        Run(Sub()
                If Not keepSettings Then IO.File.Delete(IniFile())
                EventsAreEnabled = False
                Dim f As Form1 = Global.CalvaRix.My.MyProject.Forms.Form1
                f.Show()
                Try
                    body(f)
                Finally
                    f.Close()
                    ' A poll that the timer posted before it stopped runs here, not in the next test
                    Wait(50)
                End Try
            End Sub)
    End Sub

End Module
