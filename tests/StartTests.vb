''' <summary>
''' Checks the program's first start through the shared UI helpers. Four tests go through
''' WithMainForm, which deletes the settings file, shows the default Form1 on the single UI thread
''' and closes it afterwards. The tests drive controls with PerformClick and read back captions,
''' visibility, pixels and menu check marks. Form2 and Form_About are My.Forms default instances
''' shared across tests, so the Form2 tests hide it first to start from a known state.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_ShowsCaptionAndEnablesEvents()
        WithMainForm(Sub(f)
                         ' WithMainForm sets EventsAreEnabled to False before showing the form, so
                         ' this proves the form's own start code turns it back on.
                         Assert.True(EventsAreEnabled)
                         Assert.Equal(AppTitleAndVersion(""), f.Text)
                         Assert.Contains(" - V", f.Text)
                         Assert.Equal(1.0, f.Opacity)
                     End Sub)
    End Sub

    <Fact>
    Public Sub OpenHelicord_ShowsForm2WithItsHelicordDrawn()
        WithMainForm(Sub(f)
                         Dim Form2 As Form2 = Global.CalvaRix.My.MyProject.Forms.Form2
                         Form2.Hide()
                         f.ToolStripButton_OpenHelicord.PerformClick()
                         ' Lets the forms' messages run so Form2 is shown and its image drawn
                         ' before anything is read.
                         Wait(50)
                         Assert.True(Form2.Visible)
                         Dim img As Bitmap = Form2.pbox_Helicord.Image
                         Assert.NotNull(img)
                         Assert.Equal(Form2.pbox_Helicord.Size, img.Size)
                         ' The background is white and the frame is drawn in gray
                         Assert.Equal(Color.White.ToArgb(), img.GetPixel(img.Width - 2, img.Height \ 2).ToArgb())
                         ' A gray frame crossing the middle row meets it at least twice, once on
                         ' each side.
                         Dim grayPixels As Integer = 0
                         For x As Integer = 0 To img.Width - 1
                             If img.GetPixel(x, img.Height \ 2).ToArgb() = Color.Gray.ToArgb() Then grayPixels += 1
                         Next
                         Assert.True(grayPixels >= 2)
                         Form2.Close()
                         Assert.False(Form2.Visible)
                         ' Close leaves Form2 undisposed, so later tests can reuse the same
                         ' default instance.
                         Assert.False(Form2.IsDisposed)
                         ' The program's end or a shutdown is not held up by it
                         Dim exiting As New FormClosingEventArgs(CloseReason.ApplicationExitCall, False)
                         ' OnFormClosing is protected, so reflection raises an application-exit
                         ' close without ending the test run.
                         GetType(Form).GetMethod("OnFormClosing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form2, {exiting})
                         Assert.False(exiting.Cancel)
                     End Sub)
    End Sub

    <Fact>
    Public Sub ShowAnalogGauge_TogglesForm2AndTheCheckMarkFollows()
        WithMainForm(Sub(f)
                         Dim Form2 As Form2 = Global.CalvaRix.My.MyProject.Forms.Form2
                         Form2.Hide()
                         f.Menu_Tools.ShowDropDown()
                         Assert.False(f.Menu_Tools_ShowAnalogGauge.Checked)
                         f.Menu_Tools_ShowAnalogGauge.PerformClick()
                         Assert.True(Form2.Visible)
                         f.Menu_Tools.HideDropDown()
                         ' Closing and reopening the menu makes the check mark be read from a
                         ' fresh drop-down after the click.
                         f.Menu_Tools.ShowDropDown()
                         Assert.True(f.Menu_Tools_ShowAnalogGauge.Checked)
                         f.Menu_Tools_ShowAnalogGauge.PerformClick()
                         Assert.False(Form2.Visible)
                         f.Menu_Tools.HideDropDown()
                     End Sub)
    End Sub

    <Fact>
    Public Sub About_ShowsTheCaptionAndOkClosesIt()
        Run(Sub()
                Dim about As Form_About = Global.CalvaRix.My.MyProject.Forms.Form_About
                about.Show()
                Assert.Equal(AppTitleAndVersion(""), about.Label2.Text)
                about.Button_OK.PerformClick()
                Assert.False(about.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub MovingTheMainForm_KeepsItOnTheScreen()
        WithMainForm(Sub(f)
                         Dim area As Rectangle = Screen.FromControl(f).WorkingArea
                         f.Location = New Point(area.Right + 500, area.Bottom + 500)
                         ' For example, with a 1920×1040 working area at 0,0, a location of
                         ' 2420,1540 must be pulled back until the right edge is at most 1920.
                         Assert.True(f.Right <= area.Right AndAlso f.Bottom <= area.Bottom)
                         f.Location = New Point(area.Left - 500, area.Top - 500)
                         ' Past the top-left corner, the form snaps exactly to the working area's
                         ' corner.
                         Assert.Equal(area.Location, f.Location)
                     End Sub)
    End Sub

End Class
