' Runs the main window of a slot-polling program. On load it reads saved settings, starts the
' Pribevel_HAL companion program and starts a periodic MilliTimer. Each timer tick is moved onto
' the UI thread, reads the configured range of input slots and passes every value through baseline
' removal, a 100-sample running sum and a smoothing step before writing the result to slot 400. On
' close it saves the settings, stops the timer and asks the companion program to close.
' EventsAreEnabled stays False until loading has finished, so handlers that fire during setup do
' nothing.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.IO


Public Class Form1

    ''' <summary>
    ''' Declared WithEvents so MilliTimerElapsed_ThreadSafe can attach to the timer's event through
    ''' a Handles clause.
    ''' </summary>
    Private WithEvents mtimer As MilliTimer

    ''' <summary>
    ''' Stays Nothing when neither expected exe path exists, and StopPribevelHAL relies on that.
    ''' </summary>
    Private HalProcess As Process = Nothing

    ' -----------------------------------------------------------------------------------
    '   Form1 LOAD
    ' -----------------------------------------------------------------------------------
    Private zeroValue As Single = 487.0
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order matters: settings must be loaded before the timer is built so the timer takes
        ' the saved polling time, and EventsAreEnabled is set last so that control changes made by
        ' Load_INI do not reach mtimer while it is still Nothing.
        ToolTips_Init()


        Load_INI()


        StartPribevelHAL()

        ' Toolbar renderer
        ToolStrip1.Renderer = New ToolStripButtonRenderer

        ' Application title and version
        Me.Text = AppTitleAndVersion("")

        ' 100 millisecond periodic timer
        mtimer = New MilliTimer(100)
        ' The constructor's 100 is replaced at once by the value in the polling-time box, which
        ' Load_INI may already have set from the settings file.
        mtimer.Interval = txt_PollingTime.NumericValueInteger
        mtimer.Start()

        EventsAreEnabled = True ' after this line we can handle events

        Me.Refresh()
        Me.Opacity = 1.0    ' makes Form visible
    End Sub

    ' -----------------------------------------------------------------------------------
    '   Form1 CLOSING
    ' -----------------------------------------------------------------------------------
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' If loading never finished, the settings are not written back, so the file keeps its last
        ' good values.
        If Not EventsAreEnabled Then
            Exit Sub
        End If

        ' Settings are saved while both forms still hold their final positions and sizes.
        Save_INI()
        If mtimer IsNot Nothing Then
            mtimer.Stop()
        End If
        ' The companion program is only asked to close here; it is not killed.
        StopPribevelHAL()

    End Sub

    Private Sub Form1_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If Not EventsAreEnabled Then Exit Sub
        ' Runs after every move of the form once loading is done.
        LimitFormPosition(Me)
    End Sub


    Private Sub txt_PollingTime_TextChanged(sender As Object, e As EventArgs) Handles txt_PollingTime.TextChanged
        If Not EventsAreEnabled Then
            Exit Sub
        End If
        ' A new polling time takes effect right away, without restarting the timer.
        mtimer.Interval = txt_PollingTime.NumericValueInteger
    End Sub



    Private Sub StartPribevelHAL()
        Dim Filename As String
        ' The startup folder is checked first, then the Pribevel_HAL subfolder. If neither has the
        ' exe, nothing is started and HalProcess stays Nothing.
        Filename = Application.StartupPath & "\Pribevel_HAL.exe"
        If Not My.Computer.FileSystem.FileExists(Filename) Then
            Filename = Application.StartupPath & "\Pribevel_HAL\Pribevel_HAL.exe"
        End If
        If Not My.Computer.FileSystem.FileExists(Filename) Then
            Exit Sub
        End If
        Dim PSI As New ProcessStartInfo()
        ' The companion program runs with its own folder as its working directory, so any relative
        ' paths it uses resolve there.
        PSI.WorkingDirectory = System.IO.Path.GetDirectoryName(Filename)
        PSI.FileName = Filename
        HalProcess = Process.Start(PSI)

    End Sub

    Private Sub StopPribevelHAL()
        If HalProcess Is Nothing Then
            Exit Sub
        End If
        ' A companion program that has already ended needs no close request.
        If HalProcess.HasExited Then
            Exit Sub
        End If
        ' CloseMainWindow sends a close message to the process's main window and returns without
        ' waiting for the process to exit.
        HalProcess.CloseMainWindow()
    End Sub


    ''' <summary>
    ''' Set background panels color
    ''' </summary>
    Private Sub MenuStrip1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MenuStrip1.Paint
        Dim rect As New Rectangle(0, 0, MenuStrip1.Width, MenuStrip1.Height)
        ' Fills the menu bar with a left-to-right gradient from light gray to a darker gray; the
        ' brush is disposed at once because it holds a GDI+ resource.
        Dim b As New LinearGradientBrush(rect, Color.FromArgb(230, 230, 230), Color.FromArgb(200, 200, 200), LinearGradientMode.Horizontal)
        e.Graphics.FillRectangle(b, rect)
        b.Dispose()
    End Sub


    Private Sub ToolStrip1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles ToolStrip1.Paint
        Dim rect As New Rectangle(0, 0, ToolStrip1.Width, ToolStrip1.Height)
        ' Same idea as the menu bar, but top to bottom, from white to gray.
        Dim b As New LinearGradientBrush(rect, Color.White, Color.FromArgb(200, 200, 200), LinearGradientMode.Vertical)
        e.Graphics.FillRectangle(b, rect)
        b.Dispose()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' When the window message numbered &H210 arrives and the form does not have focus, the
        ' form activates itself first, then lets the base class handle the message as usual.
        If m.Msg = &H210 AndAlso Not Focused Then
            Activate()
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' When Tools dropdown menu opens, ensure check mark on the menu item is correct
    ''' </summary>
    Private Sub Menu_Tools_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_Tools.DropDownOpening
        ' The check mark is worked out again from Form2's visibility each time the menu opens, so
        ' it stays correct even if Form2 was hidden or shown some other way.
        If Form2.Visible Then
            Menu_Tools_ShowAnalogGauge.Checked = True
        Else
            Menu_Tools_ShowAnalogGauge.Checked = False
        End If
    End Sub


    ''' <summary>
    ''' Menu_Tools_ShowAnalogGauge. When click open or close Form2 (the analog gauge)
    ''' </summary>
    Private Sub Menu_Tools_ShowAnalogGauge_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_Tools_ShowAnalogGauge.Click
        ' Toggles the visibility of the default Form2 instance.
        If Form2.Visible Then
            Form2.Visible = False
        Else
            Form2.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Close program
    ''' </summary>
    Private Sub Menu_File_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_File_Exit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Help, English help file
    ''' </summary>
    Private Sub Menu_Help_ProgramHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_Help_ProgramHelp.Click
        ' Opens Docs\ProgramHelp_ENG.pdf, or the _ITA file if the English one is missing.
        OpenLocalizedHelp("ProgramHelp", ".pdf")
    End Sub

    ''' <summary>
    ''' Help, English help file
    ''' </summary>
    Private Sub Menu_Help_RadioactiveSamples_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_Help_RadioactiveSamples.Click
        OpenLocalizedHelp("RadioactiveSamples", ".rtf")
    End Sub

    ''' <summary>
    ''' Help, English help file
    ''' </summary>
    Private Sub Menu_Help_RadiationScales_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_Help_RadiationScales.Click
        OpenLocalizedHelp("RadiationScales", ".rtf")
    End Sub

    ''' <summary>
    ''' Help, English help file
    ''' </summary>
    Private Sub Menu_Help_AmbientalRadiation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_Help_AmbientalRadiation.Click
        OpenLocalizedHelp("AmbientalRadiation", ".rtf")
    End Sub

    ''' <summary>
    ''' Help, English help file
    ''' </summary>
    Private Sub Menu_Help_Isotopes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_Help_Isotopes.Click
        OpenLocalizedHelp("Isotopes", ".rtf")
    End Sub

    ''' <summary>
    ''' Help, English help file
    ''' </summary>
    Private Sub Menu_Help_Procedures_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_Help_Procedures.Click
        OpenLocalizedHelp("Procedures", ".rtf")
    End Sub


    ''' <summary>
    ''' Builds Docs\&lt;name&gt;_ENG&lt;ext&gt; under the startup folder and, if that file is
    ''' missing, tries Docs\&lt;name&gt;_ITA&lt;ext&gt;. For example, "Isotopes" gives
    ''' Isotopes_ENG.rtf and then Isotopes_ITA.rtf. If neither exists, nothing happens and no
    ''' message is shown.
    ''' </summary>
    Private Sub OpenLocalizedHelp(name As String, Optional ext As String = ".rtf")
        Dim strF As String
        strF = Application.StartupPath & "\Docs\" & name & "_ENG" & ext
        strF = PlatformAdjustedFileName(strF, "")
        If FileExists(strF) Then
            ' The path of the document itself is passed to Process.Start, not the path of a viewer
            ' program.
            System.Diagnostics.Process.Start(strF)
        Else
            strF = Application.StartupPath & "\Docs\" & name & "_ITA" & ext
            strF = PlatformAdjustedFileName(strF, "")
            If FileExists(strF) Then
                System.Diagnostics.Process.Start(strF)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Menu_About. An "About This Program" dialog.
    ''' </summary>
    Private Sub Menu_About_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_About.Click
        Form_About.ShowDialog()
    End Sub

    ''' <summary>
    ''' Open button in toolbar
    ''' </summary>
    Private Sub ToolStripButton_OpenPSN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_Open.Click
        OpenPsnDialog()
    End Sub

    ''' <summary>
    ''' Save button in toolbar
    ''' </summary>
    Private Sub ToolStripButton_SavePSN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_SavePSN.Click
        SavePSN("Test")
    End Sub

    ''' <summary>
    ''' Open helicord button in toolbar
    ''' </summary>
    Private Sub ToolStripButton_OpenHelicord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_OpenHelicord.Click
        ' A minimized Form2 is restored before Show, because Show on its own leaves it minimized.
        If Form2.WindowState = FormWindowState.Minimized Then
            Form2.WindowState = FormWindowState.Normal
        End If
        Form2.Show()
    End Sub

    ' ====================================================================================================
    '  MILLI TIMER  
    '
    ' ====================================================================================================
    Private Delegate Sub MilliTimerElapsed_Delegate()
    Private Sub MilliTimerElapsed_ThreadSafe() Handles mtimer.MilliTimerElapsed
        ' Invoke runs MilliTimerElapsed on the thread that owns the form, whatever thread raises
        ' the event, so the polling code can read controls. Invoke also waits for that handler to
        ' finish.
        Invoke(New MilliTimerElapsed_Delegate(AddressOf MilliTimerElapsed)) ' Refresh, redraw
    End Sub

    Private Sub MilliTimerElapsed()
        ' Do periodic tast


        PollSlots()

    End Sub

    ''' <summary>
    ''' Adds the timer interval on each call and, once 1000 ms have built up, beeps and shows the
    ''' current millisecond in the title. With a 100 ms interval this happens on every tenth call.
    ''' The static total survives between calls.
    ''' </summary>
    Private Sub TestTime()
        Static ms As Double = 0
        ms += mtimer.Interval
        If ms >= 1000 Then
            ms = 0
            Beep()
            Me.Text = Date.Now.Millisecond.ToString()
        End If
    End Sub
    ' ====================================================================================================
    '  TIMER ELAPSED
    ' ====================================================================================================
    Private Sub PollSlots()
        ' A negative first slot turns polling off. With first slot 10 and a count of 3, slots 10,
        ' 11 and 12 are read in that order. A count of zero or less reads nothing.
        Dim slot As Integer = txt_FirstInputSlot.NumericValueInteger

        If slot < 0 Then
            Exit Sub
        End If
        For n = 0 To txt_NumInputSlots.NumericValueInteger - 1
            ' Every polled slot feeds the same NewValue chain, so the values from all the slots
            ' mix into one shared baseline and one shared filter state.
            NewValue(Slots.ReadSlot_NoNan(slot))

            slot += 1
        Next
    End Sub

    Private Sub NewValue(vnew As Single)
        ' zeroValue is a slowly moving baseline that starts at 487. Each sample's difference from
        ' it is kept, and 0.1% of that difference is added to the baseline. For example, an input
        ' of 500 gives a difference of 13 and moves the baseline to 487.013, so a steady input is
        ' slowly pulled toward zero.
        vnew -= zeroValue
        zeroValue += (vnew * 0.001F)
        ' The running sum of the last 100 differences is multiplied by 10, which is 1000 times
        ' their average. The result is then smoothed and written to slot 400 with an offset of
        ' 500, so a value of zero is stored as 500.
        vnew = 10.0F * FIR_100(vnew)
        vnew = IIR(vnew, 100)
        Slots.WriteSlot(400, vnew + 500)
    End Sub

    ''' <summary>
    ''' A first-order smoother: each call moves the stored value 1/div of the way toward the new
    ''' input. With div 100, v = 0 and an input of 1000, the result is 10. Since v is Static, one
    ''' state is shared by every caller.
    ''' </summary>
    Private Function IIR(vnew As Single, div As Single) As Single
        Static v As Single
        v += (vnew - v) / div
        IIR = v
    End Function
    Private Function FIR_100(nextV As Single) As Single
        ' Holds 101 entries, numbered 0 to 100. Entry 100 receives the new value, and the loop
        ' shifts everything down one place while adding entries 0 to 99. The result is the sum of
        ' the 100 most recent inputs, with zeros counted until 100 calls have been made. A steady
        ' input of 1 gives 100 once the buffer is full.
        Static buff(100) As Single
        Dim out As Single = 0
        buff(100) = nextV
        For n = 0 To 99
            buff(n) = buff(n + 1)
            out += buff(n)
        Next
        FIR_100 = out

    End Function


    ' =============================================================================================
    '   CLICK BUTTON IN BUTTON AREA
    ' =============================================================================================
    Private Sub btn_Recognize_ClickButtonArea(ByVal Sender As Object, ByVal e As EventArgs)
    End Sub
    Private Sub btn_Calibrate_ClickButtonArea(ByVal Sender As Object, ByVal e As EventArgs)
        If Not EventsAreEnabled Then
            Exit Sub
        End If
    End Sub
    Private Sub btn_Validate_ClickButtonArea(ByVal Sender As Object, ByVal e As EventArgs) Handles btn_Validate.ClickButtonArea
        If Not EventsAreEnabled Then
            Exit Sub
        End If
    End Sub
    Private Sub btn_ShowDetails_ClickButtonArea(ByVal Sender As Object, ByVal e As EventArgs)
        ' Shows the default Form2 instance.
        Form2.Show()
    End Sub
    


    ' =============================================================================================

    Dim PSN_File As String = ""
    Private Sub OpenPsnDialog()
        ' The dialog opens at the folder of the last file, with that file selected, when the file
        ' still exists. Otherwise it opens at the DataFiles folder beside the parent of the
        ' startup folder.
        PSN_File = PlatformAdjustedFileName(PSN_File, Application.StartupPath & "/../DataFiles/")
        Dim Ofd As New OpenFileDialog()
        If System.IO.File.Exists(PSN_File) Then
            Ofd.InitialDirectory = IO.Path.GetDirectoryName(PSN_File)
            Ofd.FileName = PSN_File
        Else
            Ofd.InitialDirectory = PlatformAdjustedFileName(Application.StartupPath & "\..\DataFiles", "")
            Ofd.FileName = ""
        End If
        PSN_File = PlatformAdjustedFileName(PSN_File, "")
        ' A cancelled dialog keeps the last file.
        If Ofd.ShowDialog() = DialogResult.OK Then PSN_File = Ofd.FileName

        ' PSN_Load runs even after a cancel and then reloads the last file. It is given only the
        ' file name, not the folder. Save_INI follows at once so the chosen file is remembered
        ' even if the program ends abnormally.
        PSN_Load(System.IO.Path.GetFileName(PSN_File))
        Save_INI()
        Ofd.Dispose()
    End Sub


    ' =============================================================================================
    '   SETTINGS: one Name=Value a line, in a text file beside the exe
    ' =============================================================================================
    Private Function IniFileName() As String
        ' The settings file sits in the startup folder beside the exe.
        Return PlatformAdjustedFileName(Application.StartupPath & "\CalvaRix.ini", "")
    End Function

    Private Sub Save_INI()
        ' Every key written here matches a case in Load_INI. The whole file is rewritten each
        ' time, with one CRLF-ended line per key.
        Dim s As String = ""
        s += "Form1_Left=" & Me.Left & vbCrLf
        s += "Form1_Top=" & Me.Top & vbCrLf
        s += "Form2_Left=" & Form2.Left & vbCrLf
        s += "Form2_Top=" & Form2.Top & vbCrLf
        s += "Form2_Width=" & Form2.Width & vbCrLf
        s += "Form2_Height=" & Form2.Height & vbCrLf
        s += "FirstInputSlot=" & txt_FirstInputSlot.NumericValueInteger & vbCrLf
        s += "NumInputSlots=" & txt_NumInputSlots.NumericValueInteger & vbCrLf
        s += "PollingTime=" & txt_PollingTime.NumericValueInteger & vbCrLf
        s += "ChangeSpeed=" & txt_ChangeSpeed.NumericValueInteger & vbCrLf
        s += "PSN_File=" & PSN_File & vbCrLf
        IO.File.WriteAllText(IniFileName(), s)
    End Sub

    ''' <summary>
    ''' With no file, or a line that cannot be read, the designer's values stay.
    ''' </summary>
    Private Sub Load_INI()
        ' With no settings file, the values set in the designer are kept.
        If Not FileExists(IniFileName()) Then Exit Sub
        For Each line As String In IO.File.ReadAllLines(IniFileName())
            Dim p As Integer = line.IndexOf("="c)
            ' Skips lines that have no "=" and lines whose name is empty, since p is -1 or 0 for
            ' those.
            If p < 1 Then Continue For
            Dim value As String = line.Substring(p + 1)
            Dim n As Integer
            ' PSN_File is tested before the integer parse because its value is a path. Every other
            ' key needs a whole-number value: "PollingTime=50" gives p = 11 and n = 50, while
            ' "PollingTime=abc" is skipped.
            If line.StartsWith("PSN_File=") Then
                PSN_File = value
            ElseIf Integer.TryParse(value, n) Then
                ' Names that are not listed are ignored, so extra or old keys do no harm.
                Select Case line.Substring(0, p)
                    Case "Form1_Left" : Me.Left = n
                    Case "Form1_Top" : Me.Top = n
                    Case "Form2_Left" : Form2.Left = n
                    Case "Form2_Top" : Form2.Top = n
                    Case "Form2_Width" : Form2.Width = n
                    Case "Form2_Height" : Form2.Height = n
                    Case "FirstInputSlot" : txt_FirstInputSlot.NumericValueInteger = n
                    Case "NumInputSlots" : txt_NumInputSlots.NumericValueInteger = n
                    Case "PollingTime" : txt_PollingTime.NumericValueInteger = n
                    Case "ChangeSpeed" : txt_ChangeSpeed.NumericValueInteger = n
                End Select
            End If
        Next
        ' The positions read from the file are passed through LimitFormPosition for both forms
        ' once all lines have been read.
        LimitFormPosition(Me)
        LimitFormPosition(Form2)
    End Sub


    ' =============================================================================================
    '   ToolTips
    ' =============================================================================================
    Dim ttp1 As ToolTip
    Private Sub ToolTips_Init()
        ttp1 = New ToolTip()
        ttp1.ShowAlways = True
        ttp1.UseAnimation = True
        ttp1.UseFading = True
        ttp1.IsBalloon = True
        ' The balloon stays up for about 32.7 seconds, and it appears or reappears after half a
        ' second of hovering.
        ttp1.AutoPopDelay = 32700
        ttp1.InitialDelay = 500
        ttp1.ReshowDelay = 500

        ttp1.SetToolTip(txt_CommSpeed, "Communication speed" _
                             & vbCrLf & "- - - - - - - - - - - - - - -" _
                             & vbCrLf & "  1  =     1  Kilo-Baud" _
                             & vbCrLf & "  2  =     2  Kilo-Baud" _
                             & vbCrLf & "  3  =     5  Kilo-Baud" _
                             & vbCrLf & "  4  =   10  Kilo-Baud" _
                             & vbCrLf & "  5  =   20  Kilo-Baud" _
                             & vbCrLf & "  6  =   50  Kilo-Baud" _
                             & vbCrLf & "  7  = 100  Kilo-Baud" _
                             & vbCrLf & "  8  = 200  Kilo-Baud" _
                             & vbCrLf & "  9  = 500  Kilo-Baud" _
                             & vbCrLf & "10  =  1  Mega-Baud" _
                             & vbCrLf & "11  =  2  Mega-Baud" _
                             & vbCrLf & "12  =  4  Mega-Baud")

    End Sub

    ' =============================================================================================
    '   ToolTips, show tips even when mouse OVER controls
    ' =============================================================================================
    Private Sub txt_CommSpeed_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_CommSpeed.MouseEnter
        ' Turning the tooltip off and back on lets it show again when the mouse re-enters the box.
        ttp1.Active = False
        ttp1.Active = True
    End Sub


    ''' <summary>
    ''' Toolbar background and buttons colors
    ''' </summary>
    Public Class ToolStripButtonRenderer
        Inherits ToolStripProfessionalRenderer

        ''' <summary>
        ''' A button that toggles when clicked and is currently checked is drawn with a
        ''' gold-to-near-white vertical gradient and an orange border. The rectangle is one pixel
        ''' smaller than the item so the border fits inside it. All other buttons get the standard
        ''' professional rendering.
        ''' </summary>
        Protected Overrides Sub OnRenderButtonBackground(e As System.Windows.Forms.ToolStripItemRenderEventArgs)
            Dim b As ToolStripButton = CType(e.Item, ToolStripButton)

            If b IsNot Nothing AndAlso b.CheckOnClick AndAlso b.Checked Then
                Dim rect As New Rectangle(0, 0, e.Item.Width - 1, e.Item.Height - 1)
                Dim br As New LinearGradientBrush(rect, Color.Gold, Color.FromArgb(250, 250, 250), LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(br, rect)
                br.Dispose()
                e.Graphics.DrawRectangle(Pens.Orange, rect)
            Else
                MyBase.OnRenderButtonBackground(e)
            End If
        End Sub
    End Class

End Class
