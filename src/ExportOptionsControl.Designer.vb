<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportOptionsControl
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
        Me.FormatLabel = New System.Windows.Forms.Label()
        Me.FormatComboBox = New System.Windows.Forms.ComboBox()
        Me.AnnotationsCheckBox = New System.Windows.Forms.CheckBox()
        Me.StickyNotesCheckBox = New System.Windows.Forms.CheckBox()
        Me.RedactionsCheckBox = New System.Windows.Forms.CheckBox()
        Me.RotationLabel = New System.Windows.Forms.Label()
        Me.RotationComboBox = New System.Windows.Forms.ComboBox()
        Me.ScaleLabel = New System.Windows.Forms.Label()
        Me.ScaleNumericUpDown = New System.Windows.Forms.NumericUpDown()
        CType(Me.ScaleNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FormatLabel
        '
        Me.FormatLabel.AutoSize = True
        Me.FormatLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormatLabel.Location = New System.Drawing.Point(0, 0)
        Me.FormatLabel.Name = "FormatLabel"
        Me.FormatLabel.Size = New System.Drawing.Size(47, 13)
        Me.FormatLabel.TabIndex = 0
        Me.FormatLabel.Text = "Format"
        '
        'FormatComboBox
        '
        Me.FormatComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormatComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FormatComboBox.FormattingEnabled = True
        Me.FormatComboBox.Items.AddRange(New Object() {"PDF (color/grayscale)", "TIFF Group IV (B&W only)", "TIFF JPEG (color/grayscale)", "TIFF-LZW (color/grayscale)", "BMP (color/grayscale)", "JPEG (color/grayscale)", "PNG (color/grayscale)", "Text", "Electronic Document"})
        Me.FormatComboBox.Location = New System.Drawing.Point(10, 16)
        Me.FormatComboBox.Name = "FormatComboBox"
        Me.FormatComboBox.Size = New System.Drawing.Size(209, 21)
        Me.FormatComboBox.TabIndex = 1
        '
        'AnnotationsCheckBox
        '
        Me.AnnotationsCheckBox.AutoSize = True
        Me.AnnotationsCheckBox.Location = New System.Drawing.Point(10, 46)
        Me.AnnotationsCheckBox.Name = "AnnotationsCheckBox"
        Me.AnnotationsCheckBox.Size = New System.Drawing.Size(120, 17)
        Me.AnnotationsCheckBox.TabIndex = 2
        Me.AnnotationsCheckBox.Text = "Include annotations"
        Me.AnnotationsCheckBox.UseVisualStyleBackColor = True
        '
        'StickyNotesCheckBox
        '
        Me.StickyNotesCheckBox.AutoSize = True
        Me.StickyNotesCheckBox.Location = New System.Drawing.Point(10, 69)
        Me.StickyNotesCheckBox.Name = "StickyNotesCheckBox"
        Me.StickyNotesCheckBox.Size = New System.Drawing.Size(124, 17)
        Me.StickyNotesCheckBox.TabIndex = 3
        Me.StickyNotesCheckBox.Text = "Include sticky notes"
        Me.StickyNotesCheckBox.UseVisualStyleBackColor = True
        '
        'RedactionsCheckBox
        '
        Me.RedactionsCheckBox.AutoSize = True
        Me.RedactionsCheckBox.Location = New System.Drawing.Point(10, 92)
        Me.RedactionsCheckBox.Name = "RedactionsCheckBox"
        Me.RedactionsCheckBox.Size = New System.Drawing.Size(124, 17)
        Me.RedactionsCheckBox.TabIndex = 4
        Me.RedactionsCheckBox.Text = "Black out redactions"
        Me.RedactionsCheckBox.UseVisualStyleBackColor = True
        '
        'RotationLabel
        '
        Me.RotationLabel.AutoSize = True
        Me.RotationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RotationLabel.Location = New System.Drawing.Point(0, 118)
        Me.RotationLabel.Name = "RotationLabel"
        Me.RotationLabel.Size = New System.Drawing.Size(88, 13)
        Me.RotationLabel.TabIndex = 5
        Me.RotationLabel.Text = "Image rotation"
        '
        'RotationComboBox
        '
        Me.RotationComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RotationComboBox.FormattingEnabled = True
        Me.RotationComboBox.Items.AddRange(New Object() {"No rotation", "90 degrees", "180 degrees", "270 degrees"})
        Me.RotationComboBox.Location = New System.Drawing.Point(10, 134)
        Me.RotationComboBox.Name = "RotationComboBox"
        Me.RotationComboBox.Size = New System.Drawing.Size(209, 21)
        Me.RotationComboBox.TabIndex = 6
        '
        'ScaleLabel
        '
        Me.ScaleLabel.AutoSize = True
        Me.ScaleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScaleLabel.Location = New System.Drawing.Point(0, 164)
        Me.ScaleLabel.Name = "ScaleLabel"
        Me.ScaleLabel.Size = New System.Drawing.Size(160, 13)
        Me.ScaleLabel.TabIndex = 7
        Me.ScaleLabel.Text = "Image scale (10000 = 100%)"
        '
        'ScaleNumericUpDown
        '
        Me.ScaleNumericUpDown.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.ScaleNumericUpDown.Location = New System.Drawing.Point(10, 180)
        Me.ScaleNumericUpDown.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.ScaleNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ScaleNumericUpDown.Name = "ScaleNumericUpDown"
        Me.ScaleNumericUpDown.Size = New System.Drawing.Size(80, 20)
        Me.ScaleNumericUpDown.TabIndex = 8
        Me.ScaleNumericUpDown.Value = New Decimal(New Integer() {10000, 0, 0, 0})
        '
        'ExportOptionsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ScaleNumericUpDown)
        Me.Controls.Add(Me.ScaleLabel)
        Me.Controls.Add(Me.RotationComboBox)
        Me.Controls.Add(Me.RotationLabel)
        Me.Controls.Add(Me.RedactionsCheckBox)
        Me.Controls.Add(Me.StickyNotesCheckBox)
        Me.Controls.Add(Me.AnnotationsCheckBox)
        Me.Controls.Add(Me.FormatComboBox)
        Me.Controls.Add(Me.FormatLabel)
        Me.Name = "ExportOptionsControl"
        Me.Size = New System.Drawing.Size(226, 205)
        CType(Me.ScaleNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FormatLabel As System.Windows.Forms.Label
    Friend WithEvents FormatComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AnnotationsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StickyNotesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents RedactionsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents RotationLabel As System.Windows.Forms.Label
    Friend WithEvents RotationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ScaleLabel As System.Windows.Forms.Label
    Friend WithEvents ScaleNumericUpDown As System.Windows.Forms.NumericUpDown
End Class
