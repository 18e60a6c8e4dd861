''' <summary>
''' Draws a chart-like background into the picture box's image: a frame with 36 hour-labelled
''' horizontal lines, six dotted vertical divisions labelled 10 to 60 along with the word "minutes",
''' and title, place, date and name text. The drawing is redone when the form is shown or its
''' visibility or size changes, unless it is minimized or EventsAreEnabled is False. Moving the form
''' passes it to LimitFormPosition under the same flag. A user's close only hides the form.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = AppTitleAndVersion("") '############ change for every App
    End Sub
    Private Sub Form2_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged, Me.SizeChanged
        If EventsAreEnabled = False Then Exit Sub
        If WindowState <> FormWindowState.Minimized Then
            ShowHelicordBackground(pbox_Helicord)
        End If
    End Sub
    Private Sub Form2_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
    End Sub
    Private Sub Form2_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If EventsAreEnabled = False Then Exit Sub
        If WindowState <> FormWindowState.Minimized Then
            ShowHelicordBackground(pbox_Helicord)
        End If
    End Sub
    Private Sub Form2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user's close only hides the form, so the same instance is kept and shown again. The
        ' program's end or a shutdown closes it.
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub
    Private Sub Form2_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If EventsAreEnabled = False Then Exit Sub
        LimitFormPosition(Me)
    End Sub

    Private Sub ShowHelicordBackground(ByVal pbox As PictureBox)

        Dim HelicordMsg As String = "MQZ/10-HHZ/NZ"

        Dim City As String = "McQueen's Valley"

        Dim TimeZone As String = "NZST"
        Dim UTC As String = "UTC "

        '############################
        Dim AppName As String = "CalvaRix"
        '############################

        Dim ColorBackground As Color = Color.White
        Dim ColorTitles As Color = Color.MidnightBlue


        Dim ColorLabels As Color = Color.Black

        Dim HorLines As Integer = 36
        Dim VerLines As Integer = 6


        Dim W As Integer = pbox.ClientSize.Width
        Dim H As Integer = pbox.ClientSize.Height
        ' The image is rebuilt through InitPictureboxImage when there is none or its size no
        ' longer matches the box's Width and Height, so a resize gets a fresh image before
        ' drawing.
        If pbox.Image Is Nothing OrElse pbox.Width <> pbox.Image.Width OrElse pbox.Height <> pbox.Image.Height Then
            InitPictureboxImage(pbox)
        End If
        Dim G As Graphics = Graphics.FromImage(pbox.Image)


        G.Clear(ColorBackground)
        G.TextContrast = 4


        ' Definizione delle misure 
        Dim TextSize As Single

        ' Integer division first, then scaling: H = 720 gives 20 * 0.8 = 16, clamped to 14; H =
        ' 300 gives 8 * 0.8 = 6.4, raised to 8.
        TextSize = (H \ HorLines) * 0.8F

        If TextSize > 14 Then TextSize = 14
        If TextSize < 8 Then TextSize = 8


        ' Margins scale with the text size, leaving room for the time labels on the left and the
        ' titles above and below.
        Dim PlotLeft As Single = TextSize * 4
        Dim PlotRight As Single = W - TextSize * 2

        Dim PlotTop As Single = TextSize * 2.5
        Dim PlotBottom As Single = H - TextSize * 2.5


        Dim Brush As SolidBrush = New SolidBrush(ColorLabels)
        G.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        Dim Font As Font = New Font("Arial", TextSize, FontStyle.Regular, GraphicsUnit.Pixel, 0, False)

        Dim j As Integer
        Dim yy As Single

        Dim T As String
        'Disegno le linee orizzontali
        For j = 0 To HorLines - 1
            ' Dividing by HorLines + 1 spaces the 36 lines strictly inside the frame, so none lies
            ' on the top or bottom edge.
            yy = PlotTop + (j + 1) / (HorLines + 1) * (PlotBottom - PlotTop)
            G.DrawLine(Pens.LightGray, PlotLeft - TextSize * 0.5F, yy, PlotRight, yy)

            ' Each row is labelled one hour later than the row above, in UTC; a period used as the
            ' culture's time separator is turned into a colon.
            T = Now.AddHours(j).ToUniversalTime.ToString("HH:mm").Replace(".", ":")
            G.DrawString(T, Font, Brush, 5, yy - TextSize * 0.5 - 1)

        Next

        Dim CentralLinePen As Pen = New Pen(Color.Gray)
        CentralLinePen.Width = 1
        CentralLinePen.DashCap = System.Drawing.Drawing2D.DashCap.Round
        CentralLinePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot


        CentralLinePen.DashPattern = New Single() {1.0F, 2.0F}

        Dim i As Integer
        Dim xx As Single
        For i = 0 To VerLines - 1

            ' Divisions start at the left edge (i = 0), and the right edge is left to the
            ' rectangle drawn below.
            xx = PlotLeft + i / VerLines * (PlotRight - PlotLeft)
            G.DrawLine(CentralLinePen, xx, PlotTop, xx, PlotBottom)

            T = ((i + 1) * 10).ToString
            ' Each number sits under the right end of its sixth, so with six divisions the labels
            ' run 10, 20 … 60.
            xx = PlotLeft + (i + 1) / VerLines * (PlotRight - PlotLeft)
            G.DrawString(T, Font, Brush, xx - TextSize * 0.8, PlotBottom + TextSize * 0.2)
        Next

        'Disegno il rettangolo centrale
        G.DrawRectangle(Pens.Gray, PlotLeft, PlotTop, PlotRight - PlotLeft, PlotBottom - PlotTop)


        Brush = New SolidBrush(ColorTitles)
        G.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Font = New Font("Arial", TextSize * 1.5, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Pixel)
        G.DrawString(HelicordMsg, Font, Brush, PlotLeft, TextSize * 0.3)

        Dim SF As SizeF = G.MeasureString(City, Font)

        ' Centred on the whole width W, not on the plot area.
        G.DrawString(City, Font, Brush, W \ 2 - SF.Width / 2, TextSize * 0.3)


        Font = New Font("Arial", TextSize * 1.3, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Pixel)
        ' TimeZone is fixed text inside the format pattern, so it must hold no date format
        ' letters; it does not follow the machine's zone. The date's slashes are quoted, so only
        ' the culture's time separator can be a period, turned back into a colon.
        T = Now.ToString("yyyy'/'MM'/'dd  HH:mm:ss  " & TimeZone).Replace(".", ":")

        SF = G.MeasureString(T, Font)
        ' The measured width right-aligns the text to the plot's right edge.
        G.DrawString(T, Font, Brush, PlotRight - SF.Width, TextSize * 0.5 - 1)


        Font = New Font("Arial", TextSize * 1.2, FontStyle.Bold, GraphicsUnit.Pixel)
        ' Unlike the local date above, these slashes are unquoted, so the culture's date separator
        ' is used.
        T = UTC & Now.ToUniversalTime.ToString("yyyy/MM/dd")
        G.DrawString(T, Font, Brush, TextSize * 0.3, PlotBottom + TextSize * 0.5 - 1)


        Brush = New SolidBrush(Color.Gray)
        Dim VerticalFormat As StringFormat = New StringFormat
        VerticalFormat.FormatFlags = Drawing.StringFormatFlags.DirectionVertical
        Font = New Font("Arial", TextSize * 1.1, FontStyle.Bold, GraphicsUnit.Pixel)
        ' Written vertically in the narrow right margin beside the plot.
        G.DrawString(AppName, Font, Brush, PlotRight + TextSize * 0.1, PlotTop, VerticalFormat)


        Font = New Font("Arial", TextSize * 1, FontStyle.Bold, GraphicsUnit.Pixel)
        G.DrawString("minutes", Font, Brush, PlotRight - TextSize * 6, PlotBottom + TextSize * 0.6 - 1)

    End Sub

End Class
