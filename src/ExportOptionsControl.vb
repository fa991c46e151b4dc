Imports Laserfiche.UI.EditPanel
Imports Laserfiche.UI

Public Class ExportOptionsControl
    Inherits EditPanelControlBase
    ''' <summary>
    ''' Local copy deserialized from Value. SaveValue changes it and serializes the whole object
    ''' back to Value.
    ''' </summary>
    Private _exportOptions As ExportOptions
    Private _availableForEdit As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Methods"
    Protected Overrides Sub OnContextChanged()
        UpdatePanel()
    End Sub

    ''' <summary>
    ''' Reloaded each time the panel is shown, so it reflects the stored value.
    ''' </summary>
    Public Overrides Sub NotifyPanelShown()
        UpdatePanel()
    End Sub

    ''' <summary>
    ''' Save any changes when a field changes
    ''' </summary>
    Private Sub Field_Changed(sender As Object, e As EventArgs) Handles FormatComboBox.SelectedIndexChanged, AnnotationsCheckBox.CheckedChanged, StickyNotesCheckBox.CheckedChanged, RedactionsCheckBox.CheckedChanged, RotationComboBox.SelectedIndexChanged, ScaleNumericUpDown.ValueChanged

        If _availableForEdit = True Then
            SaveValue()
        End If

    End Sub

    ''' <summary>
    ''' Initialize the panel
    ''' </summary>
    Private Sub UpdatePanel()

        If Context Is Nothing Then
            Exit Sub
        End If

        ' The panel is left unchanged when the context belongs to another kind of activity.
        If Not TypeOf Context.Instance Is Global.FtpExport.FtpExport.FtpExport.FtpExportActivityProxy Then
            Exit Sub
        End If

        Me.SuspendLayout()

        Try
            ' Create a local copy of the state; an empty value gives the defaults of a new step.
            _exportOptions = ObjectSerializer.Deserialize(Of ExportOptions)(CStr(Me.Value))

            ' Saving is off while fields are loaded, so change events raised by these assignments
            ' do not write half-loaded options back to Value.
            _availableForEdit = False

            ' A string that is not in a list leaves that list's current selection unchanged.
            Me.FormatComboBox.SelectedItem = _exportOptions.Format
            Me.AnnotationsCheckBox.Checked = _exportOptions.IncludeAnnotations
            Me.StickyNotesCheckBox.Checked = _exportOptions.IncludeStickyNotes
            Me.RedactionsCheckBox.Checked = _exportOptions.BlackoutRedactions
            Me.RotationComboBox.SelectedItem = _exportOptions.ImageRotation
            Me.ScaleNumericUpDown.Value = _exportOptions.ImageScale

            _availableForEdit = True

        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.OK)
        End Try

        ' Reached after a caught exception too, so layout is always resumed.
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Save the new values to the activity data object.
    ''' </summary>
    Private Sub SaveValue()

        ' A list with nothing selected keeps the loaded string.
        If FormatComboBox.SelectedItem IsNot Nothing Then
            _exportOptions.Format = CStr(FormatComboBox.SelectedItem)
        End If

        _exportOptions.IncludeAnnotations = AnnotationsCheckBox.Checked
        _exportOptions.IncludeStickyNotes = StickyNotesCheckBox.Checked
        _exportOptions.BlackoutRedactions = RedactionsCheckBox.Checked

        If RotationComboBox.SelectedItem IsNot Nothing Then
            _exportOptions.ImageRotation = CStr(RotationComboBox.SelectedItem)
        End If

        _exportOptions.ImageScale = CInt(ScaleNumericUpDown.Value)

        Me.Value = ObjectSerializer.Serialize(_exportOptions)
    End Sub
#End Region

End Class
