''' <summary>
''' Puts the application's product name and version into the label when the form loads.
''' </summary>
Public Class AboutForm

    Private Sub AboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ProductLabel.Text = ProductName & " version " & ProductVersion
    End Sub
End Class
