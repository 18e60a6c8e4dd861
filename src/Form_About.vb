''' <summary>
''' Shows the program's title and version, closes on OK, and offers two clickable labels: one starts
''' Internet Explorer on a web site and the other opens a new mail through a mailto link. Both
''' labels share handlers that tint them while the mouse is over them.
''' </summary>
Public Class Form_About

    Private Sub Form_About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Label2.Text = AppTitleAndVersion("")
    End Sub
    Private Sub Button_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OK.Click
        Me.Close()
    End Sub
    Private Sub Label_OpenSite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label_OpenSite.Click
        System.Diagnostics.Process.Start("iexplore", "http://www.seismoviewer.example")
    End Sub
    Private Sub Label_SendInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label_SendInfo.Click
        Send_Mail("info@seismoviewer.example", "Info on Pribevel Geiger", "Dear Pribevel team,\n\n")
    End Sub
    ''' <summary>
    ''' Only spaces and the two-character sequence backslash-n are encoded, as in VB "\n" is literal
    ''' text rather than a newline; other characters pass through unchanged.
    ''' </summary>
    Private Sub Send_Mail(ByVal sendto As String, ByVal subject As String, ByVal body As String)
        subject = subject.Replace(" ", "%20")
        body = body.Replace("\n", "%0d%0a")
        body = body.Replace(" ", "%20")
        ' The query part is enclosed in double quotes so that cmd does not treat the & between
        ' subject and body as a command separator.
        Shell("Cmd /C START MAILTO:" & sendto & """?subject=" & subject & "&body=" & body & """", AppWinStyle.MinimizedFocus)
    End Sub
    Private Sub Labels_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label_OpenSite.MouseEnter, Label_SendInfo.MouseEnter
        ' The sender is whichever of the two labels raised the event.
        Dim ll As Label = sender
        ll.BackColor = Color.FromArgb(250, 240, 255)
    End Sub

    Private Sub Labels_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label_OpenSite.MouseLeave, Label_SendInfo.MouseLeave
        Dim ll As Label = sender
        ll.BackColor = Color.Transparent
    End Sub

End Class
