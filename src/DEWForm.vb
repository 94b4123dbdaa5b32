Imports Microsoft.Win32.RegistryKey

Module DEWForm
   ''' <summary>
   ''' Joins the form's ProductName and Name into a per-user registry path, so each form of each
   ''' product gets its own FormState subkey that LoadFormState and SaveFormState share.
   ''' </summary>
   Function RegBaseKeyName(ByVal AForm As Windows.Forms.Form) As String
       Return "Software\RACE\" & AForm.ProductName & "\" & AForm.Name & "\FormState"
   End Function

	Sub LoadFormState(ByVal AForm As Windows.Forms.Form)
		Dim Key As String = RegBaseKeyName(AForm)
		Dim WindowRect As New Drawing.Rectangle
		' When the subkey does not exist yet, nothing is read and the form keeps the bounds and
		' state it already has.
		Dim RegistryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Key, True)
		If Not RegistryKey Is Nothing Then
			' Each read falls back to the current value, so a missing entry leaves that edge or
			' size unchanged.
			WindowRect.X = RegistryKey.GetValue("x", AForm.DesktopBounds.X)
			WindowRect.Y = RegistryKey.GetValue("y", AForm.DesktopBounds.Y)
			WindowRect.Width = RegistryKey.GetValue("w", AForm.DesktopBounds.Width)
			WindowRect.Height = RegistryKey.GetValue("h", AForm.DesktopBounds.Height)
			AForm.DesktopBounds = WindowRect
			' The state is applied after the bounds, so a form saved maximized opens maximized and
			' returns to the saved rectangle when restored.
			AForm.WindowState = RegistryKey.GetValue("s", AForm.WindowState)
			RegistryKey.Close()
		End If
	End Sub

	Sub SaveFormState(ByVal AForm As Windows.Forms.Form)
		Dim Key As String = RegBaseKeyName(AForm)
		Dim WindowRect As Drawing.Rectangle
		' While minimized or maximized, DesktopBounds describe that state, so RestoreBounds
		' supplies the normal-size rectangle instead.
		If AForm.WindowState = Windows.Forms.FormWindowState.Normal Then
			WindowRect = AForm.DesktopBounds
		Else
			WindowRect = AForm.RestoreBounds
		End If
		Dim RegistryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Key)
		RegistryKey.SetValue("x", WindowRect.X)
		RegistryKey.SetValue("y", WindowRect.Y)
		RegistryKey.SetValue("w", WindowRect.Width)
		RegistryKey.SetValue("h", WindowRect.Height)
		' The enum is stored as an integer and converted back implicitly in LoadFormState.
		RegistryKey.SetValue("s", CInt(AForm.WindowState))
		RegistryKey.Close()
	End Sub
End Module
