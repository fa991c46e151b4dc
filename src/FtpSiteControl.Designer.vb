<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FtpSiteControl
    Inherits Laserfiche.UI.EditPanel.EditPanelControlBase

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FtpSiteControl))
        Me.SiteComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.HostLabel = New System.Windows.Forms.Label()
        Me.AuthenticationLabel = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UseSslLabel = New System.Windows.Forms.Label()
        Me.RefreshButton = New System.Windows.Forms.Button()
        Me.TestLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.UserNameLabel = New System.Windows.Forms.Label()
        Me.UserNameCaptionLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SiteComboBox
        '
        Me.SiteComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SiteComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SiteComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SiteComboBox.FormattingEnabled = True
        Me.SiteComboBox.Items.AddRange(New Object() {"Manage FTP services..."})
        Me.SiteComboBox.Location = New System.Drawing.Point(0, 0)
        Me.SiteComboBox.Name = "SiteComboBox"
        Me.SiteComboBox.Size = New System.Drawing.Size(174, 21)
        Me.SiteComboBox.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Host:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(0, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Authentication:"
        '
        'HostLabel
        '
        Me.HostLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HostLabel.AutoEllipsis = True
        Me.HostLabel.Location = New System.Drawing.Point(84, 24)
        Me.HostLabel.Name = "HostLabel"
        Me.HostLabel.Size = New System.Drawing.Size(115, 13)
        Me.HostLabel.TabIndex = 3
        Me.HostLabel.Text = "<Not specified>"
        '
        'AuthenticationLabel
        '
        Me.AuthenticationLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AuthenticationLabel.AutoEllipsis = True
        Me.AuthenticationLabel.Location = New System.Drawing.Point(84, 56)
        Me.AuthenticationLabel.Name = "AuthenticationLabel"
        Me.AuthenticationLabel.Size = New System.Drawing.Size(115, 13)
        Me.AuthenticationLabel.TabIndex = 4
        Me.AuthenticationLabel.Text = "<Not specified>"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(0, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Use SSL:"
        '
        'UseSslLabel
        '
        Me.UseSslLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UseSslLabel.AutoEllipsis = True
        Me.UseSslLabel.Location = New System.Drawing.Point(84, 40)
        Me.UseSslLabel.Name = "UseSslLabel"
        Me.UseSslLabel.Size = New System.Drawing.Size(115, 13)
        Me.UseSslLabel.TabIndex = 7
        Me.UseSslLabel.Text = "<Not specified>"
        '
        'RefreshButton
        '
        Me.RefreshButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RefreshButton.BackgroundImage = CType(resources.GetObject("RefreshButton.BackgroundImage"), System.Drawing.Image)
        Me.RefreshButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.RefreshButton.Location = New System.Drawing.Point(180, 0)
        Me.RefreshButton.Name = "RefreshButton"
        Me.RefreshButton.Size = New System.Drawing.Size(23, 23)
        Me.RefreshButton.TabIndex = 2
        Me.RefreshButton.UseVisualStyleBackColor = True
        '
        'TestLinkLabel
        '
        Me.TestLinkLabel.AutoSize = True
        Me.TestLinkLabel.Location = New System.Drawing.Point(0, 94)
        Me.TestLinkLabel.Name = "TestLinkLabel"
        Me.TestLinkLabel.Size = New System.Drawing.Size(97, 13)
        Me.TestLinkLabel.TabIndex = 4
        Me.TestLinkLabel.TabStop = True
        Me.TestLinkLabel.Text = "Test FTP access..."
        '
        'UserNameLabel
        '
        Me.UserNameLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserNameLabel.AutoEllipsis = True
        Me.UserNameLabel.Location = New System.Drawing.Point(84, 72)
        Me.UserNameLabel.Name = "UserNameLabel"
        Me.UserNameLabel.Size = New System.Drawing.Size(115, 13)
        Me.UserNameLabel.TabIndex = 26
        Me.UserNameLabel.Text = "<Not specified>"
        '
        'UserNameCaptionLabel
        '
        Me.UserNameCaptionLabel.AutoSize = True
        Me.UserNameCaptionLabel.Location = New System.Drawing.Point(0, 72)
        Me.UserNameCaptionLabel.Name = "UserNameCaptionLabel"
        Me.UserNameCaptionLabel.Size = New System.Drawing.Size(61, 13)
        Me.UserNameCaptionLabel.TabIndex = 25
        Me.UserNameCaptionLabel.Text = "User name:"
        '
        'FtpSiteControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.UserNameLabel)
        Me.Controls.Add(Me.UserNameCaptionLabel)
        Me.Controls.Add(Me.TestLinkLabel)
        Me.Controls.Add(Me.RefreshButton)
        Me.Controls.Add(Me.UseSslLabel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.AuthenticationLabel)
        Me.Controls.Add(Me.HostLabel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SiteComboBox)
        Me.Name = "FtpSiteControl"
        Me.Size = New System.Drawing.Size(205, 108)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SiteComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents HostLabel As System.Windows.Forms.Label
    Friend WithEvents AuthenticationLabel As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UseSslLabel As System.Windows.Forms.Label
    Friend WithEvents RefreshButton As System.Windows.Forms.Button
    Friend WithEvents TestLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents UserNameLabel As System.Windows.Forms.Label
    Friend WithEvents UserNameCaptionLabel As System.Windows.Forms.Label

End Class
