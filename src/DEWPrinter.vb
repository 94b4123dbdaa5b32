Imports System.Management

Module DEWPrinter
	Public Function DeletePrinter(ByVal PrinterName) As Boolean
      ' Backslashes are doubled and quotes escaped for the WQL literal, so a name such as
      ' \\server\printer matches as plain text.
      Dim Cmd As String = "Select * from win32_Printer where Name = '" & CStr(PrinterName).Replace("\", "\\").Replace("'", "\'") & "'"
      Using printers As New System.Management.ManagementObjectSearcher(Cmd), oPrinters As ManagementObjectCollection = printers.Get()
         ' No match gives False; otherwise only the first matching printer is deleted.
         If oPrinters.Count = 0 Then
            Return False
         Else
            Using oPrinter As ManagementObject = oPrinters.Cast(Of ManagementObject)().ElementAtOrDefault(0)
               oPrinter.Delete()
            End Using
            Return True
         End If
      End Using
   End Function
End Module
