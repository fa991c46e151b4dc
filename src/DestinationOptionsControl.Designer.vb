<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DestinationOptionsControl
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
        Me.FilenameTextBox = New Laserfiche.Custom.Activities.UI.TextboxEditControl()
        Me.PathPanel = New System.Windows.Forms.Panel()
        Me.CreateAndWarnRadioButton = New System.Windows.Forms.RadioButton()
        Me.CreateRadioButton = New System.Windows.Forms.RadioButton()
        Me.PathLabel = New System.Windows.Forms.Label()
        Me.ReportPathErrorRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PathTextbox = New Laserfiche.Custom.Activities.UI.TextboxEditControl()
        Me.ExploreButton = New System.Windows.Forms.Button()
        Me.PathPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'FilenameTextBox
        '
        Me.FilenameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilenameTextBox.BackColor = System.Drawing.Color.Transparent
        Me.FilenameTextBox.Context = Nothing
        Me.FilenameTextBox.IsValid = True
        Me.FilenameTextBox.Location = New System.Drawing.Point(10, 148)
        Me.FilenameTextBox.Margin = New System.Windows.Forms.Padding(0)
        Me.FilenameTextBox.MaxLength = 32767
        Me.FilenameTextBox.Name = "FilenameTextBox"
        Me.FilenameTextBox.Provider = Nothing
        Me.FilenameTextBox.ReadOnly = False
        Me.FilenameTextBox.RightToLeftLayout = False
        Me.FilenameTextBox.ShowTokenButton = False
        Me.FilenameTextBox.Size = New System.Drawing.Size(230, 20)
        Me.FilenameTextBox.SupportsGoToDefinition = False
        Me.FilenameTextBox.TabIndex = 11
        Me.FilenameTextBox.Theme = Nothing
        Me.FilenameTextBox.TypeConverter = Nothing
        Me.FilenameTextBox.UITypeEditor = Nothing
        Me.FilenameTextBox.ValidationMessage = Nothing
        Me.FilenameTextBox.Value = Nothing
        '
        'PathPanel
        '
        Me.PathPanel.Controls.Add(Me.CreateAndWarnRadioButton)
        Me.PathPanel.Controls.Add(Me.CreateRadioButton)
        Me.PathPanel.Controls.Add(Me.PathLabel)
        Me.PathPanel.Controls.Add(Me.ReportPathErrorRadioButton)
        Me.PathPanel.Location = New System.Drawing.Point(10, 39)
        Me.PathPanel.Name = "PathPanel"
        Me.PathPanel.Size = New System.Drawing.Size(183, 81)
        Me.PathPanel.TabIndex = 7
        '
        'CreateAndWarnRadioButton
        '
        Me.CreateAndWarnRadioButton.AutoSize = True
        Me.CreateAndWarnRadioButton.Location = New System.Drawing.Point(10, 39)
        Me.CreateAndWarnRadioButton.Name = "CreateAndWarnRadioButton"
        Me.CreateAndWarnRadioButton.Size = New System.Drawing.Size(164, 17)
        Me.CreateAndWarnRadioButton.TabIndex = 7
        Me.CreateAndWarnRadioButton.TabStop = True
        Me.CreateAndWarnRadioButton.Text = "Create it and report a warning"
        Me.CreateAndWarnRadioButton.UseVisualStyleBackColor = True
        '
        'CreateRadioButton
        '
        Me.CreateRadioButton.AutoSize = True
        Me.CreateRadioButton.Checked = True
        Me.CreateRadioButton.Location = New System.Drawing.Point(10, 16)
        Me.CreateRadioButton.Name = "CreateRadioButton"
        Me.CreateRadioButton.Size = New System.Drawing.Size(64, 17)
        Me.CreateRadioButton.TabIndex = 5
        Me.CreateRadioButton.TabStop = True
        Me.CreateRadioButton.Text = "Create it"
        Me.CreateRadioButton.UseVisualStyleBackColor = True
        '
        'PathLabel
        '
        Me.PathLabel.AutoSize = True
        Me.PathLabel.Location = New System.Drawing.Point(0, 0)
        Me.PathLabel.Name = "PathLabel"
        Me.PathLabel.Size = New System.Drawing.Size(162, 13)
        Me.PathLabel.TabIndex = 14
        Me.PathLabel.Text = "If destination path does not exist:"
        '
        'ReportPathErrorRadioButton
        '
        Me.ReportPathErrorRadioButton.AutoSize = True
        Me.ReportPathErrorRadioButton.Location = New System.Drawing.Point(10, 62)
        Me.ReportPathErrorRadioButton.Name = "ReportPathErrorRadioButton"
        Me.ReportPathErrorRadioButton.Size = New System.Drawing.Size(96, 17)
        Me.ReportPathErrorRadioButton.TabIndex = 9
        Me.ReportPathErrorRadioButton.TabStop = True
        Me.ReportPathErrorRadioButton.Text = "Report an error"
        Me.ReportPathErrorRadioButton.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Path"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 132)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Filename"
        '
        'PathTextbox
        '
        Me.PathTextbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PathTextbox.BackColor = System.Drawing.Color.Transparent
        Me.PathTextbox.Context = Nothing
        Me.PathTextbox.IsValid = True
        Me.PathTextbox.Location = New System.Drawing.Point(10, 16)
        Me.PathTextbox.Margin = New System.Windows.Forms.Padding(0)
        Me.PathTextbox.MaxLength = 32767
        Me.PathTextbox.Name = "PathTextbox"
        Me.PathTextbox.Provider = Nothing
        Me.PathTextbox.ReadOnly = False
        Me.PathTextbox.RightToLeftLayout = False
        Me.PathTextbox.Size = New System.Drawing.Size(209, 20)
        Me.PathTextbox.SupportsGoToDefinition = False
        Me.PathTextbox.TabIndex = 12
        Me.PathTextbox.Theme = Nothing
        Me.PathTextbox.TypeConverter = Nothing
        Me.PathTextbox.UITypeEditor = Nothing
        Me.PathTextbox.ValidationMessage = Nothing
        Me.PathTextbox.Value = Nothing
        '
        'ExploreButton
        '
        Me.ExploreButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExploreButton.AutoEllipsis = True
        Me.ExploreButton.Location = New System.Drawing.Point(200, 16)
        Me.ExploreButton.Name = "ExploreButton"
        Me.ExploreButton.Size = New System.Drawing.Size(20, 20)
        Me.ExploreButton.TabIndex = 3
        Me.ExploreButton.Text = "..."
        Me.ExploreButton.UseVisualStyleBackColor = True
        '
        'DestinationOptionsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ExploreButton)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PathPanel)
        Me.Controls.Add(Me.FilenameTextBox)
        Me.Controls.Add(Me.PathTextbox)
        Me.Name = "DestinationOptionsControl"
        Me.Size = New System.Drawing.Size(226, 173)
        Me.PathPanel.ResumeLayout(False)
        Me.PathPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FilenameTextBox As Laserfiche.Custom.Activities.UI.TextboxEditControl
    Friend WithEvents PathPanel As System.Windows.Forms.Panel
    Friend WithEvents CreateAndWarnRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CreateRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents PathLabel As System.Windows.Forms.Label
    Friend WithEvents ReportPathErrorRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PathTextbox As Laserfiche.Custom.Activities.UI.TextboxEditControl
    Friend WithEvents ExploreButton As System.Windows.Forms.Button
End Class
