<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FtpSiteDialog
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FtpSiteDialog))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NameTextBox = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ShowPasswordCheckBox = New System.Windows.Forms.CheckBox()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.UserNameTextBox = New System.Windows.Forms.TextBox()
        Me.OtherCredentialsRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DefaultCredentialsRadioButton = New System.Windows.Forms.RadioButton()
        Me.InsecureCertsCheckBox = New System.Windows.Forms.CheckBox()
        Me.PortNumber = New System.Windows.Forms.NumericUpDown()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.HostTextBox = New System.Windows.Forms.TextBox()
        Me.PassiveCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.TimeoutTextBox = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.UseSSLCheckBox = New System.Windows.Forms.CheckBox()
        Me.ConfigureCertsLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ListingStyleUnixRadioButton = New System.Windows.Forms.RadioButton()
        Me.ListingStyleMsDosRadioButton = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PortNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimeoutTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name:"
        '
        'NameTextBox
        '
        Me.NameTextBox.Location = New System.Drawing.Point(67, 14)
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(271, 20)
        Me.NameTextBox.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ShowPasswordCheckBox)
        Me.GroupBox1.Controls.Add(Me.PasswordTextBox)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.UserNameTextBox)
        Me.GroupBox1.Controls.Add(Me.OtherCredentialsRadioButton)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.DefaultCredentialsRadioButton)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 227)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(324, 147)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Authentication mode:"
        '
        'ShowPasswordCheckBox
        '
        Me.ShowPasswordCheckBox.AutoSize = True
        Me.ShowPasswordCheckBox.Enabled = False
        Me.ShowPasswordCheckBox.Location = New System.Drawing.Point(99, 121)
        Me.ShowPasswordCheckBox.Name = "ShowPasswordCheckBox"
        Me.ShowPasswordCheckBox.Size = New System.Drawing.Size(121, 17)
        Me.ShowPasswordCheckBox.TabIndex = 22
        Me.ShowPasswordCheckBox.Text = "Show password text"
        Me.ShowPasswordCheckBox.UseVisualStyleBackColor = True
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Enabled = False
        Me.PasswordTextBox.Location = New System.Drawing.Point(99, 95)
        Me.PasswordTextBox.Name = "PasswordTextBox"
        Me.PasswordTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTextBox.Size = New System.Drawing.Size(207, 20)
        Me.PasswordTextBox.TabIndex = 21
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(32, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Password:"
        '
        'UserNameTextBox
        '
        Me.UserNameTextBox.Enabled = False
        Me.UserNameTextBox.Location = New System.Drawing.Point(99, 69)
        Me.UserNameTextBox.Name = "UserNameTextBox"
        Me.UserNameTextBox.Size = New System.Drawing.Size(207, 20)
        Me.UserNameTextBox.TabIndex = 19
        '
        'OtherCredentialsRadioButton
        '
        Me.OtherCredentialsRadioButton.AutoSize = True
        Me.OtherCredentialsRadioButton.Location = New System.Drawing.Point(17, 42)
        Me.OtherCredentialsRadioButton.Name = "OtherCredentialsRadioButton"
        Me.OtherCredentialsRadioButton.Size = New System.Drawing.Size(130, 17)
        Me.OtherCredentialsRadioButton.TabIndex = 17
        Me.OtherCredentialsRadioButton.Text = "Use these credentials:"
        Me.OtherCredentialsRadioButton.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(32, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "User name:"
        '
        'DefaultCredentialsRadioButton
        '
        Me.DefaultCredentialsRadioButton.AutoSize = True
        Me.DefaultCredentialsRadioButton.Checked = True
        Me.DefaultCredentialsRadioButton.Location = New System.Drawing.Point(17, 19)
        Me.DefaultCredentialsRadioButton.Name = "DefaultCredentialsRadioButton"
        Me.DefaultCredentialsRadioButton.Size = New System.Drawing.Size(149, 17)
        Me.DefaultCredentialsRadioButton.TabIndex = 15
        Me.DefaultCredentialsRadioButton.TabStop = True
        Me.DefaultCredentialsRadioButton.Text = "Use default authentication"
        Me.DefaultCredentialsRadioButton.UseVisualStyleBackColor = True
        '
        'InsecureCertsCheckBox
        '
        Me.InsecureCertsCheckBox.AutoSize = True
        Me.InsecureCertsCheckBox.Enabled = False
        Me.InsecureCertsCheckBox.Location = New System.Drawing.Point(17, 42)
        Me.InsecureCertsCheckBox.Name = "InsecureCertsCheckBox"
        Me.InsecureCertsCheckBox.Size = New System.Drawing.Size(148, 17)
        Me.InsecureCertsCheckBox.TabIndex = 12
        Me.InsecureCertsCheckBox.Text = "Allow insecure certificates"
        Me.InsecureCertsCheckBox.UseVisualStyleBackColor = True
        '
        'PortNumber
        '
        Me.PortNumber.Location = New System.Drawing.Point(67, 66)
        Me.PortNumber.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.PortNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PortNumber.Name = "PortNumber"
        Me.PortNumber.Size = New System.Drawing.Size(59, 20)
        Me.PortNumber.TabIndex = 7
        Me.PortNumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CloseButton
        '
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Location = New System.Drawing.Point(264, 465)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 26
        Me.CloseButton.Text = "Cancel"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Host:"
        '
        'HostTextBox
        '
        Me.HostTextBox.Location = New System.Drawing.Point(67, 40)
        Me.HostTextBox.Name = "HostTextBox"
        Me.HostTextBox.Size = New System.Drawing.Size(245, 20)
        Me.HostTextBox.TabIndex = 5
        '
        'PassiveCheckBox
        '
        Me.PassiveCheckBox.AutoSize = True
        Me.PassiveCheckBox.Location = New System.Drawing.Point(15, 121)
        Me.PassiveCheckBox.Name = "PassiveCheckBox"
        Me.PassiveCheckBox.Size = New System.Drawing.Size(136, 17)
        Me.PassiveCheckBox.TabIndex = 9
        Me.PassiveCheckBox.Text = "Use FTP passive mode"
        Me.PassiveCheckBox.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Port:"
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(183, 465)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 27
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'TimeoutTextBox
        '
        Me.TimeoutTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TimeoutTextBox.Location = New System.Drawing.Point(67, 92)
        Me.TimeoutTextBox.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.TimeoutTextBox.Minimum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.TimeoutTextBox.Name = "TimeoutTextBox"
        Me.TimeoutTextBox.Size = New System.Drawing.Size(180, 20)
        Me.TimeoutTextBox.TabIndex = 8
        Me.TimeoutTextBox.Value = New Decimal(New Integer() {100000, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(253, 94)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(20, 13)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "ms"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 94)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 13)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Timeout:"
        '
        'UseSSLCheckBox
        '
        Me.UseSSLCheckBox.AutoSize = True
        Me.UseSSLCheckBox.Location = New System.Drawing.Point(17, 19)
        Me.UseSSLCheckBox.Name = "UseSSLCheckBox"
        Me.UseSSLCheckBox.Size = New System.Drawing.Size(68, 17)
        Me.UseSSLCheckBox.TabIndex = 11
        Me.UseSSLCheckBox.Text = "Use SSL"
        Me.UseSSLCheckBox.UseVisualStyleBackColor = True
        '
        'ConfigureCertsLinkLabel
        '
        Me.ConfigureCertsLinkLabel.AutoSize = True
        Me.ConfigureCertsLinkLabel.Enabled = False
        Me.ConfigureCertsLinkLabel.Location = New System.Drawing.Point(171, 43)
        Me.ConfigureCertsLinkLabel.Name = "ConfigureCertsLinkLabel"
        Me.ConfigureCertsLinkLabel.Size = New System.Drawing.Size(61, 13)
        Me.ConfigureCertsLinkLabel.TabIndex = 13
        Me.ConfigureCertsLinkLabel.TabStop = True
        Me.ConfigureCertsLinkLabel.Text = "Configure..."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.InsecureCertsCheckBox)
        Me.GroupBox2.Controls.Add(Me.ConfigureCertsLinkLabel)
        Me.GroupBox2.Controls.Add(Me.UseSSLCheckBox)
        Me.GroupBox2.Location = New System.Drawing.Point(14, 153)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(324, 68)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "SSL Configuration:"
        '
        'Label6
        '
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.Location = New System.Drawing.Point(318, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(20, 20)
        Me.Label6.TabIndex = 29
        Me.ToolTip.SetToolTip(Me.Label6, "Enter the URL or IP address of the FTP site.   " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Do not include the 'ftp:' prefix, user credent" & _
                "ials, or the port number.")
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ListingStyleUnixRadioButton)
        Me.GroupBox3.Controls.Add(Me.ListingStyleMsDosRadioButton)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 381)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(323, 68)
        Me.GroupBox3.TabIndex = 23
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "FTP Directory Listing Style:"
        '
        'ListingStyleUnixRadioButton
        '
        Me.ListingStyleUnixRadioButton.AutoSize = True
        Me.ListingStyleUnixRadioButton.Location = New System.Drawing.Point(17, 42)
        Me.ListingStyleUnixRadioButton.Name = "ListingStyleUnixRadioButton"
        Me.ListingStyleUnixRadioButton.Size = New System.Drawing.Size(51, 17)
        Me.ListingStyleUnixRadioButton.TabIndex = 25
        Me.ListingStyleUnixRadioButton.Text = "UNIX"
        Me.ListingStyleUnixRadioButton.UseVisualStyleBackColor = True
        '
        'ListingStyleMsDosRadioButton
        '
        Me.ListingStyleMsDosRadioButton.AutoSize = True
        Me.ListingStyleMsDosRadioButton.Checked = True
        Me.ListingStyleMsDosRadioButton.Location = New System.Drawing.Point(17, 19)
        Me.ListingStyleMsDosRadioButton.Name = "ListingStyleMsDosRadioButton"
        Me.ListingStyleMsDosRadioButton.Size = New System.Drawing.Size(67, 17)
        Me.ListingStyleMsDosRadioButton.TabIndex = 24
        Me.ListingStyleMsDosRadioButton.TabStop = True
        Me.ListingStyleMsDosRadioButton.Text = "MS-DOS"
        Me.ListingStyleMsDosRadioButton.UseVisualStyleBackColor = True
        '
        'FtpSiteDialog
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(357, 500)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TimeoutTextBox)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.PassiveCheckBox)
        Me.Controls.Add(Me.HostTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.PortNumber)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NameTextBox)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(371, 388)
        Me.Name = "FtpSiteDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New FTP Service"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PortNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimeoutTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents UserNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OtherCredentialsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DefaultCredentialsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents InsecureCertsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PortNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents HostTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PassiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents TimeoutTextBox As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents UseSSLCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ConfigureCertsLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents ShowPasswordCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ListingStyleUnixRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ListingStyleMsDosRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
