''' <summary>
''' Checks that SettingsForm shows the machine id from DEWProtect.MachineId, and that OK writes the
''' user id, password, passive flag and software authorization into Settings. A second form then
''' opens with the stored user id, and Cancel leaves that value unchanged.
''' </summary>
Public Class SettingsFormTests
    <Fact>
    Public Sub OKStoresTheValuesAndCancelKeepsThem()
        ' Starts from a value other than carol, so the later check shows that OK stored it.
        Settings.SetUserId("before")
        Dim Form As New SettingsForm
        Form.Show()
        Assert.Equal(DEWProtect.MachineId(), Find(Of TextBox)(Form, "MachineIdTextBox").Text)
        Find(Of TextBox)(Form, "UserIdTextBox").Text = "carol"
        Find(Of TextBox)(Form, "PasswordTextBox").Text = "pw"
        Find(Of CheckBox)(Form, "PassiveCheckBox").Checked = False
        Find(Of TextBox)(Form, "SoftwareAuthorizationTextBox").Text = "1234"
        Click(Form, "OKBtn")
        Form.Dispose()
        Assert.Equal("carol", Settings.GetUserId())
        Assert.Equal("pw", Settings.GetPassword())
        Assert.False(Settings.GetPassive())
        Assert.Equal("1234", Settings.GetSoftwareAuthorization())

        Form = New SettingsForm
        Form.Show()
        Assert.Equal("carol", Find(Of TextBox)(Form, "UserIdTextBox").Text)
        Find(Of TextBox)(Form, "UserIdTextBox").Text = "dave"
        Click(Form, "CancelBtn")
        Form.Dispose()
        Assert.Equal("carol", Settings.GetUserId())
    End Sub
End Class
