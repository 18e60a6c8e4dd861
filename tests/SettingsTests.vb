''' <summary>
''' Checks the INI settings round trip: values typed into the four input boxes and the window
''' position are saved when one WithMainForm run ends and are back at the next. Unreadable lines
''' leave the designer values.
''' </summary>
Public Class SettingsTests

    Private Shared Sub AssertInputBoxes(ByVal f As Form1, ByVal first As Integer, ByVal num As Integer, ByVal polling As Integer, ByVal change As Integer)
        ' Comparing all four as one array shows every box's value when one of them differs.
        Assert.Equal({first, num, polling, change}, {f.txt_FirstInputSlot.NumericValueInteger, f.txt_NumInputSlots.NumericValueInteger, f.txt_PollingTime.NumericValueInteger, f.txt_ChangeSpeed.NumericValueInteger})
    End Sub

    <Fact>
    Public Sub Settings_SavedOnCloseAreBackAtTheNextStart()
        Dim position As Point
        WithMainForm(Sub(f)
                         f.txt_FirstInputSlot.Text = "700"
                         f.txt_NumInputSlots.Text = "3"
                         f.txt_PollingTime.Text = "50"
                         f.txt_ChangeSpeed.Text = "40"
                         f.Location = New Point(30, 0)
                         ' The position is read back after it is set, so the test compares against
                         ' where the form really landed.
                         position = f.Location
                     End Sub)
        Assert.True(IO.File.Exists(IniFile()))
        WithMainForm(Sub(f)
                         AssertInputBoxes(f, 700, 3, 50, 40)
                         Assert.Equal(position, f.Location)
                     End Sub, keepSettings:=True)
    End Sub

    <Fact>
    Public Sub Settings_GarbledOrMissingLeaveTheDesignerValues()
        ' A line with no '=', a value that is no number, and an empty key must each be skipped.
        IO.File.WriteAllText(IniFile(), "###" & vbCrLf & "FirstInputSlot=abc" & vbCrLf & "=7" & vbCrLf)
        WithMainForm(Sub(f) AssertInputBoxes(f, -1, 12, 5, 30), keepSettings:=True)
        WithMainForm(Sub(f) AssertInputBoxes(f, -1, 12, 5, 30))
    End Sub

End Class
