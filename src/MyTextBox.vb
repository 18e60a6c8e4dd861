''' <summary>
''' A TextBox that is a number box when MaxValue > MinValue, and a plain text box otherwise. With
''' BorderStyle None it is framed on its parent.
''' </summary>
Public Class MyTextBox
    Inherits TextBox

    Public Property ArrowsIncrement As Double
    Public Property Increment As Double
    Public Property MaxValue As Double
    Public Property MinValue As Double
    Public Property RoundingStep As Double
    Public Property SuppressZeros As Boolean
    Public Property BackColor_Over As Color
    Public Property RectangleColor As Color
    Public Property RectangleStyle As ButtonBorderStyle
    Public Property ShadowColor As Color

    Private _NumericValue As Double
    Private BackColor_Normal As Color
    Private FramedParent As Control

    ''' <summary>
    ''' Equal limits, as on a box whose limits are both 0, make a plain text box: no limiting,
    ''' rounding, arrow or wheel steps, and Text is never rewritten.
    ''' </summary>
    Private ReadOnly Property IsNumeric As Boolean
        Get
            Return MaxValue > MinValue
        End Get
    End Property

    ''' <summary>
    ''' Kept within MinValue to MaxValue and rounded to RoundingStep; setting it shows it.
    ''' </summary>
    Public Property NumericValue As Double
        Get
            Return _NumericValue
        End Get
        Set(ByVal value As Double)
            ' The setter writes Text, which runs OnTextChanged and parses the shown text back. The
            ' stored value therefore ends up as what is shown: with no RoundingStep, 1.23456 shows
            ' as "1.235" and is kept as 1.235.
            _NumericValue = Limited(value)
            ShowValue()
        End Set
    End Property

    Public Property NumericValueInteger As Integer
        Get
            ' CInt rounds halves to even, so 2.5 gives 2 and 3.5 gives 4.
            Return CInt(_NumericValue)
        End Get
        Set(ByVal value As Integer)
            NumericValue = value
        End Set
    End Property

    Private Function Limited(ByVal v As Double) As Double
        If Not IsNumeric Then Return v
        ' Rounding comes first and clamping second, so the limits win even when they are not
        ' multiples of the step. With a step of 0.5, 2.3 gives 2.5; a step of 0 or less skips
        ' rounding.
        If RoundingStep > 0 Then v = Math.Round(v / RoundingStep) * RoundingStep
        Return Math.Min(MaxValue, Math.Max(MinValue, v))
    End Function

    Private Sub ShowValue()
        If Not IsNumeric Then Exit Sub
        ' With SuppressZeros, 2.5 shows as "2.5" and 25 as "25"; without it they show as "2.500"
        ' and "25.000".
        Text = _NumericValue.ToString(If(SuppressZeros, "0.###", "0.000"))
    End Sub

    ' Typed text updates the value before TextChanged is raised; text that is no number keeps it.
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        Dim v As Double
        ' Text that fails to parse, including empty text, stays on screen as typed while the old
        ' value is kept, until Leave or Enter rewrites it.
        If IsNumeric AndAlso Double.TryParse(Text, v) Then _NumericValue = Limited(v)
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        ShowValue()
        MyBase.OnLeave(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        If IsNumeric Then
            Select Case e.KeyCode
                Case Keys.Enter
                    ShowValue()
                    ' SuppressKeyPress stops the KeyPress that Enter would bring.
                    e.SuppressKeyPress = True
                Case Keys.Up
                    ' The step goes through the NumericValue setter, so it is limited and shown:
                    ' Up at MaxValue leaves the value there.
                    NumericValue += ArrowsIncrement
                    e.Handled = True
                Case Keys.Down
                    NumericValue -= ArrowsIncrement
                    e.Handled = True
            End Select
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        ' Only the sign of Delta counts, so each wheel event moves the value by exactly one
        ' Increment.
        If IsNumeric Then NumericValue += Increment * Math.Sign(e.Delta)
        MyBase.OnMouseWheel(e)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        ' The colour is saved on every entry, so a BackColor set while the mouse was outside is
        ' the one that comes back on leave.
        BackColor_Normal = BackColor
        If Not BackColor_Over.IsEmpty Then BackColor = BackColor_Over
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        If Not BackColor_Normal.IsEmpty Then BackColor = BackColor_Normal
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
        ' The Paint handler moves from the old parent to the new one, so the frame is only drawn
        ' on the current parent.
        If FramedParent IsNot Nothing Then RemoveHandler FramedParent.Paint, AddressOf Parent_Paint
        FramedParent = Parent
        If FramedParent IsNot Nothing Then AddHandler FramedParent.Paint, AddressOf Parent_Paint
        MyBase.OnParentChanged(e)
    End Sub

    ' The frame and its shadow are drawn on the parent, around the borderless box.
    Private Sub Parent_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        If BorderStyle <> BorderStyle.None OrElse Not Visible Then Exit Sub
        Dim r As Rectangle = Bounds
        ' Bounds are in parent coordinates. Inflating by 2 puts the frame just outside the
        ' borderless box; the shadow is drawn one pixel right and down, and the frame is drawn
        ' over it.
        r.Inflate(2, 2)
        ControlPaint.DrawBorder(e.Graphics, New Rectangle(r.X + 1, r.Y + 1, r.Width, r.Height), ShadowColor, ButtonBorderStyle.Solid)
        ControlPaint.DrawBorder(e.Graphics, r, RectangleColor, RectangleStyle)
    End Sub

End Class
