Imports System.Text.RegularExpressions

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
        Return Regex.Matches(Report, "FileCRC (\d+)\r\nCalcCRC (\d+)").Cast(Of Match).Select(Function(m) m.Groups(1).Value = m.Groups(2).Value).ToArray()
    End Function

    ' A PSNTYPE4 record: the 154-byte fixed header, the variable headers, the end mark, the
    ' samples and the CRC-16 of all of them.
    Private Shared Function PsnRecord(ByVal sampleType As Byte, ByVal sampleCount As Integer, ByVal samples As Byte(), ByVal varHeaders As Byte()) As Byte()
        Dim header(153) As Byte
        Text.Encoding.ASCII.GetBytes("PSNTYPE4").CopyTo(header, 0)
        BitConverter.GetBytes(sampleCount).CopyTo(header, 40)
        header(52) = sampleType
        Dim body As Byte() = header.Concat(varHeaders).Concat(New Byte() {&H55, 0, 0, 0, 0, 0}).Concat(samples).ToArray()
        CRC16_Init(0)
        CRC16_Add_ByteArray(body)
        Return body.Concat(BitConverter.GetBytes(CRC16_GetCrc())).ToArray()
    End Function

    Private Shared Function VarHeader(ByVal id As Byte, ByVal field As Byte()) As Byte()
        Return New Byte() {&H55, id}.Concat(BitConverter.GetBytes(field.Length)).Concat(field).ToArray()
    End Function

    <Fact>
    Public Sub Crc16_GivesTheCheckValue()
        CRC16_Init(0)
        CRC16_Add_ByteArray(Text.Encoding.ASCII.GetBytes("123456789"))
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
        Dim eventInfo(61) As Byte
        BitConverter.GetBytes(45.5).CopyTo(eventInfo, 12)
        Dim first As Byte() = PsnRecord(1, 3, New Byte(11) {}, VarHeader(3, Text.Encoding.ASCII.GetBytes("Hello,World" & vbNullChar)).Concat(VarHeader(4, eventInfo)).ToArray())
        Dim second As Byte() = PsnRecord(0, 2, New Byte() {1, 0, 2, 0}, New Byte() {})
        IO.File.WriteAllBytes(DataFile("Volume.psn"), Text.Encoding.ASCII.GetBytes("PSNVOLUME1").Concat(BitConverter.GetBytes(2US)).Concat(first).Concat(second).ToArray())
        WithMainForm(Sub(f)
                         PSN_Load("Volume")
                         Assert.Equal(2, Regex.Matches(Report, "HeaderID PSNTYPE4").Count)
                         Assert.Contains("Comment -----------------" & vbCrLf & " Hello" & vbCrLf & " World", Report)
                         Assert.Contains("EventInfo", Report)
                         Assert.Contains("Latitude 45.5", Report)
                         Assert.Contains("SampleCount 2", Report)
                         Assert.Equal({True, True}, CrcsAgree())
                     End Sub)
    End Sub

    <Fact>
    Public Sub Load_ShowsAWrongStoredCrc()
        Dim record As Byte() = PsnRecord(2, 1, New Byte(3) {}, New Byte() {})
        record(record.Length - 1) = CByte(record(record.Length - 1) Xor &HFF)
        IO.File.WriteAllBytes(DataFile("BadCrc.psn"), record)
        WithMainForm(Sub(f)
                         PSN_Load("BadCrc.psn")
                         Assert.Equal({False}, CrcsAgree())
                     End Sub)
    End Sub

    <Fact>
    Public Sub Load_ReportsUnrecognizedFiles()
        IO.File.WriteAllBytes(DataFile("Short.psn"), Text.Encoding.ASCII.GetBytes("PSNTYPE4"))
        IO.File.WriteAllText(DataFile("Other.psn"), "This is no PSN file at all")
        WithMainForm(Sub(f)
                         ' A cancelled Open dialog hands on an empty name
                         PSN_Load("")
                         Assert.EndsWith("Unrecognized file", Report)
                         PSN_Load("Short.psn")
                         Assert.EndsWith("Unrecognized file", Report)
                         PSN_Load("Other.psn")
                         Assert.Contains("Not a PSN Type4 file", Report)
                         Assert.EndsWith("Unrecognized file", Report)
                     End Sub)
    End Sub

End Class
