Imports System.Windows.Forms
Imports FtpExport
Imports Laserfiche.UI.EditPanel

Public Class ExportOptionsControlTests

    ''' <summary>
    ''' The panel as the designer shows it for a step: defaults for a new step (nothing written back
    ''' while loading), a stored value loaded into the fields, and each change stored in the step.
    ''' </summary>
    <Fact>
    Public Sub PanelLoadsAndStoresTheStepsExportOptions()
        ' boxes spans the whole test, so the last assertion proves that loading, reloading and
        ' every edit raise no message box.
        Using boxes As New MessageBoxes(), panel As New ExportOptionsControl()
            Dim proxy As New Global.FtpExport.FtpExport.FtpExport.FtpExportActivityProxy()
            ' panel.Controls(name) looks only at direct children, unlike a recursive Find. These
            ' controls must therefore sit directly on the panel, or the cast gets Nothing.
            Dim format As ComboBox = CType(panel.Controls("FormatComboBox"), ComboBox)
            Dim annotations As CheckBox = CType(panel.Controls("AnnotationsCheckBox"), CheckBox)
            Dim stickyNotes As CheckBox = CType(panel.Controls("StickyNotesCheckBox"), CheckBox)
            Dim redactions As CheckBox = CType(panel.Controls("RedactionsCheckBox"), CheckBox)
            Dim rotation As ComboBox = CType(panel.Controls("RotationComboBox"), ComboBox)
            Dim scale As NumericUpDown = CType(panel.Controls("ScaleNumericUpDown"), NumericUpDown)

            panel.Context = New EditPanelContext(proxy, "ExportOptions")
            ' Context and NotifyPanelShown together load a new step with an empty ExportOptions.
            ' The fields then show defaults, and ExportOptions must stay "" afterwards, so loading
            ' writes nothing back.
            panel.NotifyPanelShown()
            Assert.Equal("TIFF-LZW (color/grayscale)", format.SelectedItem)
            Assert.Equal("No rotation", rotation.SelectedItem)
            Assert.Equal(10000D, scale.Value)
            Assert.Equal("", proxy.ExportOptions)

            ' Assigning the step's property and calling NotifyPanelShown again reloads the fields.
            ' Only IncludeStickyNotes is set here, so the other two check boxes are expected to be
            ' cleared.
            proxy.ExportOptions = ObjectSerializer.Serialize(New ExportOptions With {.Format = "PNG (color/grayscale)", .IncludeStickyNotes = True, .ImageRotation = "180 degrees", .ImageScale = 5000})
            panel.NotifyPanelShown()
            Assert.Equal("PNG (color/grayscale)", format.SelectedItem)
            Assert.Equal({False, True, False}, {annotations.Checked, stickyNotes.Checked, redactions.Checked})
            Assert.Equal("180 degrees", rotation.SelectedItem)
            Assert.Equal(5000D, scale.Value)

            ' Each edit below is expected to be stored at once. The step is read back right after
            ' the edits, with no further event or save call between them.
            format.SelectedItem = "Electronic Document"
            annotations.Checked = True
            stickyNotes.Checked = False
            redactions.Checked = True
            rotation.SelectedItem = "270 degrees"
            scale.Value = 20000
            Dim stored As ExportOptions = ObjectSerializer.Deserialize(Of ExportOptions)(CStr(proxy.ExportOptions))
            Assert.Equal("Electronic Document", stored.Format)
            Assert.Equal({True, False, True}, {stored.IncludeAnnotations, stored.IncludeStickyNotes, stored.BlackoutRedactions})
            Assert.Equal("270 degrees", stored.ImageRotation)
            ' The NumericUpDown holds a Decimal (20000), and the stored ImageScale is expected to
            ' equal it as a whole number.
            Assert.Equal(20000, stored.ImageScale)
            Assert.Empty(boxes.Shown)
        End Using
    End Sub

End Class
