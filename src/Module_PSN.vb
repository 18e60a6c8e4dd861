Imports System.Runtime.InteropServices

''' <summary>
''' Reads and writes binary PSN Type 4 files. Each record is a packed fixed header, a chain of
''' tagged variable headers ending in an end mark, a block of samples whose element type comes from
''' the header, and an optional 16-bit CRC. PSN_Load fills the module-level PsnFile record by record
''' through the Read_* routines and builds a labelled text report that it shows in Form1.txt_Report.
''' SavePSN rebuilds PsnFile as a fresh one-record file, writes it through the Write_* routines and
''' then calls PSN_Load so the report shows the bytes on disk. The CRC is computed over the fixed
''' header bytes, the variable headers and the samples in that order, so every writer must leave
''' those bytes in step with the structures.
''' </summary>
Module Module_PSN

	''' <summary>
	''' Every file name is appended directly to this folder path, so callers pass a bare or relative
	''' name such as "a.psn" and not a full path.
	''' </summary>
	Dim DataPath As String = Application.StartupPath & "\DataFiles\"

	' flags
	Const NO_CRC As Integer = 1
	''' <summary>
	''' These flags are bit masks tested with And against FixedHeader.flags. When NO_CRC is set, no
	''' UInt16 CRC follows the samples, on read or on write.
	''' </summary>
	Const NO_MINMAX As Integer = 2


	''' <summary>
	''' One pole or zero, held as two Doubles (16 bytes), read in the order real then imaginary by
	''' ByteArrayToPolesAndZeros.
	''' </summary>
	Structure ComplexNumber
		Dim Real As Double
		Dim Imaginary As Double
	End Structure
	''' <summary>
	''' Pack:=1 stops the marshaller from padding, so the byte order and widths of these fields are
	''' exactly the bytes read from and written to the file.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=1)> Structure PSN4_DateTime
		Dim year As UShort ' 22 bits and Bit 22 \
		Dim month As Byte ' 4 bits              \
		Dim day As Byte ' 5 bits                \
		Dim hour As Byte ' 5 bits               /
		Dim minute As Byte ' 6 bits           /
		Dim second As Byte ' 6 bits       /
		Dim notUsed As Byte ' 2 bits     /
		Dim nanoseconds As Integer '   30 bits
	End Structure
	''' <summary>
	''' The byte written after checkNumber in each variable header; value 0 ends the header chain in
	''' both the read loop and the write loop.
	''' </summary>
	Enum DescID As Byte
		EndRecordMark = 0
		SensorLocString = 1
		SensorInfoString = 2
		CommentString = 3
		EventInfoStruct = 4
		PhasePickStruct = 5
		SampFilteringString = 6
		DataloggerIdString = 7
		IntSensorLocString = 8
		IntSensorInfoString = 9
		IntCommentString = 10
		SensorADStruct = 11
		PolesAndZerosStruct = 12
	End Enum
	''' <summary>
	''' Magnitudes are stored as Short values in hundredths, which is why the report divides them by
	''' 100.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=1)> Structure PSN4_EventInfo
		Dim eventTime As PSN4_DateTime
		Dim latitude As Double
		Dim longitude As Double
		Dim depth As Double
		Dim ms As Short
		Dim mb As Short
		Dim mw As Short
		Dim ml As Short
		Dim md As Short
		Dim mOther As Short
		<MarshalAs(UnmanagedType.ByValArray, sizeconst:=4)> Dim otherType As Char()
		Dim typeCode As Byte
		Dim qualityChar As Byte
		Dim flags As UShort
		<MarshalAs(UnmanagedType.ByValArray, sizeconst:=6)> Dim agency As Char()
	End Structure
	''' <summary>
	''' Marshalled as one block: Read_FixedHeader reads exactly Marshal.SizeOf bytes. Reordering or
	''' resizing any field shifts every later byte in the file and changes the CRC.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=1)> Structure PSN4_FixedHeader
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Dim headerID As Char()
		Dim varHdrLength As Int32
		Dim startTime As PSN4_DateTime
		Dim startTimeOffset As Double
		Dim sampleRate As Double
		Dim sampleCount As Int32
		Dim flags As Int32
		<MarshalAs(UnmanagedType.ByValArray, sizeconst:=3)> Dim timeRefType As Char()
		Dim timeRefStatus As Char
		Dim sampleType As Byte
		Dim sampleCompression As Byte
		Dim compIncident As Double
		Dim compAzimuth As Double
		Dim compOrientation As Char
		Dim sensorType As Byte
		Dim latitude As Double
		Dim longitude As Double
		Dim elevation As Double
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Dim name As Char()
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Dim compName As Char()
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Dim network As Char()
		Dim sensitivity As Double
		Dim magCorr As Double
		Dim atodBits As Short
		Dim minimum As Double
		Dim maximum As Double
		Dim mean As Double
	End Structure
	''' <summary>
	''' LanguageID's 17 characters match the 17-byte split done by ByteArrayToInternationalText when
	''' reading.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=1)> Structure PSN4_InternationalText
		<MarshalAs(UnmanagedType.ByValArray, sizeconst:=17)> Dim LanguageID As Char()
		<MarshalAs(UnmanagedType.AnsiBStr)> Dim text As String
	End Structure
	<StructLayout(LayoutKind.Sequential, Pack:=1)> Structure PSN4_PhasePick
		Dim pickTime As PSN4_DateTime
		<MarshalAs(UnmanagedType.ByValArray, sizeconst:=8)> Dim phaseName As Char()
		Dim flags As UShort
		Dim yLocation As Short
		<MarshalAs(UnmanagedType.ByValArray, sizeconst:=16)> Dim fileName As Char()
		Dim tableDepth As Short
	End Structure
	''' <summary>
	''' The arrays here are not fixed-size marshalled arrays, so this body is parsed by hand in
	''' ByteArrayToPolesAndZeros rather than by ByteArrayToStructure.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=1)> Structure PSN4_PolesAndZeros
		Dim NumberOfZeros As UShort
		Dim NumberOfPoles As UShort
		Dim Poles As ComplexNumber()
		Dim Zeros As ComplexNumber()
	End Structure
	''' <summary>
	''' Three Doubles, 24 bytes, filled from the body by ByteArrayToStructure.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=1)> Structure PSN4_SensorAD
		Dim SensorOutputVoltage As Double
		Dim AmplifierGain As Double
		Dim AdInputVoltage As Double
	End Structure
	''' <summary>
	''' Only checkNumber, id and length are the on-disk header (1 + 1 + 4 = 6 bytes); the rest is in
	''' memory. The typed field that matches id is the one filled, and FieldBytes keeps the raw body
	''' for writing back and for the CRC.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=1)> Structure PSN4_VarHeader
		Dim checkNumber As Byte
		Dim id As DescID
		Dim length As Int32
		Dim HeaderBytes As Byte()		' Header in raw bytes
		' Header in structures with the known data types
		Dim SensorLocString As String
		Dim SensorInfoString As String
		Dim CommentString As String
		Dim EventInfoStruct As PSN4_EventInfo
		Dim PhasePickStruct As PSN4_PhasePick
		Dim SampFilteringString As String
		Dim DataloggerIdString As String
		Dim IntSensorLocString As PSN4_InternationalText
		Dim IntSensorInfoString As PSN4_InternationalText
		Dim IntCommentString As PSN4_InternationalText
		Dim SensorADStruct As PSN4_SensorAD
		Dim PolesAndZerosStruct As PSN4_PolesAndZeros
		Dim FieldBytes As Byte() 'Field in raw bytes
	End Structure
	<StructLayout(LayoutKind.Sequential, Pack:=1)> Structure PSN4_VolumeType1
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Dim volumeIdAndVersion As Char()
		Dim NumberEventRecords As UShort
	End Structure

	''' <summary>
	''' Only the data array that matches FixedHeader.sampleType is read, written and checksummed.
	''' NumDataBytes is sampleCount times the element width, e.g. 10001 singles give 40004.
	''' FixedHeaderBytes must match FixedHeader because the CRC hashes the bytes, not the structure.
	''' </summary>
	Structure PSN4_Record
		Dim FixedHeader As PSN4_FixedHeader
		Dim FixedHeaderBytes As Byte()
		Dim VarHeaders As PSN4_VarHeader()
		' all these four are for the same data
		Dim NumDataBytes As Int32
		Dim DataInt16 As Int16()
		Dim DataInt32 As Int32()
		Dim DataSingle As Single()
		Dim DataDouble As Double()
		Dim CRC As UInt16
	End Structure
	''' <summary>
	''' Save and load loop over VolumeHeader.NumberEventRecords, so it must equal Records.Length.
	''' </summary>
	Structure PSN4_File
		Dim Name As String
		Dim VolumeHeader As PSN4_VolumeType1
		Dim Records As PSN4_Record()
	End Structure

	''' <summary>
	''' The single instance shared by the new, load and save routines; each load or new resets it,
	''' so the last call decides its content.
	''' </summary>
	Dim PsnFile As PSN4_File


	' =============================================================================================================
	' INIT PSN STRUCTURES
	' =============================================================================================================
	Private Sub InitPsnStructures(ByRef Psn As PSN4_File)
		' Resets the file to an empty state before a load or a new build.
		Psn.Name = ""
		' These 10 characters are what PSN_Load compares against the first 10 bytes; Save_PsnFile
		' writes them only when there is more than one record.
		Psn.VolumeHeader.volumeIdAndVersion = "PSNVOLUME1".ToCharArray
		Psn.VolumeHeader.NumberEventRecords = 0
		' A bound of -1 gives a zero-length array, so Records.Length is 0 and NewPSN_AddRecord
		' places the first record at index 0.
		ReDim Psn.Records(-1)
	End Sub


	' =============================================================================================================
	' SAVE
	' =============================================================================================================
	Friend Sub SavePSN(fname As String)
		' The comparison ignores case, so "a.PSN" is kept as is and "a" becomes "a.psn".
		If Not fname.EndsWith(".psn", StringComparison.InvariantCultureIgnoreCase) Then
			fname += ".psn"
		End If
		' The file written is always a newly built single record, not what was loaded earlier.
		' Reloading at the end replaces PsnFile with what was read back from disk and refreshes
		' the report.
		NewPSN(fname)
		NewPSN_AddRecord()
		Save_PsnFile(fname)
		PSN_Load(fname)

	End Sub

	Friend Sub NewPSN(fname As String)
		' Discards any loaded records before the name is set.
		InitPsnStructures(PsnFile)
		PsnFile.Name = fname
	End Sub


	Friend Sub NewPSN_AddRecord()
		' ix is both the current count and the new index: with 0 records, ix is 0, the count
		' becomes 1 and Records grows to length 1.
		Dim ix As Integer = PsnFile.Records.Length
		PsnFile.VolumeHeader.NumberEventRecords = ix + 1
		ReDim Preserve PsnFile.Records(ix)
		With PsnFile.Records(ix)
			' PSN_Load recognises a bare record by these 8 leading characters.
			.FixedHeader.headerID = "PSNTYPE4".ToCharArray
			' 6 is the size of one variable header with no body (1 + 1 + 4 bytes), which is all
			' this record has: the end mark.
			.FixedHeader.varHdrLength = 6
			.FixedHeader.startTime.year = 2012
			.FixedHeader.startTime.month = 12
			.FixedHeader.startTime.day = 12
			.FixedHeader.startTime.hour = 12
			.FixedHeader.startTime.minute = 12
			.FixedHeader.startTime.second = 12
			.FixedHeader.startTime.notUsed = 0
			.FixedHeader.startTime.nanoseconds = 12
			.FixedHeader.startTimeOffset = 0
			.FixedHeader.sampleRate = 5
			' Together with sampleType 2 below, this makes Write_Samples and the CRC use
			' DataSingle, which must hold 10001 elements.
			.FixedHeader.sampleCount = 10001
			.FixedHeader.flags = 0
			.FixedHeader.timeRefType = "WIN".ToCharArray
			.FixedHeader.timeRefStatus = "L"c
			' Type 2 selects 32-bit floats, so NumDataBytes on reload will be 10001 × 4 = 40004.
			.FixedHeader.sampleType = 2
			.FixedHeader.sampleCompression = 0
			.FixedHeader.compIncident = 0
			.FixedHeader.compAzimuth = 0
			.FixedHeader.compOrientation = "N"c
			.FixedHeader.sensorType = 0
			.FixedHeader.latitude = 38
			.FixedHeader.longitude = -87
			.FixedHeader.elevation = 320
			' The number of spaces matches each field's SizeConst (6, 4, 6), so the marshalled
			' header has no short arrays.
			.FixedHeader.name = "      ".ToCharArray
			.FixedHeader.compName = "    ".ToCharArray
			.FixedHeader.network = "      ".ToCharArray
			.FixedHeader.sensitivity = 0
			.FixedHeader.magCorr = 0
			.FixedHeader.atodBits = 16
			.FixedHeader.minimum = 0
			.FixedHeader.maximum = 0
			.FixedHeader.mean = 0
			' Filled now because CalcCrcFromRecord below hashes these bytes; Write_FixedHeader
			' rebuilds them again at save time.
			.FixedHeaderBytes = StructureToByteArray(.FixedHeader)
			ReDim .VarHeaders(0)
			With .VarHeaders(0)
				' Written as the leading byte of the header; the load path stores it but does not
				' compare it.
				.checkNumber = &H55
				.id = DescID.EndRecordMark
				.length = 0
			End With
			.NumDataBytes = 0
			' Only DataSingle carries samples for this sample type; the other arrays are left
			' empty. The 10001 singles stay at zero.
			ReDim .DataInt16(-1)
			ReDim .DataInt32(-1)
			ReDim .DataSingle(10000)			' samples count = 10001
			ReDim .DataDouble(-1)
		End With
		' Computed last, so it covers the finished header, the end mark and the samples. Flags is
		' 0, so NO_CRC is clear and Save_PsnRecord writes this value.
		PsnFile.Records(ix).CRC = CalcCrcFromRecord(PsnFile.Records(ix))
	End Sub


	' =============================================================================================================
	' LOAD
	' =============================================================================================================
	Friend Sub PSN_Load(fname As String)
		' Same extension rule as SavePSN, so the name saved and the name loaded agree.
		If Not fname.EndsWith(".psn", StringComparison.InvariantCultureIgnoreCase) Then
			fname += ".psn"
		End If
		Dim s As String = ""
		' Reset first so nothing from an earlier load remains in PsnFile.
		InitPsnStructures(PsnFile)
		PsnFile.Name = fname
		' s collects the whole report and is shown only once, after the try block.
		AddField(s, "File", PsnFile.Name)
		Dim fs As System.IO.FileStream = Nothing
		Try

			Dim br As System.IO.BinaryReader
			'---------------------------------------------------------------------------
			fs = New IO.FileStream(DataPath & fname, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
			br = New IO.BinaryReader(fs)
			'---------------------------------------------------------------------------
			If fs.Length > 10 Then
				Const headerLength As Integer = 10
				Dim headerBytes As Byte() = br.ReadBytes(headerLength)
				Dim headerString As String
				headerString = System.Text.Encoding.ASCII.GetString(headerBytes)
				' A volume header is 10 ID bytes plus a UInt16 count, 12 bytes in all, so the
				' first record starts at offset 12.
				If headerString = "PSNVOLUME1" Then
					PsnFile.VolumeHeader.NumberEventRecords = br.ReadUInt16
					fs.Position = 12
				ElseIf Left(headerString, 8) = "PSNTYPE4" Then
					PsnFile.VolumeHeader.NumberEventRecords = 1
					fs.Position = 0
				Else
					s += "Not a PSN Type4 file" + vbCrLf
				End If
			End If
			' With a count of 0, the ReDim below gives an empty array and the loop does not run,
			' so the report holds only the file name and the messages.
			If PsnFile.VolumeHeader.NumberEventRecords = 0 Then s += "Unrecognized file"
			ReDim PsnFile.Records(PsnFile.VolumeHeader.NumberEventRecords - 1)
			For i As Integer = 0 To PsnFile.VolumeHeader.NumberEventRecords - 1
				Load_PsnRecord(br, PsnFile.Records(i))
				s += Get_FixedHeader_String(PsnFile.Records(i).FixedHeader)
				s += Get_VarHeaders_String(PsnFile.Records(i).VarHeaders)
				' Recomputed from the bytes just read and shown beside the stored value, so a
				' mismatch is visible. With NO_CRC set, the stored CRC stays at its default of 0.
				Dim crc As UShort = CalcCrcFromRecord(PsnFile.Records(i))
				AddField(s, "------------------------", "")
				AddField(s, "FileCRC", PsnFile.Records(i).CRC.ToString())
				AddField(s, "CalcCRC", crc.ToString())
			Next

			'---------------------------------------------------------------------------
			br.Close()
			fs.Close()
		Catch
			If fs IsNot Nothing Then fs.Close()
			s += "Unrecognized file"
		End Try

		Form1.txt_Report.Text = s
		' Puts the caret near the top of the report with nothing selected.
		Form1.txt_Report.SelectionStart = 1
		Form1.txt_Report.SelectionLength = 0
	End Sub


	Private Sub Load_PsnRecord(br As System.IO.BinaryReader, ByRef Record As PSN4_Record)

		' The steps follow the file order, and each one starts where the stream position was left
		' by the previous one.
		Read_FixedHeader(br, Record)

		ReDim Record.VarHeaders(-1)

		Do			' read the Vars Headers
			' 1) Get the new Header
			Dim len As Integer = Record.VarHeaders.Length
			' The array grows before the id is known, so the end mark itself is kept as the last
			' element. CalcCrcFromRecord and Save_PsnRecord both rely on that final entry.
			ReDim Preserve Record.VarHeaders(len)
			Read_VarHeader(br, Record.VarHeaders(len))
			' 2) Check if it is the end Header
			If Record.VarHeaders(len).id = DescID.EndRecordMark Then
				' The end mark has no body, so nothing after its 6 header bytes belongs to it.
				Exit Do
			End If
			' 3) If not end, read the data body
			Read_VarHeaderData(br, Record.VarHeaders(len))
		Loop

		Read_Samples(br, Record)
		' e.g. flags = 1 sets NO_CRC, and no trailing UInt16 is read.
		If (Record.FixedHeader.flags And NO_CRC) = 0 Then Record.CRC = br.ReadUInt16()
	End Sub

	Private Sub Read_FixedHeader(br As System.IO.BinaryReader, ByRef record As PSN4_Record)
		' If the stream ends early, ReadBytes returns fewer bytes and ByteArrayToStructure pads
		' them with zeros. The raw bytes are kept because the CRC is taken from them.
		record.FixedHeaderBytes = br.ReadBytes(Runtime.InteropServices.Marshal.SizeOf(record.FixedHeader))
		record.FixedHeader = ByteArrayToStructure(Of PSN4_FixedHeader)(record.FixedHeaderBytes)
	End Sub

	Private Sub Read_VarHeader(br As System.IO.BinaryReader, ByRef VarHeader As PSN4_VarHeader)
		VarHeader.checkNumber = br.ReadByte()
		' The byte is cast without a range check. An id with no Case below still has its body read
		' into FieldBytes, so the stream stays aligned.
		VarHeader.id = CType(br.ReadByte(), DescID)
		VarHeader.length = br.ReadInt32
	End Sub

	Private Sub Read_VarHeaderData(br As System.IO.BinaryReader, ByRef VarHeader As PSN4_VarHeader)
		' The raw body is always kept, whatever the id, so it can be hashed and written back
		' unchanged.
		VarHeader.FieldBytes = br.ReadBytes(VarHeader.length)
		Select Case VarHeader.id
			' Text bodies end in a null byte, and length - 1 drops it: length 5 holding "abcd"
			' plus a null gives "abcd".
			Case DescID.SensorLocString : VarHeader.SensorLocString = System.Text.Encoding.ASCII.GetString(VarHeader.FieldBytes, 0, VarHeader.length - 1)
			Case DescID.SensorInfoString : VarHeader.SensorInfoString = System.Text.Encoding.ASCII.GetString(VarHeader.FieldBytes, 0, VarHeader.length - 1)
			Case DescID.CommentString : VarHeader.CommentString = System.Text.Encoding.ASCII.GetString(VarHeader.FieldBytes, 0, VarHeader.length - 1)
			' A body shorter than the structure is zero-padded by ByteArrayToStructure, and extra
			' bytes are ignored.
			Case DescID.EventInfoStruct : VarHeader.EventInfoStruct = ByteArrayToStructure(Of PSN4_EventInfo)(VarHeader.FieldBytes)
			Case DescID.PhasePickStruct : VarHeader.PhasePickStruct = ByteArrayToStructure(Of PSN4_PhasePick)(VarHeader.FieldBytes)
			Case DescID.SampFilteringString : VarHeader.SampFilteringString = System.Text.Encoding.ASCII.GetString(VarHeader.FieldBytes, 0, VarHeader.length - 1)
			Case DescID.DataloggerIdString : VarHeader.DataloggerIdString = System.Text.Encoding.ASCII.GetString(VarHeader.FieldBytes, 0, VarHeader.length - 1)
			Case DescID.IntSensorLocString : VarHeader.IntSensorLocString = ByteArrayToInternationalText(VarHeader.FieldBytes)
			Case DescID.IntSensorInfoString : VarHeader.IntSensorInfoString = ByteArrayToInternationalText(VarHeader.FieldBytes)
			Case DescID.IntCommentString : VarHeader.IntCommentString = ByteArrayToInternationalText(VarHeader.FieldBytes)
			Case DescID.SensorADStruct : VarHeader.SensorADStruct = ByteArrayToStructure(Of PSN4_SensorAD)(VarHeader.FieldBytes)
			Case DescID.PolesAndZerosStruct : VarHeader.PolesAndZerosStruct = ByteArrayToPolesAndZeros(VarHeader.FieldBytes)
		End Select
	End Sub

	Private Sub Read_Samples(br As System.IO.BinaryReader, ByRef record As PSN4_Record)
		' sampleCount gives the element count, and sampleType the width: 0 is 2 bytes, 1 and 2 are
		' 4 bytes, 3 is 8 bytes, read little-endian by BinaryReader.
		Dim len As Integer = record.FixedHeader.sampleCount
		Select Case record.FixedHeader.sampleType
			Case 0		'16-bit integers
				record.NumDataBytes = len * 2
				ReDim record.DataInt16(len - 1)
				For i As Integer = 0 To len - 1
					record.DataInt16(i) = br.ReadInt16()
				Next
			Case 1		'32-bit integers
				record.NumDataBytes = len * 4
				ReDim record.DataInt32(len - 1)
				For i As Integer = 0 To len - 1
					record.DataInt32(i) = br.ReadInt32()
				Next
			Case 2		'32-bit float (single)
				record.NumDataBytes = len * 4
				ReDim record.DataSingle(len - 1)
				For i As Integer = 0 To len - 1
					record.DataSingle(i) = br.ReadSingle()
				Next
			Case 3		'64-bit float (double)
				record.NumDataBytes = len * 8
				ReDim record.DataDouble(len - 1)
				For i As Integer = 0 To len - 1
					record.DataDouble(i) = br.ReadDouble()
				Next
		End Select
	End Sub

	' =============================================================================================================
	' SAVE
	' =============================================================================================================
	Private Sub Save_PsnFile(fname As String)
		' With no records, nothing is written and no file is created.
		If PsnFile.VolumeHeader.NumberEventRecords = 0 Then Return
		Dim fs As System.IO.FileStream
		Dim bw As System.IO.BinaryWriter
		'---------------------------------------------------------------------------
		fs = New IO.FileStream(DataPath & fname, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Write)
		bw = New IO.BinaryWriter(fs)
		'---------------------------------------------------------------------------
		If PsnFile.VolumeHeader.NumberEventRecords > 1 Then
			bw.Write(PsnFile.VolumeHeader.volumeIdAndVersion)
			' NumberEventRecords is a UShort, so 2 bytes are written, matching the ReadUInt16 in
			' PSN_Load.
			bw.Write(PsnFile.VolumeHeader.NumberEventRecords)
		End If
		For i As Integer = 0 To PsnFile.VolumeHeader.NumberEventRecords - 1
			Save_PsnRecord(bw, PsnFile.Records(i))
		Next
		'---------------------------------------------------------------------------
		bw.Close()
		fs.Close()
	End Sub

	Private Sub Save_PsnRecord(bw As System.IO.BinaryWriter, ByRef Record As PSN4_Record)

		Write_FixedHeader(bw, Record)

		' The loop relies on VarHeaders ending with an EndRecordMark entry; that entry is written
		' and then the loop stops.
		Dim i As Integer = 0
		Do			' write the Vars Headers
			' 1) Write the Header
			Write_VarHeader(bw, Record.VarHeaders(i))
			' 2) Check if it is the end Header
			If Record.VarHeaders(i).id = DescID.EndRecordMark Then
				Exit Do
			End If
			' 3) If not end, write the data body
			Write_VarHeaderData(bw, Record.VarHeaders(i))
			i += 1
		Loop

		Write_Samples(bw, Record)
		' The stored CRC is written as is and is not recomputed here, so callers must refresh
		' Record.CRC after changing any part of the record.
		If (Record.FixedHeader.flags And NO_CRC) = 0 Then bw.Write(Record.CRC)

	End Sub

	Private Sub Write_FixedHeader(bw As System.IO.BinaryWriter, ByRef record As PSN4_Record)
		' Rebuilt from the structure so that edits to FixedHeader reach the file, and
		' FixedHeaderBytes stays in step with it.
		record.FixedHeaderBytes = StructureToByteArray(record.FixedHeader)
		bw.Write(record.FixedHeaderBytes)
	End Sub

	Private Sub Write_VarHeader(bw As System.IO.BinaryWriter, ByRef VarHeader As PSN4_VarHeader)
		bw.Write(VarHeader.checkNumber)
		bw.Write(CType(VarHeader.id, Byte))
		' The length is written as stored and is not taken from FieldBytes, so it must equal the
		' size of the body that Write_VarHeaderData produces.
		bw.Write(VarHeader.length)
	End Sub

	Private Sub Write_VarHeaderData(bw As System.IO.BinaryWriter, ByRef VarHeader As PSN4_VarHeader)
		Select Case VarHeader.id
			' A null is appended to mirror the length - 1 on read: "abc" becomes 4 bytes. Ids with
			' no Case keep their loaded FieldBytes, so those bodies go back out unchanged.
			Case DescID.SensorLocString : VarHeader.FieldBytes = System.Text.Encoding.ASCII.GetBytes(VarHeader.SensorLocString & vbNullChar)
			Case DescID.SensorInfoString : VarHeader.FieldBytes = System.Text.Encoding.ASCII.GetBytes(VarHeader.SensorInfoString & vbNullChar)
			Case DescID.CommentString : VarHeader.FieldBytes = System.Text.Encoding.ASCII.GetBytes(VarHeader.CommentString & vbNullChar)
			Case DescID.EventInfoStruct : VarHeader.FieldBytes = StructureToByteArray(VarHeader.EventInfoStruct)
			Case DescID.PhasePickStruct : VarHeader.FieldBytes = StructureToByteArray(VarHeader.PhasePickStruct)
			Case DescID.SampFilteringString : VarHeader.FieldBytes = System.Text.Encoding.ASCII.GetBytes(VarHeader.SampFilteringString & vbNullChar)
			Case DescID.DataloggerIdString : VarHeader.FieldBytes = System.Text.Encoding.ASCII.GetBytes(VarHeader.DataloggerIdString & vbNullChar)
			Case DescID.IntSensorLocString : VarHeader.FieldBytes = StructureToByteArray(VarHeader.IntSensorLocString)
			Case DescID.IntSensorInfoString : VarHeader.FieldBytes = StructureToByteArray(VarHeader.IntSensorInfoString)
			Case DescID.IntCommentString : VarHeader.FieldBytes = StructureToByteArray(VarHeader.IntCommentString)
			Case DescID.SensorADStruct : VarHeader.FieldBytes = StructureToByteArray(VarHeader.SensorADStruct)
			Case DescID.PolesAndZerosStruct : VarHeader.FieldBytes = StructureToByteArray(VarHeader.PolesAndZerosStruct)
		End Select
		bw.Write(VarHeader.FieldBytes)
	End Sub

	Private Sub Write_Samples(bw As System.IO.BinaryWriter, ByRef record As PSN4_Record)
		' Writes each array's full length, not sampleCount, so the two must agree for the file to
		' read back in step.
		Select Case record.FixedHeader.sampleType
			Case 0		'16-bit integers
				For i As Integer = 0 To record.DataInt16.Length - 1
					bw.Write(record.DataInt16(i))
				Next
			Case 1		'32-bit integers
				For i As Integer = 0 To record.DataInt32.Length - 1
					bw.Write(record.DataInt32(i))
				Next
			Case 2		'32-bit float (single)
				For i As Integer = 0 To record.DataSingle.Length - 1
					bw.Write(record.DataSingle(i))
				Next
			Case 3		'64-bit float (double)
				For i As Integer = 0 To record.DataDouble.Length - 1
					bw.Write(record.DataDouble(i))
				Next
		End Select
	End Sub


	' =============================================================================================================
	' TOOLS
	' =============================================================================================================
	Private Function ByteArrayToStructure(Of T)(ByRef bytearray As Byte()) As T
		Dim gch As GCHandle
		Dim ReturnStruct As T
		Dim buffer As Byte() = bytearray
		' Marshal.SizeOf gives the packed size, the number of bytes PtrToStructure will read.
		Dim structSize As Integer = Runtime.InteropServices.Marshal.SizeOf(GetType(T))
		' A short input is copied into a zeroed buffer of full size, so the read never runs past
		' the array; a longer input is simply not read beyond that size.
		If buffer.Length < structSize Then
			buffer = New Byte(structSize - 1) {}
			Array.Copy(bytearray, buffer, bytearray.Length)
		End If
		' Pinning keeps the garbage collector from moving the array while its address is in use;
		' the handle is freed right after the copy.
		gch = GCHandle.Alloc(buffer, GCHandleType.Pinned)
		ReturnStruct = CType(Runtime.InteropServices.Marshal.PtrToStructure(gch.AddrOfPinnedObject(), GetType(T)), T)
		gch.Free()
		ByteArrayToStructure = ReturnStruct
	End Function
	' The language ID takes the first 17 bytes, the null-terminated text the rest
	Private Function ByteArrayToInternationalText(bytearray As Byte()) As PSN4_InternationalText
		Dim IntText As PSN4_InternationalText
		IntText.LanguageID = System.Text.Encoding.ASCII.GetChars(bytearray, 0, 17)
		' The language ID is decoded as ASCII and the rest as UTF-8, and trailing nulls are
		' trimmed. e.g. 17 ID bytes followed by "Hello" and a null give the text "Hello".
		IntText.text = System.Text.Encoding.UTF8.GetString(bytearray, 17, bytearray.Length - 17).TrimEnd(ChrW(0))
		ByteArrayToInternationalText = IntText
	End Function
	' The two counts, then the poles and the zeros, each a real and an imaginary Double
	Private Function ByteArrayToPolesAndZeros(bytearray As Byte()) As PSN4_PolesAndZeros
		Dim PZ As PSN4_PolesAndZeros
		' Reads the body through a BinaryReader over a MemoryStream, so the values are taken
		' little-endian in sequence.
		Dim br As New System.IO.BinaryReader(New System.IO.MemoryStream(bytearray))
		PZ.NumberOfZeros = br.ReadUInt16
		PZ.NumberOfPoles = br.ReadUInt16
		' The zeros count is read first but the poles are stored first. A count of 0 gives
		' ReDim(-1), an empty array. The body is 4 + 16 × (poles + zeros) bytes, e.g. 2 poles and
		' 1 zero take 52 bytes.
		ReDim PZ.Poles(PZ.NumberOfPoles - 1)
		For i As Integer = 0 To PZ.NumberOfPoles - 1
			PZ.Poles(i).Real = br.ReadDouble
			PZ.Poles(i).Imaginary = br.ReadDouble
		Next
		ReDim PZ.Zeros(PZ.NumberOfZeros - 1)
		For i As Integer = 0 To PZ.NumberOfZeros - 1
			PZ.Zeros(i).Real = br.ReadDouble
			PZ.Zeros(i).Imaginary = br.ReadDouble
		Next
		ByteArrayToPolesAndZeros = PZ
	End Function
	Private Function StructureToByteArray(Of T)(struct As T) As Byte()
		Dim bytearray As Byte()
		Dim gch As GCHandle
		' The buffer is sized to the packed struct and starts zeroed, so StructureToPtr is passed
		' False: there is no old content to release.
		ReDim bytearray(Runtime.InteropServices.Marshal.SizeOf(struct) - 1)
		gch = GCHandle.Alloc(bytearray, GCHandleType.Pinned)
		Runtime.InteropServices.Marshal.StructureToPtr(struct, gch.AddrOfPinnedObject(), False)
		gch.Free()
		StructureToByteArray = bytearray
	End Function

	Private Function CalcCrcFromRecord(record As PSN4_Record) As UInt16
		' The checksum is fed in a fixed order: fixed header bytes, each variable header, then the
		' samples. A CRC depends on order, so the write and verify paths must keep this sequence.
		CRC16_Init(0)
		CRC16_Add_ByteArray(record.FixedHeaderBytes)
		For Each VarHeader As PSN4_VarHeader In record.VarHeaders
			CRC16_Add_Byte(VarHeader.checkNumber)
			CRC16_Add_Byte(VarHeader.id)
			CRC16_Add_Int32(VarHeader.length)
			' The end mark has no body, so only its 6 header bytes are hashed.
			If VarHeader.id > DescID.EndRecordMark Then
				CRC16_Add_ByteArray(VarHeader.FieldBytes)
			End If
		Next
		' Only the array that matches sampleType is hashed, the same one Write_Samples writes.
		Select Case record.FixedHeader.sampleType
			Case 0	' 16-bit integers
				CRC16_Add_Int16_Array(record.DataInt16)
			Case 1	' 32-bit integers
				CRC16_Add_Int32_Array(record.DataInt32)
			Case 2	' 32-bit float (single)
				CRC16_Add_Single_Array(record.DataSingle)
			Case 3	' 64-bit float (double)
				CRC16_Add_Double_Array(record.DataDouble)
		End Select
		CalcCrcFromRecord = CRC16_GetCrc()
	End Function


	' ===================================================================================================================
	' REPORT STUFF
	' ===================================================================================================================

	Private Function Get_FixedHeader_String(ByVal FixedHeader As PSN4_FixedHeader) As String
		Dim s As String = ""
		' Each label is padded to 12 characters so the values line up, e.g. "    HeaderID".
		AddField(s, "=========================", "")
		AddField(s, "    HeaderID", New String(FixedHeader.headerID))
		AddField(s, "   VarHdrLen", FixedHeader.varHdrLength.ToString)

		AddDateTimeFields(s, FixedHeader.startTime)
		
		AddField(s, "StartTimeOfs", FixedHeader.startTimeOffset.ToString)
		' The format shows up to nine decimals and drops trailing zeros: 5 prints as "5" and 0.25
		' as "0.25".
		AddField(s, "  SampleRate", FixedHeader.sampleRate.ToString("0.#########"))
		AddField(s, " SampleCount", FixedHeader.sampleCount.ToString)
		AddField(s, "       Flags", FixedHeader.flags.ToString)
		AddField(s, " TimeRefType", New String(FixedHeader.timeRefType))
		AddField(s, "TimRefStatus", FixedHeader.timeRefStatus)
		AddField(s, "  SampleType", FixedHeader.sampleType.ToString)
		AddField(s, "  SampleComp", FixedHeader.sampleCompression.ToString)
		AddField(s, "CompIncident", FixedHeader.compIncident.ToString)
		AddField(s, " CompAzimuth", FixedHeader.compAzimuth.ToString("0.#########"))
		AddField(s, "  CompOrient", FixedHeader.compOrientation)
		AddField(s, "  SensorType", FixedHeader.sensorType.ToString)
		AddField(s, "    Latitude", FixedHeader.latitude.ToString("0.#########"))
		AddField(s, "   Longitude", FixedHeader.longitude.ToString("0.#########"))
		AddField(s, "   Elevation", FixedHeader.elevation.ToString("0.#########"))
		AddField(s, "        Name", New String(FixedHeader.name))
		AddField(s, "    CompName", New String(FixedHeader.compName))
		AddField(s, "     Network", New String(FixedHeader.network))
		AddField(s, " Sensitivity", FixedHeader.sensitivity.ToString)
		AddField(s, "  MagnitCorr", FixedHeader.magCorr.ToString)
		AddField(s, "     AD_Bits", FixedHeader.atodBits.ToString)
		AddField(s, "     Minimum", FixedHeader.minimum.ToString("0.#########"))
		AddField(s, "     Maximum", FixedHeader.maximum.ToString("0.#########"))
		AddField(s, "        Mean", FixedHeader.mean.ToString("0.#########"))
		Return s
	End Function
	Private Sub AddDateTimeFields(ByRef s As String, datetime As PSN4_DateTime)
		' Parts are not zero-padded, so year 2012, month 3, day 5 prints as "2012/3/5".
		AddField(s, "   StartDate", datetime.year.ToString & "/" & datetime.month.ToString & "/" & datetime.day.ToString)
		AddField(s, "   StartTime", datetime.hour.ToString & ":" & datetime.minute.ToString & ":" & datetime.second.ToString)
		AddField(s, "StartNanoSec", datetime.nanoseconds.ToString)
	End Sub
	Private Function Get_VarHeaders_String(ByVal varHeaders As PSN4_VarHeader()) As String
		Dim s As String = ""
		AddField(s, "-------------------------", "")
		' The end mark entry matches no Case and adds nothing to the report.
		For Each vh As PSN4_VarHeader In varHeaders
			Select Case vh.id
				Case DescID.SensorLocString : AddField(s, "SensorLoc ---------------" & vbCrLf, vh.SensorLocString)
				Case DescID.SensorInfoString : AddField(s, "SensorInfo --------------" & vbCrLf, vh.SensorInfoString)
				' Each comma becomes a line break followed by a one-space indent, giving one item
				' per line.
				Case DescID.CommentString : AddField(s, "Comment -----------------" & vbCrLf, Replace(vh.CommentString, ",", vbCrLf & " "))
				Case DescID.EventInfoStruct
					AddField(s, "EventInfo ---------------", "")
					AddDateTimeFields(s, vh.EventInfoStruct.eventTime)
					AddField(s, "    Latitude", vh.EventInfoStruct.latitude.ToString("0.#########"))
					AddField(s, "   Longitude", vh.EventInfoStruct.longitude.ToString("0.#########"))
					AddField(s, "       Depth", vh.EventInfoStruct.depth.ToString("0.######"))
					' Stored in hundredths: 523 prints as 5.23.
					AddField(s, "Magnitude Ms", (vh.EventInfoStruct.ms / 100.0).ToString("0.######"))
					AddField(s, "Magnitude Mb", (vh.EventInfoStruct.mb / 100.0).ToString("0.######"))
					AddField(s, "Magnitude Mw", (vh.EventInfoStruct.mw / 100.0).ToString("0.######"))
					AddField(s, "Magnitude Ml", (vh.EventInfoStruct.ml / 100.0).ToString("0.######"))
					AddField(s, "Magnitude Md", (vh.EventInfoStruct.md / 100.0).ToString("0.######"))
					AddField(s, " Magn. Other", (vh.EventInfoStruct.mOther / 100.0).ToString("0.######"))
					AddField(s, "MgnOtherType", New String(vh.EventInfoStruct.otherType))
					' The quality byte is printed as its number, not as a character.
					AddField(s, "     Quality", vh.EventInfoStruct.qualityChar.ToString)
					AddField(s, "       Flags", vh.EventInfoStruct.flags.ToString)
					AddField(s, "      Agency", New String(vh.EventInfoStruct.agency))
				Case DescID.PhasePickStruct : AddField(s, "PhasePick ---------------", "UNIMPLEMENTED")
				Case DescID.SampFilteringString : AddField(s, "SampFiltering -----------" & vbCrLf, Replace(vh.SampFilteringString, ",", vbCrLf & " "))
				Case DescID.DataloggerIdString : AddField(s, "DataloggerId  -----------" & vbCrLf, vh.DataloggerIdString)
				Case DescID.IntSensorLocString : AddField(s, "Int. Locality -----------", "UNIMPLEMENTED")
				Case DescID.IntSensorInfoString : AddField(s, "Int. SensorInfo ---------", "UNIMPLEMENTED")
				Case DescID.IntCommentString : AddField(s, "Int. Comment ------------", "UNIMPLEMENTED")
				Case DescID.SensorADStruct : AddField(s, "Sensor AD ---------------", "UNIMPLEMENTED")
				Case DescID.PolesAndZerosStruct : AddField(s, "Poles and Zeros ---------", "UNIMPLEMENTED")
			End Select
		Next
		Return s
	End Function
	Private Sub AddField(ByRef s As String, name As String, value As String)
		' Null characters become spaces, so null-padded fixed-width fields print as blanks. The
		' value must not be Nothing, because Replace is called on it.
		s += name & " " & value.Replace(ChrW(0), " "c) & vbCrLf
	End Sub

End Module
