<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UserIdLabel = New System.Windows.Forms.Label
        Me.UserIdTextBox = New System.Windows.Forms.TextBox
        Me.PasswordLabel = New System.Windows.Forms.Label
        Me.PasswordTextBox = New System.Windows.Forms.TextBox
        Me.PassiveCheckBox = New System.Windows.Forms.CheckBox
        Me.MachineIdLabel = New System.Windows.Forms.Label
        Me.MachineIdTextBox = New System.Windows.Forms.TextBox
        Me.MachineAuthorizationLabel = New System.Windows.Forms.Label
        Me.MachineAuthorizationTextBox = New System.Windows.Forms.TextBox
        Me.SoftwareAuthorizationLabel = New System.Windows.Forms.Label
        Me.SoftwareAuthorizationTextBox = New System.Windows.Forms.TextBox
        Me.OKBtn = New System.Windows.Forms.Button
        Me.CancelBtn = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'UserIdLabel
        '
        Me.UserIdLabel.AutoSize = True
        Me.UserIdLabel.Location = New System.Drawing.Point(12, 15)
        Me.UserIdLabel.Name = "UserIdLabel"
        Me.UserIdLabel.Size = New System.Drawing.Size(44, 13)
        Me.UserIdLabel.TabIndex = 0
        Me.UserIdLabel.Text = "User Id:"
        '
        'UserIdTextBox
        '
        Me.UserIdTextBox.Location = New System.Drawing.Point(140, 12)
        Me.UserIdTextBox.Name = "UserIdTextBox"
        Me.UserIdTextBox.Size = New System.Drawing.Size(180, 20)
        Me.UserIdTextBox.TabIndex = 1
        '
        'PasswordLabel
        '
        Me.PasswordLabel.AutoSize = True
        Me.PasswordLabel.Location = New System.Drawing.Point(12, 41)
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.Size = New System.Drawing.Size(56, 13)
        Me.PasswordLabel.TabIndex = 2
        Me.PasswordLabel.Text = "Password:"
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Location = New System.Drawing.Point(140, 38)
        Me.PasswordTextBox.Name = "PasswordTextBox"
        Me.PasswordTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTextBox.Size = New System.Drawing.Size(180, 20)
        Me.PasswordTextBox.TabIndex = 3
        '
        'PassiveCheckBox
        '
        Me.PassiveCheckBox.AutoSize = True
        Me.PassiveCheckBox.Location = New System.Drawing.Point(140, 64)
        Me.PassiveCheckBox.Name = "PassiveCheckBox"
        Me.PassiveCheckBox.Size = New System.Drawing.Size(90, 17)
        Me.PassiveCheckBox.TabIndex = 4
        Me.PassiveCheckBox.Text = "Passive mode"
        Me.PassiveCheckBox.UseVisualStyleBackColor = True
        '
        'MachineIdLabel
        '
        Me.MachineIdLabel.AutoSize = True
        Me.MachineIdLabel.Location = New System.Drawing.Point(12, 93)
        Me.MachineIdLabel.Name = "MachineIdLabel"
        Me.MachineIdLabel.Size = New System.Drawing.Size(62, 13)
        Me.MachineIdLabel.TabIndex = 5
        Me.MachineIdLabel.Text = "Machine Id:"
        '
        'MachineIdTextBox
        '
        Me.MachineIdTextBox.Location = New System.Drawing.Point(140, 90)
        Me.MachineIdTextBox.Name = "MachineIdTextBox"
        Me.MachineIdTextBox.ReadOnly = True
        Me.MachineIdTextBox.Size = New System.Drawing.Size(180, 20)
        Me.MachineIdTextBox.TabIndex = 6
        '
        'MachineAuthorizationLabel
        '
        Me.MachineAuthorizationLabel.AutoSize = True
        Me.MachineAuthorizationLabel.Location = New System.Drawing.Point(12, 119)
        Me.MachineAuthorizationLabel.Name = "MachineAuthorizationLabel"
        Me.MachineAuthorizationLabel.Size = New System.Drawing.Size(116, 13)
        Me.MachineAuthorizationLabel.TabIndex = 7
        Me.MachineAuthorizationLabel.Text = "Machine Authorization:"
        '
        'MachineAuthorizationTextBox
        '
        Me.MachineAuthorizationTextBox.Location = New System.Drawing.Point(140, 116)
        Me.MachineAuthorizationTextBox.Name = "MachineAuthorizationTextBox"
        Me.MachineAuthorizationTextBox.Size = New System.Drawing.Size(180, 20)
        Me.MachineAuthorizationTextBox.TabIndex = 8
        '
        'SoftwareAuthorizationLabel
        '
        Me.SoftwareAuthorizationLabel.AutoSize = True
        Me.SoftwareAuthorizationLabel.Location = New System.Drawing.Point(12, 145)
        Me.SoftwareAuthorizationLabel.Name = "SoftwareAuthorizationLabel"
        Me.SoftwareAuthorizationLabel.Size = New System.Drawing.Size(118, 13)
        Me.SoftwareAuthorizationLabel.TabIndex = 9
        Me.SoftwareAuthorizationLabel.Text = "Software Authorization:"
        '
        'SoftwareAuthorizationTextBox
        '
        Me.SoftwareAuthorizationTextBox.Location = New System.Drawing.Point(140, 142)
        Me.SoftwareAuthorizationTextBox.Name = "SoftwareAuthorizationTextBox"
        Me.SoftwareAuthorizationTextBox.Size = New System.Drawing.Size(180, 20)
        Me.SoftwareAuthorizationTextBox.TabIndex = 10
        '
        'OKBtn
        '
        Me.OKBtn.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBtn.Location = New System.Drawing.Point(164, 176)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Size = New System.Drawing.Size(75, 23)
        Me.OKBtn.TabIndex = 11
        Me.OKBtn.Text = "OK"
        Me.OKBtn.UseVisualStyleBackColor = True
        '
        'CancelBtn
        '
        Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBtn.Location = New System.Drawing.Point(245, 176)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 12
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'SettingsForm
        '
        Me.AcceptButton = Me.OKBtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelBtn
        Me.ClientSize = New System.Drawing.Size(332, 211)
        Me.Controls.Add(Me.UserIdLabel)
        Me.Controls.Add(Me.UserIdTextBox)
        Me.Controls.Add(Me.PasswordLabel)
        Me.Controls.Add(Me.PasswordTextBox)
        Me.Controls.Add(Me.PassiveCheckBox)
        Me.Controls.Add(Me.MachineIdLabel)
        Me.Controls.Add(Me.MachineIdTextBox)
        Me.Controls.Add(Me.MachineAuthorizationLabel)
        Me.Controls.Add(Me.MachineAuthorizationTextBox)
        Me.Controls.Add(Me.SoftwareAuthorizationLabel)
        Me.Controls.Add(Me.SoftwareAuthorizationTextBox)
        Me.Controls.Add(Me.OKBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SettingsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UserIdLabel As System.Windows.Forms.Label
    Friend WithEvents UserIdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PassiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MachineIdLabel As System.Windows.Forms.Label
    Friend WithEvents MachineIdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MachineAuthorizationLabel As System.Windows.Forms.Label
    Friend WithEvents MachineAuthorizationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SoftwareAuthorizationLabel As System.Windows.Forms.Label
    Friend WithEvents SoftwareAuthorizationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OKBtn As System.Windows.Forms.Button
    Friend WithEvents CancelBtn As System.Windows.Forms.Button

End Class
