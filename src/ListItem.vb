''' <summary>
''' A document part in the list: Name is what the list shows, FileName the part's private PDF.
''' </summary>
Public Class ListItem
    Public Name As String
    Public FileName As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal Name As String, ByVal FileName As String)
        Me.Name = Name
        Me.FileName = FileName
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
