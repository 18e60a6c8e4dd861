''' <summary>
''' Small helpers shared by the forms. They build the window title from the assembly title and its
''' major and minor version, keep a normal-state form inside its screen's working area, and turn
''' either slash into the platform's path separator. They also test for a file and put a blank
''' bitmap of the box's size into a picture box. EventsAreEnabled is a shared flag that form
''' handlers read.
''' </summary>
Module Module_Utils

	' Form handlers do nothing until Form1_Load has finished
	Friend EventsAreEnabled As Boolean = False


	' =============================================================================================================
	' TITLE
	' =============================================================================================================
	Friend Function AppTitleAndVersion(ByVal AddText As String) As String
		' ToString(2) keeps only the major and minor numbers of the version.
		Dim s As String = My.Application.Info.Title & " - V" & My.Application.Info.Version.ToString(2)
		If AddText <> "" Then s += " - " & AddText
		Return s
	End Function


	' =============================================================================================================
	' FORMS AND FILES
	' =============================================================================================================
	Friend Sub LimitFormPosition(ByVal f As Form)
		If f.WindowState <> FormWindowState.Normal Then Return
		Dim area As Rectangle = Screen.FromControl(f).WorkingArea
		' Each edge is clamped so the form fits. With an area from 0 to 1920 and a width of 800,
		' Left 1500 becomes 1120 and Left -50 becomes 0. A form wider than the area is pinned to
		' area.Left.
		Dim x As Integer = Math.Max(area.Left, Math.Min(f.Left, area.Right - f.Width))
		Dim y As Integer = Math.Max(area.Top, Math.Min(f.Top, area.Bottom - f.Height))
		If x <> f.Left OrElse y <> f.Top Then f.Location = New Point(x, y)
	End Sub

	Friend Function PlatformAdjustedFileName(ByVal FileName As String, ByVal DefaultPath As String) As String
		If FileName = "" Then FileName = DefaultPath
		' An empty name takes DefaultPath first. Then both slash kinds become this platform's
		' separator, so a name saved on one system still opens on another.
		Return FileName.Replace("\"c, IO.Path.DirectorySeparatorChar).Replace("/"c, IO.Path.DirectorySeparatorChar)
	End Function

	Friend Function FileExists(ByVal FileName As String) As Boolean
		Return IO.File.Exists(FileName)
	End Function

	Friend Sub InitPictureboxImage(ByVal pbox As PictureBox)
		pbox.Image = New Bitmap(pbox.Width, pbox.Height)
	End Sub

End Module
