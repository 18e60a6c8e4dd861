Imports System.Text.RegularExpressions

''' <summary>
''' Builds PSN records and volumes byte by byte in the DataFiles folder beside the application,
''' loads them through the form and checks its text report.
''' </summary>
Public Class PsnTests

    Private Shared Function DataFile(ByVal name As String) As String
        Return IO.Path.Combine(Application.StartupPath, "DataFiles", name)
    End Function

    Private Shared ReadOnly Property Report As String
        Get
            Return Global.CalvaRix.My.MyProject.Forms.Form1.txt_Report.Text
        End Get
    End Property

    ' For each record of the report, whether its FileCRC and CalcCRC lines agree
    Private Shared Function CrcsAgree() As Boolean()
        ' Each FileCRC line must be followed by its CalcCRC line after a CRLF. The result holds
        ' one entry per record, in file order.
        Return Regex.Matches(Report, "FileCRC (\d+)\r\nCalcCRC (\d+)").Cast(Of Match).Select(Function(m) m.Groups(1).Value = m.Groups(2).Value).ToArray()
    End Function

    ' A PSNTYPE4 record: the 154-byte fixed header, the variable headers, the end mark, the
    ' samples and the CRC-16 of all of them, which flag 1 (NO_CRC) leaves out.
    Private Shared Function PsnRecord(ByVal sampleType As Byte, ByVal sampleCount As Integer, ByVal samples As Byte(), ByVal varHeaders As Byte(), Optional ByVal flags As Integer = 0) As Byte()
        ' 154 bytes, 0 to 153. This test fills only the ID at 0, the sample count at 40, the flags
        ' at 44 and the sample type at 52.
        Dim header(153) As Byte
        Text.Encoding.ASCII.GetBytes("PSNTYPE4").CopyTo(header, 0)
        BitConverter.GetBytes(sampleCount).CopyTo(header, 40)
        BitConverter.GetBytes(flags).CopyTo(header, 44)
        header(52) = sampleType
        ' The body is the header, the variable headers, the six-byte end mark beginning with 0x55,
        ' and then the raw samples.
        Dim body As Byte() = header.Concat(varHeaders).Concat(New Byte() {&H55, 0, 0, 0, 0, 0}).Concat(samples).ToArray()
        If (flags And 1) <> 0 Then Return body
        ' The CRC starts at 0 over the whole body and is appended as two little-endian bytes.
        CRC16_Init(0)
        CRC16_Add_ByteArray(body)
        Return body.Concat(BitConverter.GetBytes(CRC16_GetCrc())).ToArray()
    End Function

    Private Shared Sub WriteVolume(ByVal name As String, ByVal ParamArray records As Byte()())
        ' A volume is its ID, the record count as two bytes, and the records back to back.
        IO.File.WriteAllBytes(DataFile(name), Text.Encoding.ASCII.GetBytes("PSNVOLUME1").Concat(BitConverter.GetBytes(CUShort(records.Length))).Concat(records.SelectMany(Function(r) r)).ToArray())
    End Sub

    Private Shared Function VarHeader(ByVal id As Byte, ByVal field As Byte()) As Byte()
        ' Each variable header is a 0x55 mark, its id, a four-byte little-endian length, and the
        ' field.
        Return New Byte() {&H55, id}.Concat(BitConverter.GetBytes(field.Length)).Concat(field).ToArray()
    End Function

    <Fact>
    Public Sub Crc16_GivesTheCheckValue()
        CRC16_Init(0)
        CRC16_Add_ByteArray(Text.Encoding.ASCII.GetBytes("123456789"))
        ' The usual check string for this variant, polynomial 0x1021 starting at 0, must give
        ' 0x31C3.
        Assert.Equal(&H31C3US, CRC16_GetCrc())
    End Sub

    <Fact>
    Public Sub SavePsnButton_WritesTestPsnAndReportsIt()
        IO.File.Delete(DataFile("Test.psn"))
        WithMainForm(Sub(f)
                         f.ToolStripButton_SavePSN.PerformClick()
                         Assert.Equal(40166, New IO.FileInfo(DataFile("Test.psn")).Length)
                         Assert.Contains("HeaderID PSNTYPE4", f.txt_Report.Text)
                         Assert.Contains("SampleCount 10001", f.txt_Report.Text)
                         Assert.Equal({True}, CrcsAgree())
                     End Sub)
    End Sub

    <Fact>
    Public Sub Load_ReportsEachRecordOfAVolumeFile()
        ' 62 bytes of event information, with the latitude double at offset 12.
        Dim eventInfo(61) As Byte
        BitConverter.GetBytes(45.5).CopyTo(eventInfo, 12)
        ' The first text is padded with nulls to 17 characters, and the place name follows with
        ' its own null.
        Dim locality As Byte() = Text.Encoding.ASCII.GetBytes("en-NZ".PadRight(17, vbNullChar) & "Wellington" & vbNullChar)
        ' Sample type 1 with 3 samples in 12 bytes, so 4 bytes each as this test sizes them. A
        ' comment, event information and locality header are attached.
        Dim first As Byte() = PsnRecord(1, 3, New Byte(11) {}, VarHeader(3, Text.Encoding.ASCII.GetBytes("Hello,World" & vbNullChar)).Concat(VarHeader(4, eventInfo)).Concat(VarHeader(8, locality)).ToArray())
        ' Poles and zeros: one zero and two poles, each a pair of doubles
        Dim polesAndZeros As Byte() = New Byte() {1, 0, 2, 0}.Concat(New Byte(47) {}).ToArray()
        ' Sample type 0 with 2 samples in 4 bytes, 2 bytes each. A poles-and-zeros header is
        ' attached.
        Dim second As Byte() = PsnRecord(0, 2, New Byte() {1, 0, 2, 0}, VarHeader(12, polesAndZeros))
        WriteVolume("Volume.psn", first, second)
        WithMainForm(Sub(f)
                         PSN_Load("Volume")
                         Assert.Equal(2, Regex.Matches(Report, "HeaderID PSNTYPE4").Count)
                         ' The comma in the comment becomes a new indented line in the report.
                         Assert.Contains("Comment -----------------" & vbCrLf & " Hello" & vbCrLf & " World", Report)
                         Assert.Contains("EventInfo", Report)
                         Assert.Contains("Latitude 45.5", Report)
                         Assert.Contains("Int. Locality", Report)
                         Assert.Contains("Poles and Zeros", Report)
                         Assert.Contains("SampleCount 2", Report)
                         Assert.Equal({True, True}, CrcsAgree())
                     End Sub)
    End Sub

    <Fact>
    Public Sub Load_ReadsARecordWrittenWithoutCrc()
        ' The first record has NO_CRC and no CRC bytes, so the loader must find the second record
        ' right after its samples. Index 1 checks that second record.
        WriteVolume("NoCrc.psn", PsnRecord(2, 1, New Byte(3) {}, New Byte() {}, flags:=1), PsnRecord(0, 2, New Byte() {1, 0, 2, 0}, New Byte() {}))
        WithMainForm(Sub(f)
                         PSN_Load("NoCrc")
                         Assert.Contains("SampleCount 2", Report)
                         Assert.DoesNotContain("Unrecognized file", Report)
                         Assert.True(CrcsAgree()(1))
                     End Sub)
    End Sub

    <Fact>
    Public Sub Load_ShowsAWrongStoredCrc()
        Dim record As Byte() = PsnRecord(2, 1, New Byte(3) {}, New Byte() {})
        ' Inverting the CRC's high byte makes the stored CRC differ from the calculated one.
        record(record.Length - 1) = CByte(record(record.Length - 1) Xor &HFF)
        ' A lone record, written with no volume header.
        IO.File.WriteAllBytes(DataFile("BadCrc.psn"), record)
        WithMainForm(Sub(f)
                         ' These tests hand the loader names both with and without the .psn
                         ' extension.
                         PSN_Load("BadCrc.psn")
                         Assert.Equal({False}, CrcsAgree())
                     End Sub)
    End Sub

    <Fact>
    Public Sub OpenButton_CancelledDialogKeepsTheLastFile()
        ' The last file is away, so the dialog starts with no name
        Dim last As String = DataFile("Away.psn")
        ' The last file is deleted while the INI still names it.
        IO.File.Delete(last)
        IO.File.WriteAllText(IniFile(), "PSN_File=" & last & vbCrLf)
        WithMainForm(Sub(f)
                         Dim cancel As New Timer With {.Interval = 100}
                         AddHandler cancel.Tick, Sub()
                                                     ' The timer ticks on the UI thread while the
                                                     ' dialog's modal loop runs, and cancels the first
                                                     ' modal form it finds.
                                                     Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.Modal)
                                                     If dialog IsNot Nothing Then cancel.Stop() : dialog.DialogResult = DialogResult.Cancel
                                                 End Sub
                         cancel.Start()
                         f.ToolStripButton_Open.PerformClick()
                         Assert.EndsWith("Unrecognized file", Report)
                         ' After the cancel, the INI still names the last file.
                         Assert.Contains("PSN_File=" & last & vbCrLf, IO.File.ReadAllText(IniFile()))
                     End Sub, keepSettings:=True)
    End Sub

    <Fact>
    Public Sub Load_ReportsUnrecognizedFiles()
        IO.File.WriteAllBytes(DataFile("Short.psn"), Text.Encoding.ASCII.GetBytes("PSNTYPE4"))
        IO.File.WriteAllText(DataFile("Other.psn"), "This is no PSN file at all")
        WithMainForm(Sub(f)
                         ' A cancelled Open dialog hands on an empty name
                         PSN_Load("")
                         Assert.EndsWith("Unrecognized file", Report)
                         ' Only the eight-byte ID is present, too short for the header.
                         PSN_Load("Short.psn")
                         Assert.EndsWith("Unrecognized file", Report)
                         PSN_Load("Other.psn")
                         ' Other content gives both the type message and the unrecognized line.
                         Assert.Contains("Not a PSN Type4 file", Report)
                         Assert.EndsWith("Unrecognized file", Report)
                     End Sub)
    End Sub

End Class
