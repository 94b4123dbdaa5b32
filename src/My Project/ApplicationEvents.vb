Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The licence check runs before the main window: an unauthorized machine gets the
        ''' Settings dialog, which shows the Machine Id and takes the codes, and the program ends
        ''' if they still do not authorize it.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            If Not DEWProtect.Authorized() Then
                MsgBox("eDoc is not authorized on this computer.  Enter the authorization codes for this Machine Id in the Settings.")
                Dim frm As New SettingsForm
                frm.ShowDialog()
                If Not DEWProtect.Authorized() Then
                    e.Cancel = True
                End If
            End If
        End Sub
    End Class
End Namespace
