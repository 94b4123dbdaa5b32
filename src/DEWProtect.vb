Imports System.Management
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports Microsoft.Win32.RegistryKey

Module DEWProtect
	''' <summary>
	''' Only the volume serial number returned through lpVolumeSerialNumber is used by MachineId.
	''' </summary>
	Public Declare Auto Function GetVolumeInformation Lib "kernel32.dll" ( _
		  ByVal rootPathName As String, ByVal lpVolumeNameBuffer As StringBuilder, _
		  ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As UInteger, _
		  ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, _
		  ByVal lpFileSystemNameBuffer As StringBuilder, _
		  ByVal nFileSystemNameSize As Integer) _
		  As Boolean

	Public Function MachineId() As String
		Dim VSNBuff As New StringBuilder(256)
		Dim SNBuff As New StringBuilder(256)
		Dim RootDir As String = "c:\"
		Dim VSN As UInteger
		Dim MaxFileNameLen As Integer, SysFlags As Integer
		' Asks for the serial number of the volume at c:\ into VSN.
		Dim retVal As Boolean = GetVolumeInformation(RootDir, VSNBuff, _
			 256, VSN, MaxFileNameLen, SysFlags, SNBuff, 256)

		' Missing values come back as empty strings and add nothing to the hashed text.
		Dim ProductId As String = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion", "ProductId", "")
		Dim RegisteredOwner As String = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion", "RegisteredOwner", "")

		' The serial, product id and owner are written one after another as text, and that text is
		' hashed by CRC32.CRC32Stream.
		Dim MemoryStream As New MemoryStream()
		Dim StreamWriter As New StreamWriter(MemoryStream)
		StreamWriter.Write(VSN.ToString)
		StreamWriter.Write(ProductId)
		StreamWriter.Write(RegisteredOwner)
		StreamWriter.Flush()
		' Rewinds the stream so the hash reads the text from its start rather than from the end
		' left by writing.
		MemoryStream.Position = 0
		MachineId = CRC32.CRC32Stream(MemoryStream).ToString("X1")
	End Function

	Public Function AuthorizationCode(ByVal Code As String, ByVal Key As String) As String
		' Code and Key are each turned into a number by DES.StrToInt64, passed to DES.DESBlock
		' with False, and the result is formatted as uppercase hexadecimal.
		AuthorizationCode = DES.DESBlock(DES.StrToInt64(Code), DES.StrToInt64(Key), False).ToString("X1")
	End Function

	Public Function Authorized(ByVal UserId As String, ByVal MachineAuthorization As String, ByVal SoftwareAuthorization As String) As Boolean
		Dim MemoryStream As New MemoryStream()
		Dim StreamWriter As New StreamWriter(MemoryStream)
		StreamWriter.Write(MachineId)
		StreamWriter.Write(UserId)
		StreamWriter.Flush()
		MemoryStream.Position = 0
		' Both codes must match; the machine code depends only on MachineId, while the software
		' code depends on the hash of MachineId followed by UserId, so changing either breaks it.
		Authorized = (MachineAuthorization = AuthorizationCode(MachineId, "eDoc1.2")) And _
			  (SoftwareAuthorization = AuthorizationCode(CRC32.CRC32Stream(MemoryStream).ToString("X1"), "eDoc1.2"))
	End Function

   ''' <summary>
   ''' Reads the user id and both stored codes from Settings and checks them through the overload
   ''' above.
   ''' </summary>
   Public Function Authorized() As Boolean
      Dim UserId As String = Settings.GetUserId()
      Dim MachineAuthorization As String = Settings.GetMachineAuthorization()
      Dim SoftwareAuthorization As String = Settings.GetSoftwareAuthorization()
      Return Authorized(UserId, MachineAuthorization, SoftwareAuthorization)
   End Function
End Module
