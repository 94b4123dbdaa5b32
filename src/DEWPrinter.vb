Imports System.Management

Module DEWPrinter
	Public Function DeletePrinter(ByVal PrinterName) As Boolean
      Dim Cmd As String = "Select * from win32_Printer where Name = '" & CStr(PrinterName).Replace("\", "\\").Replace("'", "\'") & "'"
      Dim printers As New System.Management.ManagementObjectSearcher(Cmd)
      Dim oPrinters As ManagementObjectCollection = printers.Get()
      If oPrinters.Count = 0 Then
         Return False
      Else
         Dim oPrinter As ManagementObject = oPrinters.Cast(Of Object)().ElementAtOrDefault(0)
         oPrinter.Delete()
         Return True
      End If
   End Function
End Module
