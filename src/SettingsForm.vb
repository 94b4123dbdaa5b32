Public Class SettingsForm

    Private Sub SettingsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        UserIdTextBox.Text = Settings.GetUserId()
        PasswordTextBox.Text = Settings.GetPassword()
        PassiveCheckBox.Checked = Settings.GetPassive()
        ' The Machine Id is what a user quotes to be given the authorization codes.
        MachineIdTextBox.Text = DEWProtect.MachineId()
        MachineAuthorizationTextBox.Text = Settings.GetMachineAuthorization()
        SoftwareAuthorizationTextBox.Text = Settings.GetSoftwareAuthorization()
    End Sub

    ''' <summary>
    ''' OK stores the values for the next start; Cancel leaves the stored ones as they were.
    ''' </summary>
    Private Sub OKBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBtn.Click
        Settings.SetUserId(UserIdTextBox.Text)
        Settings.SetPassword(PasswordTextBox.Text)
        Settings.SetPassive(PassiveCheckBox.Checked)
        Settings.SetMachineAuthorization(MachineAuthorizationTextBox.Text)
        Settings.SetSoftwareAuthorization(SoftwareAuthorizationTextBox.Text)
    End Sub
End Class
