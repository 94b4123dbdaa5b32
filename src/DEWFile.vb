Module DEWFile
	''' <summary>
	''' True when Name cannot be a file name on Windows: it contains one of "*/:<>?\| or its part
	''' before the first dot is a device name (CON, PRN, AUX, NUL, COM1-9, LPT1-9).
	''' </summary>
	Public Function InvalidFilename(ByVal Name As String) As Boolean
		If Name.IndexOfAny("""*/:<>?\|".ToCharArray()) <> -1 Then
			Return True
		End If
		Dim Base As String = Name.Split("."c)(0).Trim().ToUpperInvariant()
		Select Case Base
			Case "CON", "PRN", "AUX", "NUL"
				Return True
		End Select
		Return Base.Length = 4 AndAlso (Base.StartsWith("COM") Or Base.StartsWith("LPT")) AndAlso Base(3) >= "1"c AndAlso Base(3) <= "9"c
	End Function
End Module
