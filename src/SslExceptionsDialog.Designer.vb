<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SslExceptionsDialog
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
        Me.uiAllDomainsRadioButton = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.uiRemoveDomainButton = New System.Windows.Forms.Button()
        Me.uiAddDomainButton = New System.Windows.Forms.Button()
        Me.uiDomainTextBox = New System.Windows.Forms.TextBox()
        Me.uiDomainList = New System.Windows.Forms.ListBox()
        Me.uiSelectedDomainsRadioButton = New System.Windows.Forms.RadioButton()
        Me.uiCancelButton = New System.Windows.Forms.Button()
        Me.uiOkButton = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'uiAllDomainsRadioButton
        '
        Me.uiAllDomainsRadioButton.AutoSize = True
        Me.uiAllDomainsRadioButton.Checked = True
        Me.uiAllDomainsRadioButton.Location = New System.Drawing.Point(17, 19)
        Me.uiAllDomainsRadioButton.Name = "uiAllDomainsRadioButton"
        Me.uiAllDomainsRadioButton.Size = New System.Drawing.Size(174, 17)
        Me.uiAllDomainsRadioButton.TabIndex = 1
        Me.uiAllDomainsRadioButton.TabStop = True
        Me.uiAllDomainsRadioButton.Text = "All domains (Not recommended)"
        Me.uiAllDomainsRadioButton.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.uiRemoveDomainButton)
        Me.GroupBox1.Controls.Add(Me.uiAddDomainButton)
        Me.GroupBox1.Controls.Add(Me.uiDomainTextBox)
        Me.GroupBox1.Controls.Add(Me.uiDomainList)
        Me.GroupBox1.Controls.Add(Me.uiSelectedDomainsRadioButton)
        Me.GroupBox1.Controls.Add(Me.uiAllDomainsRadioButton)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(338, 262)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Allow insecure SSL certificates from:"
        '
        'uiRemoveDomainButton
        '
        Me.uiRemoveDomainButton.Enabled = False
        Me.uiRemoveDomainButton.Location = New System.Drawing.Point(274, 98)
        Me.uiRemoveDomainButton.Name = "uiRemoveDomainButton"
        Me.uiRemoveDomainButton.Size = New System.Drawing.Size(58, 23)
        Me.uiRemoveDomainButton.TabIndex = 11
        Me.uiRemoveDomainButton.Text = "Remove"
        Me.uiRemoveDomainButton.UseVisualStyleBackColor = True
        '
        'uiAddDomainButton
        '
        Me.uiAddDomainButton.Enabled = False
        Me.uiAddDomainButton.Location = New System.Drawing.Point(274, 64)
        Me.uiAddDomainButton.Name = "uiAddDomainButton"
        Me.uiAddDomainButton.Size = New System.Drawing.Size(58, 23)
        Me.uiAddDomainButton.TabIndex = 7
        Me.uiAddDomainButton.Text = "Add"
        Me.uiAddDomainButton.UseVisualStyleBackColor = True
        '
        'uiDomainTextBox
        '
        Me.uiDomainTextBox.Enabled = False
        Me.uiDomainTextBox.Location = New System.Drawing.Point(35, 66)
        Me.uiDomainTextBox.Name = "uiDomainTextBox"
        Me.uiDomainTextBox.Size = New System.Drawing.Size(233, 20)
        Me.uiDomainTextBox.TabIndex = 5
        '
        'uiDomainList
        '
        Me.uiDomainList.Enabled = False
        Me.uiDomainList.FormattingEnabled = True
        Me.uiDomainList.Location = New System.Drawing.Point(35, 98)
        Me.uiDomainList.Name = "uiDomainList"
        Me.uiDomainList.Size = New System.Drawing.Size(233, 147)
        Me.uiDomainList.TabIndex = 9
        '
        'uiSelectedDomainsRadioButton
        '
        Me.uiSelectedDomainsRadioButton.AutoSize = True
        Me.uiSelectedDomainsRadioButton.Location = New System.Drawing.Point(17, 42)
        Me.uiSelectedDomainsRadioButton.Name = "uiSelectedDomainsRadioButton"
        Me.uiSelectedDomainsRadioButton.Size = New System.Drawing.Size(100, 17)
        Me.uiSelectedDomainsRadioButton.TabIndex = 3
        Me.uiSelectedDomainsRadioButton.Text = "These domains:"
        Me.uiSelectedDomainsRadioButton.UseVisualStyleBackColor = True
        '
        'uiCancelButton
        '
        Me.uiCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uiCancelButton.Location = New System.Drawing.Point(275, 291)
        Me.uiCancelButton.Name = "uiCancelButton"
        Me.uiCancelButton.Size = New System.Drawing.Size(75, 23)
        Me.uiCancelButton.TabIndex = 13
        Me.uiCancelButton.Text = "Cancel"
        Me.uiCancelButton.UseVisualStyleBackColor = True
        '
        'uiOkButton
        '
        Me.uiOkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.uiOkButton.Location = New System.Drawing.Point(194, 291)
        Me.uiOkButton.Name = "uiOkButton"
        Me.uiOkButton.Size = New System.Drawing.Size(75, 23)
        Me.uiOkButton.TabIndex = 15
        Me.uiOkButton.Text = "OK"
        Me.uiOkButton.UseVisualStyleBackColor = True
        '
        'SslExceptionsDialog
        '
        Me.AcceptButton = Me.uiOkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.uiCancelButton
        Me.ClientSize = New System.Drawing.Size(370, 328)
        Me.Controls.Add(Me.uiOkButton)
        Me.Controls.Add(Me.uiCancelButton)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SslExceptionsDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SSL Exceptions"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents uiAllDomainsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents uiRemoveDomainButton As System.Windows.Forms.Button
    Friend WithEvents uiAddDomainButton As System.Windows.Forms.Button
    Friend WithEvents uiDomainTextBox As System.Windows.Forms.TextBox
    Friend WithEvents uiDomainList As System.Windows.Forms.ListBox
    Friend WithEvents uiSelectedDomainsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents uiCancelButton As System.Windows.Forms.Button
    Friend WithEvents uiOkButton As System.Windows.Forms.Button
End Class
