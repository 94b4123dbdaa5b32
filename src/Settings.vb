Imports Microsoft.Win32

''' <summary>
''' The user's settings, kept in the registry beside the forms' state (Software\RACE\eDoc).
''' </summary>
Module Settings
	''' <summary>
	''' The key lives under the current user's hive, so each Windows user keeps their own settings.
	''' </summary>
	Private Const Key As String = "Software\RACE\eDoc\Settings"

	''' <summary>
	''' Opening read-only never creates the key. DefaultValue is returned both when the key does not
	''' exist yet and when the named value is missing from it.
	''' </summary>
	Private Function GetValue(ByVal Name As String, ByVal DefaultValue As Object) As Object
		Using RegistryKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Key)
			If RegistryKey Is Nothing Then
				Return DefaultValue
			End If
			Return RegistryKey.GetValue(Name, DefaultValue)
		End Using
	End Function

	Private Sub SetValue(ByVal Name As String, ByVal Value As Object)
		' CreateSubKey creates the key on the first write, so any setter works before any setting
		' has ever been stored.
		Using RegistryKey As RegistryKey = Registry.CurrentUser.CreateSubKey(Key)
			RegistryKey.SetValue(Name, Value)
		End Using
	End Sub

	Public Function GetUserId() As String
		Return GetValue("UserId", "")
	End Function

	Public Sub SetUserId(ByVal Value As String)
		SetValue("UserId", Value)
	End Sub

	Public Function GetPassword() As String
		Return GetValue("Password", "")
	End Function

	Public Sub SetPassword(ByVal Value As String)
		SetValue("Password", Value)
	End Sub

	Public Function GetPassive() As Boolean
		' With nothing stored this reads as 1, so it is True until a 0 is written. CInt turns the
		' stored integer back into a number before the comparison.
		Return CInt(GetValue("Passive", 1)) <> 0
	End Function

	Public Sub SetPassive(ByVal Value As Boolean)
		' The value is stored as the integer 1 or 0, not a Boolean, which is the form GetPassive
		' reads back.
		SetValue("Passive", If(Value, 1, 0))
	End Sub

	Public Function GetMachineAuthorization() As String
		Return GetValue("MachineAuthorization", "")
	End Function

	Public Sub SetMachineAuthorization(ByVal Value As String)
		SetValue("MachineAuthorization", Value)
	End Sub

	Public Function GetSoftwareAuthorization() As String
		Return GetValue("SoftwareAuthorization", "")
	End Function

	Public Sub SetSoftwareAuthorization(ByVal Value As String)
		SetValue("SoftwareAuthorization", Value)
	End Sub

	''' <summary>
	''' The FTP server that Send Outbox uploads to.
	''' </summary>
	Public Function GetServerAddress() As String
		' This is the fallback when no ServerAddress value is stored. The module has no setter for
		' it, so a different address must be written to the registry by other means.
		Return GetValue("ServerAddress", "ftp.fileserver.example")
	End Function
End Module
