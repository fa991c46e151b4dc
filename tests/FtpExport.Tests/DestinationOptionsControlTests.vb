Imports System.Reflection
Imports System.Windows.Forms
Imports Laserfiche.Custom.Activities.UI
Imports Laserfiche.UI.EditPanel
Imports Proxy = FtpExport.FtpExport.FtpExport.FtpExportActivityProxy

''' <summary>The destination panel: folder, file name and the missing-folder choice kept in the step.</summary>
Public Class DestinationOptionsControlTests

    ''' <summary>
    ''' Controls.Find with True also searches nested child controls. Single throws when the name
    ''' matches no control or more than one, so a renamed or duplicated control fails the test here.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal panel As Control, ByVal name As String) As T
        Return CType(panel.Controls.Find(name, True).Single(), T)
    End Function

    <Fact>
    Public Sub FolderFileNameAndPathOptionLandInTheStep()
        Dim step1 As New Proxy()
        ' The step starts with a stored destination: folder "\in" and the ReportError choice.
        ' Setting Context below must be enough to load these into the fields, because the asserts
        ' come before any NotifyPanelShown call.
        step1.Destination = FtpExport.ObjectSerializer.Serialize(New FtpExport.FtpDestination("\in", "old") With {.PathOptions = FtpExport.ProjectEnums.PathOptionsEnum.ReportError})
        Using panel As New FtpExport.DestinationOptionsControl()
            panel.Context = New EditPanelContext(step1, "Destination")
            Dim folder As TextboxEditControl = Find(Of TextboxEditControl)(panel, "PathTextbox")
            Assert.Equal("\in", folder.Value)
            Assert.True(Find(Of RadioButton)(panel, "ReportPathErrorRadioButton").Checked)

            folder.Value = "out/%(Name)"
            ' OnValidated is protected, so it is called through reflection, as if the user left
            ' the box. The test expects the stored folder to turn "out/%(Name)" into
            ' "\out\%(Name)": slashes become backslashes, a leading backslash is added, and the
            ' token stays unresolved.
            GetType(Control).GetMethod("OnValidated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(folder, {EventArgs.Empty})
            ' No validation event follows this change, yet the file name is expected in the step.
            ' So the panel must store it as soon as it changes.
            Find(Of TextboxEditControl)(panel, "FilenameTextBox").Value = "%(Name) copy"
            Find(Of RadioButton)(panel, "CreateAndWarnRadioButton").PerformClick()
        End Using

        ' The step still holds the serialized destination after the panel is disposed, so the
        ' changes were written to the step and not kept only in the controls.
        Dim saved As FtpExport.FtpDestination = FtpExport.ObjectSerializer.Deserialize(Of FtpExport.FtpDestination)(step1.Destination)
        Assert.Equal("\out\%(Name)", saved.FtpFolder)
        Assert.Equal("%(Name) copy", saved.Filename)
        Assert.Equal(FtpExport.ProjectEnums.PathOptionsEnum.CreateWarn, saved.PathOptions)
    End Sub

    <Fact>
    Public Sub BrowsingWithoutASiteSaysSoAndChangesNothing()
        Dim step1 As New Proxy()
        ' boxes.Shown is expected to list the text of each message box the panel raises during the
        ' Using block.
        Using panel As New FtpExport.DestinationOptionsControl(), boxes As New MessageBoxes()
            panel.Context = New EditPanelContext(step1, "Destination")
            Find(Of Button)(panel, "ExploreButton").PerformClick()
            Assert.Equal({"There is no FTP site selected and configured."}, boxes.Shown)
        End Using
        ' Even though no folder was chosen, the step's Destination deserializes to a destination
        ' whose folder is the empty string.
        Assert.Equal("", FtpExport.ObjectSerializer.Deserialize(Of FtpExport.FtpDestination)(step1.Destination).FtpFolder)
    End Sub

End Class
