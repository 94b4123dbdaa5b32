<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.ListBox = New System.Windows.Forms.ListBox
        Me.Viewer = New AxPDFXCviewAxLib.AxCoPDFXCview
        Me.StartBtn = New System.Windows.Forms.Button
        Me.FinishBtn = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OutboxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SentItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveBtn = New System.Windows.Forms.Button
        Me.DownBtn = New System.Windows.Forms.Button
        Me.DeleteBtn = New System.Windows.Forms.Button
        Me.SendBtn = New System.Windows.Forms.Button
        Me.FTPTextBox = New System.Windows.Forms.TextBox
        Me.FTPProgressBar = New System.Windows.Forms.ProgressBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.LogLabel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.AddBtn = New System.Windows.Forms.Button
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.UpBtn = New System.Windows.Forms.Button
        Me.PrintStatusLabel = New System.Windows.Forms.Label
        CType(Me.Viewer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListBox
        '
        Me.ListBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListBox.FormattingEnabled = True
        Me.ListBox.HorizontalScrollbar = True
        Me.ListBox.Location = New System.Drawing.Point(12, 171)
        Me.ListBox.Name = "ListBox"
        Me.ListBox.Size = New System.Drawing.Size(172, 173)
        Me.ListBox.TabIndex = 10
        '
        'Viewer
        '
        Me.Viewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Viewer.Enabled = True
        Me.Viewer.Location = New System.Drawing.Point(190, 27)
        Me.Viewer.Name = "Viewer"
        Me.Viewer.OcxState = CType(resources.GetObject("Viewer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Viewer.Size = New System.Drawing.Size(428, 452)
        Me.Viewer.TabIndex = 15
        '
        'StartBtn
        '
        Me.StartBtn.Location = New System.Drawing.Point(12, 27)
        Me.StartBtn.Name = "StartBtn"
        Me.StartBtn.Size = New System.Drawing.Size(75, 23)
        Me.StartBtn.TabIndex = 1
        Me.StartBtn.Text = "Start"
        Me.StartBtn.UseVisualStyleBackColor = True
        '
        'FinishBtn
        '
        Me.FinishBtn.Location = New System.Drawing.Point(12, 56)
        Me.FinishBtn.Name = "FinishBtn"
        Me.FinishBtn.Size = New System.Drawing.Size(75, 23)
        Me.FinishBtn.TabIndex = 3
        Me.FinishBtn.Text = "Finish"
        Me.FinishBtn.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(630, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OutboxToolStripMenuItem, Me.SentItemsToolStripMenuItem, Me.ToolStripMenuItem1, Me.SettingsToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ViewToolStripMenuItem.Text = "&View"
        '
        'OutboxToolStripMenuItem
        '
        Me.OutboxToolStripMenuItem.Name = "OutboxToolStripMenuItem"
        Me.OutboxToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.OutboxToolStripMenuItem.Text = "&Outbox"
        '
        'SentItemsToolStripMenuItem
        '
        Me.SentItemsToolStripMenuItem.Name = "SentItemsToolStripMenuItem"
        Me.SentItemsToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.SentItemsToolStripMenuItem.Text = "&Sent Items"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(126, 6)
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.SettingsToolStripMenuItem.Text = "Se&ttings"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'SaveBtn
        '
        Me.SaveBtn.Location = New System.Drawing.Point(93, 27)
        Me.SaveBtn.Name = "SaveBtn"
        Me.SaveBtn.Size = New System.Drawing.Size(91, 23)
        Me.SaveBtn.TabIndex = 2
        Me.SaveBtn.Text = "Save to Outbox"
        Me.SaveBtn.UseVisualStyleBackColor = True
        '
        'DownBtn
        '
        Me.DownBtn.Image = My.Resources.Resources.ArrowDown
        Me.DownBtn.Location = New System.Drawing.Point(98, 107)
        Me.DownBtn.Name = "DownBtn"
        Me.DownBtn.Size = New System.Drawing.Size(28, 23)
        Me.DownBtn.TabIndex = 8
        Me.DownBtn.UseVisualStyleBackColor = True
        '
        'DeleteBtn
        '
        Me.DeleteBtn.Location = New System.Drawing.Point(12, 107)
        Me.DeleteBtn.Name = "DeleteBtn"
        Me.DeleteBtn.Size = New System.Drawing.Size(46, 23)
        Me.DeleteBtn.TabIndex = 6
        Me.DeleteBtn.Text = "Delete"
        Me.DeleteBtn.UseVisualStyleBackColor = True
        '
        'SendBtn
        '
        Me.SendBtn.Location = New System.Drawing.Point(93, 56)
        Me.SendBtn.Name = "SendBtn"
        Me.SendBtn.Size = New System.Drawing.Size(91, 23)
        Me.SendBtn.TabIndex = 4
        Me.SendBtn.Text = "Send Outbox"
        Me.SendBtn.UseVisualStyleBackColor = True
        '
        'FTPTextBox
        '
        Me.FTPTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FTPTextBox.Location = New System.Drawing.Point(12, 363)
        Me.FTPTextBox.Multiline = True
        Me.FTPTextBox.Name = "FTPTextBox"
        Me.FTPTextBox.ReadOnly = True
        Me.FTPTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.FTPTextBox.Size = New System.Drawing.Size(172, 74)
        Me.FTPTextBox.TabIndex = 12
        '
        'FTPProgressBar
        '
        Me.FTPProgressBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FTPProgressBar.Location = New System.Drawing.Point(12, 456)
        Me.FTPProgressBar.Name = "FTPProgressBar"
        Me.FTPProgressBar.Size = New System.Drawing.Size(172, 23)
        Me.FTPProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.FTPProgressBar.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 440)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(107, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Current File Progress:"
        '
        'LogLabel
        '
        Me.LogLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LogLabel.AutoSize = True
        Me.LogLabel.Location = New System.Drawing.Point(9, 347)
        Me.LogLabel.Name = "LogLabel"
        Me.LogLabel.Size = New System.Drawing.Size(53, 13)
        Me.LogLabel.TabIndex = 11
        Me.LogLabel.Text = "Send Log"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 91)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Document Parts"
        '
        'AddBtn
        '
        Me.AddBtn.Location = New System.Drawing.Point(132, 107)
        Me.AddBtn.Name = "AddBtn"
        Me.AddBtn.Size = New System.Drawing.Size(46, 23)
        Me.AddBtn.TabIndex = 9
        Me.AddBtn.Text = "Add"
        Me.AddBtn.UseVisualStyleBackColor = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "pdf"
        Me.OpenFileDialog.FileName = "Add File"
        Me.OpenFileDialog.Filter = "PDF files|*.pdf"
        '
        'UpBtn
        '
        Me.UpBtn.Image = My.Resources.Resources.ArrowUp
        Me.UpBtn.Location = New System.Drawing.Point(64, 107)
        Me.UpBtn.Name = "UpBtn"
        Me.UpBtn.Size = New System.Drawing.Size(28, 23)
        Me.UpBtn.TabIndex = 7
        Me.UpBtn.UseVisualStyleBackColor = True
        '
        'PrintStatusLabel
        '
        Me.PrintStatusLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PrintStatusLabel.ForeColor = System.Drawing.Color.Blue
        Me.PrintStatusLabel.Location = New System.Drawing.Point(12, 136)
        Me.PrintStatusLabel.Name = "PrintStatusLabel"
        Me.PrintStatusLabel.Size = New System.Drawing.Size(172, 32)
        Me.PrintStatusLabel.TabIndex = 16
        Me.PrintStatusLabel.Text = "Print Status"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(630, 491)
        Me.Controls.Add(Me.PrintStatusLabel)
        Me.Controls.Add(Me.AddBtn)
        Me.Controls.Add(Me.FTPProgressBar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FTPTextBox)
        Me.Controls.Add(Me.LogLabel)
        Me.Controls.Add(Me.SendBtn)
        Me.Controls.Add(Me.DeleteBtn)
        Me.Controls.Add(Me.DownBtn)
        Me.Controls.Add(Me.UpBtn)
        Me.Controls.Add(Me.SaveBtn)
        Me.Controls.Add(Me.FinishBtn)
        Me.Controls.Add(Me.StartBtn)
        Me.Controls.Add(Me.Viewer)
        Me.Controls.Add(Me.ListBox)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(200, 400)
        Me.Name = "MainForm"
        Me.Text = "eDoc"
        CType(Me.Viewer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListBox As System.Windows.Forms.ListBox
    Friend WithEvents Viewer As AxPDFXCviewAxLib.AxCoPDFXCview
    Friend WithEvents StartBtn As System.Windows.Forms.Button
    Friend WithEvents FinishBtn As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutboxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SentItemsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveBtn As System.Windows.Forms.Button
    Friend WithEvents UpBtn As System.Windows.Forms.Button
    Friend WithEvents DownBtn As System.Windows.Forms.Button
    Friend WithEvents DeleteBtn As System.Windows.Forms.Button
    Friend WithEvents SendBtn As System.Windows.Forms.Button
    Friend WithEvents FTPTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LogLabel As System.Windows.Forms.Label
    Friend WithEvents FTPProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AddBtn As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintStatusLabel As System.Windows.Forms.Label

End Class
