Imports System.IO

''' <summary>
''' Computes the reflected CRC-32 of a stream using a 256-entry table that is built once, when the
''' module initializes. MakeTable runs eight shift-and-XOR steps for each byte value. CRC32Stream
''' reads the stream in 4 KB chunks and folds each byte through the table. It starts from all ones
''' and inverts the result at the end, so an empty stream yields 0.
''' </summary>
Module CRC32
	Private Table As UInteger() = MakeTable()

	Private Function MakeTable() As UInteger()
		Dim T(255) As UInteger
		For n As UInteger = 0 To 255
			Dim c As UInteger = n
			For k As Integer = 0 To 7
				If (c And 1UI) <> 0 Then
					c = &HEDB88320UI Xor (c >> 1)
				Else
					c >>= 1
				End If
			Next
			T(n) = c
		Next
		Return T
	End Function

	''' <summary>
	''' The standard CRC-32 (polynomial EDB88320, reflected) of the stream from its position to its end.
	''' </summary>
	Public Function CRC32Stream(ByVal AStream As Stream) As UInteger
		Dim Crc As UInteger = &HFFFFFFFFUI
		Dim Buffer(4095) As Byte
		Dim Count As Integer = AStream.Read(Buffer, 0, Buffer.Length)
		While Count > 0
			For i As Integer = 0 To Count - 1
				Crc = Table((Crc Xor Buffer(i)) And &HFFUI) Xor (Crc >> 8)
			Next
			Count = AStream.Read(Buffer, 0, Buffer.Length)
		End While
		Return Crc Xor &HFFFFFFFFUI
	End Function
End Module
