''' <summary>
''' A button painted as a shape with rounded corners, filled with a solid colour or a blend, with
''' its border and text. Clicking it raises ClickButtonArea.
''' </summary>
Public Class MyButton
    Inherits Button

    Public Enum eFillType
        Solid
        LinearHorizontal
        LinearVertical
    End Enum

    Public Enum eShape
        Rectangle
        Ellipse
    End Enum

    ''' <summary>
    ''' Radius of each corner in pixels. ShapePath doubles it into the side of the arc's bounding
    ''' square.
    ''' </summary>
    Public Class CornersProperty
        Public Property All As Short
        Public Property LowerLeft As Short
        Public Property LowerRight As Short
        Public Property UpperLeft As Short
        Public Property UpperRight As Short
    End Class

    Public Class cFocalPoints
        Public Property CenterPtX As Single
        Public Property CenterPtY As Single
        Public Property FocusPtX As Single
        Public Property FocusPtY As Single
    End Class

    ''' <summary>
    ''' Raised after the base OnClick, so ordinary Click handlers run first.
    ''' </summary>
    Public Event ClickButtonArea(ByVal Sender As Object, ByVal e As EventArgs)

    Public Property BorderColor As Color = Color.DimGray
    Public Property CenterPtTracker As DesignerRectTracker
    Public Property FocusPtTracker As DesignerRectTracker
    Public Property ColorFillBlend As cBlendItems
    Public Property ColorFillBlendChecked As cBlendItems
    Public Property ColorFillSolid As Color = SystemColors.Control
    Public Property ColorFillSolidChecked As Color
    Public ReadOnly Property Corners As New CornersProperty
    Public Property DimFactorGray As Integer
    Public Property DimFactorOver As Integer
    Public Property FillType As eFillType
    Public Property FillTypeChecked As eFillType
    Public ReadOnly Property FocalPoints As New cFocalPoints
    Public ReadOnly Property FocalPointsChecked As New cFocalPoints
    Public Property ImageSize As Size
    Public Property Shape As eShape
    Public Property SideImage As Image
    Public Property SideImageAlign As ContentAlignment
    Public Property SideImageSize As Size
    Public Property TextMargin As Padding
    Public Property TextShadow As Color

    Private MouseOver As Boolean

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        MyBase.OnClick(e)
        RaiseEvent ClickButtonArea(Me, e)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        ' MouseOver selects DimFactorOver in Dimmed, and Invalidate repaints with the hover shade
        ' at once.
        MouseOver = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MouseOver = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    ' Lighter (positive factor) or darker (negative) by the given amount
    Private Function Dimmed(ByVal c As Color) As Color
        ' Disabled wins over hover, so a disabled button uses DimFactorGray even under the mouse.
        ' Each channel is clamped to 0..255 and alpha is kept: R 240 with a factor of 30 gives
        ' 255, and with -30 gives 210.
        Dim f As Integer = If(Not Enabled, DimFactorGray, If(MouseOver, DimFactorOver, 0))
        Return Color.FromArgb(c.A, Math.Max(0, Math.Min(255, c.R + f)), Math.Max(0, Math.Min(255, c.G + f)), Math.Max(0, Math.Min(255, c.B + f)))
    End Function

    Private Function ShapePath(ByVal r As Rectangle) As Drawing2D.GraphicsPath
        Dim p As New Drawing2D.GraphicsPath
        If Shape = eShape.Ellipse Then
            p.AddEllipse(r)
            Return p
        End If
        ' Math.Max keeps every arc at least 1 pixel across, so a radius of 0 gives an almost
        ' square corner. A radius of 8 gives a 16-pixel square.
        Dim ul As Integer = Math.Max(1, Corners.UpperLeft * 2)
        Dim ur As Integer = Math.Max(1, Corners.UpperRight * 2)
        Dim lr As Integer = Math.Max(1, Corners.LowerRight * 2)
        Dim ll As Integer = Math.Max(1, Corners.LowerLeft * 2)
        ' Arcs go clockwise from the upper left starting at 180 degrees. The path joins each arc's
        ' end to the next arc's start with a straight side, and CloseFigure adds the last, left
        ' side.
        p.AddArc(r.Left, r.Top, ul, ul, 180, 90)
        p.AddArc(r.Right - ur, r.Top, ur, ur, 270, 90)
        p.AddArc(r.Right - lr, r.Bottom - lr, lr, lr, 0, 90)
        p.AddArc(r.Left, r.Bottom - ll, ll, ll, 90, 90)
        p.CloseFigure()
        Return p
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' Clearing to the parent's colour first hides the old pixels left outside the rounded path
        ' in the corners.
        If Parent IsNot Nothing Then g.Clear(Parent.BackColor)
        ' One pixel less in width and height keeps the border pen's right and bottom lines inside
        ' the control.
        Dim r As New Rectangle(0, 0, Width - 1, Height - 1)
        Using path As Drawing2D.GraphicsPath = ShapePath(r)
            ' A blend fill with no ColorFillBlend falls back to the solid colour instead of
            ' failing.
            If FillType = eFillType.Solid OrElse ColorFillBlend Is Nothing Then
                g.FillPath(New SolidBrush(Dimmed(ColorFillSolid)), path)
            Else
                Dim mode As Drawing2D.LinearGradientMode = If(FillType = eFillType.LinearVertical, Drawing2D.LinearGradientMode.Vertical, Drawing2D.LinearGradientMode.Horizontal)
                ' InterpolationColors replaces the two end colours of the brush with the blend's
                ' colours. Each of these is dimmed like the solid fill, and iPoint must hold one
                ' position from 0 to 1 for each colour.
                Using br As New Drawing2D.LinearGradientBrush(r, Color.White, Color.Black, mode)
                    Dim blend As New Drawing2D.ColorBlend
                    blend.Colors = Array.ConvertAll(ColorFillBlend.iColor, AddressOf Dimmed)
                    blend.Positions = ColorFillBlend.iPoint
                    br.InterpolationColors = blend
                    g.FillPath(br, path)
                End Using
            End If
            g.DrawPath(New Pen(BorderColor), path)
        End Using
        ' The text is centred in the control less TextMargin on each side.
        Dim textRect As New Rectangle(TextMargin.Left, TextMargin.Top, Width - TextMargin.Horizontal, Height - TextMargin.Vertical)
        Dim flags As TextFormatFlags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
        ' A shadow is drawn only when its colour is not fully transparent. It is drawn first, one
        ' pixel right and down, and the offset is undone so the main text lands on top at the
        ' margin position.
        If TextShadow.A > 0 Then
            textRect.Offset(1, 1)
            TextRenderer.DrawText(g, Text, Font, textRect, TextShadow, flags)
            textRect.Offset(-1, -1)
        End If
        TextRenderer.DrawText(g, Text, Font, textRect, ForeColor, flags)
    End Sub

End Class

''' <summary>
''' A rectangle that the designer keeps for a MyButton focal point.
''' </summary>
Public Class DesignerRectTracker
    Public Property IsActive As Boolean
    Public Property TrackerRectangle As RectangleF
End Class

''' <summary>
''' The colours of a blend and their positions, from 0 to 1.
''' </summary>
Public Class cBlendItems
    Public Property iColor As Color()
    Public Property iPoint As Single()
End Class
