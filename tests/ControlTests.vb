''' <summary>
''' Drives MyTextBox and MyButton on the main form inside WithMainForm. Text is set directly, keys
''' go through the protected OnKeyDown by reflection, and each test checks the value a box keeps or
''' the event a button raises.
''' </summary>
Public Class ControlTests

    Private Shared Sub Press(ByVal box As MyTextBox, ByVal key As Keys)
        ' OnKeyDown is protected, so reflection is used; invoking it runs MyTextBox's override.
        GetType(MyTextBox).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(key)})
    End Sub

    <Fact>
    Public Sub NumberBox_HoldsTypedValuesToItsRules()
        WithMainForm(Sub(f)
                         Dim box As MyTextBox = f.txt_PollingTime
                         box.Text = "5000"
                         ' The polling-time box clamps 5000 down to its upper limit 1000, and 0 up
                         ' to its lower limit 1.
                         Assert.Equal(1000, box.NumericValueInteger)
                         box.Text = "0"
                         Assert.Equal(1, box.NumericValueInteger)
                         box.Text = "25"
                         Assert.Equal(25, box.NumericValueInteger)
                         box.Text = "abc"
                         ' Non-numeric text and empty text both keep the last good value, 25.
                         Assert.Equal(25, box.NumericValueInteger)
                         box.Text = ""
                         Assert.Equal(25, box.NumericValueInteger)
                         Press(box, Keys.Enter)
                         ' Enter rewrites the text from the value; "25" with no decimals shows
                         ' that this box has SuppressZeros set.
                         Assert.Equal("25", box.Text)
                         Press(box, Keys.Up)
                         Assert.Equal(26, box.NumericValueInteger)
                         Press(box, Keys.Down)
                         Press(box, Keys.Down)
                         Assert.Equal("24", box.Text)
                     End Sub)
    End Sub

    <Fact>
    Public Sub NumberBox_ArrowsStopAtTheLimits()
        WithMainForm(Sub(f)
                         Dim box As MyTextBox = f.txt_FirstInputSlot
                         Press(box, Keys.Down)
                         ' FirstInputSlot starts at its designer value -1, its lower limit, so
                         ' Down stays there. 990 is its upper limit, so Up stays there too.
                         Assert.Equal(-1, box.NumericValueInteger)
                         box.Text = "990"
                         Press(box, Keys.Up)
                         Assert.Equal(990, box.NumericValueInteger)
                     End Sub)
    End Sub

    <Fact>
    Public Sub NameBox_StaysText()
        WithMainForm(Sub(f)
                         f.txt_Name.Text = "Station 7"
                         ' The name box has equal limits, so Up changes nothing and its value
                         ' stays 0.
                         Press(f.txt_Name, Keys.Up)
                         Assert.Equal("Station 7", f.txt_Name.Text)
                         Assert.Equal(0.0, f.txt_Name.NumericValue)
                     End Sub)
    End Sub

    <Fact>
    Public Sub MyButton_RaisesClickButtonAreaWhenClicked()
        WithMainForm(Sub(f)
                         Dim clicks As Integer = 0
                         AddHandler f.btn_Validate.ClickButtonArea, Sub(s, e) clicks += 1
                         ' The button's group box is shown first, because PerformClick does
                         ' nothing on a control that cannot be selected.
                         f.GroupBox_MasterProps.Visible = True
                         f.btn_Validate.PerformClick()
                         Assert.Equal(1, clicks)
                     End Sub)
    End Sub

End Class
