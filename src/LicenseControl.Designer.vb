<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseControl
    Inherits Laserfiche.UI.EditPanel.EditPanelControlBase

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso componentsField IsNot Nothing Then
                componentsField.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private componentsField As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SetupLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SetupLabel
        '
        Me.SetupLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SetupLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SetupLabel.Location = New System.Drawing.Point(0, 0)
        Me.SetupLabel.Name = "SetupLabel"
        Me.SetupLabel.Size = New System.Drawing.Size(139, 58)
        Me.SetupLabel.TabIndex = 0
        Me.SetupLabel.Text = "Click here for Toolkit activity licensing information"
        Me.SetupLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LicenseControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.SetupLabel)
        Me.Name = "LicenseControl"
        Me.Size = New System.Drawing.Size(139, 58)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents SetupLabel As System.Windows.Forms.Label

End Class
