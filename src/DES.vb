Imports System.Security.Cryptography

Module DES
	''' <summary>
	''' Encrypts (or decrypts) one 64-bit block with single DES; Data and Key are big-endian.
	''' </summary>
	Public Function DESBlock(ByVal Data As Long, ByVal Key As Long, ByVal Decrypt As Boolean) As Long
		Using Provider As New DESCryptoServiceProvider
			Provider.Mode = CipherMode.ECB
			Provider.Padding = PaddingMode.None
			Dim KeyBytes As Byte() = ToBytes(Key)
			Dim Transform As ICryptoTransform
			If Decrypt Then
				Transform = Provider.CreateDecryptor(KeyBytes, Nothing)
			Else
				Transform = Provider.CreateEncryptor(KeyBytes, Nothing)
			End If
			Using Transform
				Return ToInt64(Transform.TransformFinalBlock(ToBytes(Data), 0, 8))
			End Using
		End Using
	End Function

	''' <summary>
	''' Packs the first eight characters of S into a big-endian Int64, zero-padded on the right.
	''' </summary>
	Public Function StrToInt64(ByVal S As String) As Long
		Dim Bytes(7) As Byte
		For i As Integer = 0 To Math.Min(S.Length, 8) - 1
			Bytes(i) = CByte(AscW(S(i)) And &HFF)
		Next
		Return ToInt64(Bytes)
	End Function

	Private Function ToBytes(ByVal Value As Long) As Byte()
		Dim Bytes(7) As Byte
		For i As Integer = 7 To 0 Step -1
			Bytes(i) = CByte(Value And &HFFL)
			Value >>= 8
		Next
		Return Bytes
	End Function

	Private Function ToInt64(ByVal Bytes As Byte()) As Long
		Dim Value As Long = 0
		For i As Integer = 0 To 7
			Value = (Value << 8) Or Bytes(i)
		Next
		Return Value
	End Function
End Module
