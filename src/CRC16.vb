' CRC-16 of the PSN Type 4 format: polynomial 0x1021, most significant bit first, no reflection,
' no final XOR. Numbers are added as the little-endian bytes that the file stores.
Module CRC16

	Dim crc As UInt16

	Friend Sub CRC16_Init(ByVal start As UInt16)
		crc = start
	End Sub

	Friend Sub CRC16_Add_Byte(ByVal b As Byte)
		Dim c As Integer = crc Xor (CInt(b) << 8)
		For i As Integer = 0 To 7
			If (c And &H8000) <> 0 Then
				c = (c << 1) Xor &H1021
			Else
				c = c << 1
			End If
		Next
		crc = CUShort(c And &HFFFF)
	End Sub

	Friend Sub CRC16_Add_ByteArray(ByVal bytes As Byte())
		For Each b As Byte In bytes
			CRC16_Add_Byte(b)
		Next
	End Sub

	Friend Sub CRC16_Add_Int32(ByVal v As Int32)
		CRC16_Add_ByteArray(BitConverter.GetBytes(v))
	End Sub

	Friend Sub CRC16_Add_Int16_Array(ByVal values As Int16())
		Add_ArrayBytes(values)
	End Sub

	Friend Sub CRC16_Add_Int32_Array(ByVal values As Int32())
		Add_ArrayBytes(values)
	End Sub

	Friend Sub CRC16_Add_Single_Array(ByVal values As Single())
		Add_ArrayBytes(values)
	End Sub

	Friend Sub CRC16_Add_Double_Array(ByVal values As Double())
		Add_ArrayBytes(values)
	End Sub

	' The elements' bytes as they lie in memory (little-endian), as the file stores them
	Private Sub Add_ArrayBytes(ByVal values As Array)
		Dim bytes(Buffer.ByteLength(values) - 1) As Byte
		Buffer.BlockCopy(values, 0, bytes, 0, bytes.Length)
		CRC16_Add_ByteArray(bytes)
	End Sub

	Friend Function CRC16_GetCrc() As UInt16
		Return crc
	End Function

End Module
