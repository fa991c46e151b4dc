' Edits an FTP destination setting in an activity edit panel. The panel's Value holds a serialized
' FtpDestination, which is deserialized into the local _destination. Path, filename and
' path-option controls are filled from it. Each user change is written back by serializing the
' whole object into Value again. UpdatePanel runs when the context changes or the panel is shown,
' and it holds _availableForEdit false while loading so change handlers don't save half-filled
' controls.
Imports System.ComponentModel

Imports Laserfiche.Workflow.Activities.Custom
Imports Laserfiche.UI.EditPanel
Imports Laserfiche.UI

Public Class DestinationOptionsControl
    Inherits EditPanelControlBase
    Private _destination As FtpDestination
    ''' <summary>
    ''' Guard flag: false while UpdatePanel fills the controls, so ValueChanged and Click handlers
    ''' skip SaveValue until loading has finished.
    ''' </summary>
    Private _availableForEdit As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Converts the Selected Site value to FtpSite object
    ''' </summary>
    ''' <value>FtpSite - Returns the Site object</value>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Protected Overloads ReadOnly Property SelectedSite() As FtpSite
        Get
            ' The site is kept on the activity proxy as a serialized string and is read again on
            ' every access. The cast throws if Context.Instance is another type.
            Dim siteSerialize As String = CStr(CType(Context.Instance, Global.FtpExport.FtpExport.FtpExport.FtpExportActivityProxy).FtpSite)
            Return ObjectSerializer.Deserialize(Of FtpSite)(siteSerialize)
        End Get
    End Property
#End Region

#Region "Methods"
    Protected Overrides Sub OnContextChanged()
        UpdatePanel()
    End Sub

    Public Overrides Sub NotifyPanelShown()
        UpdatePanel()
    End Sub

    ''' <summary>
    ''' Save any changes when values change in a text box
    ''' </summary>
    Private Sub TextBox_ValueChanged(sender As Object, e As Laserfiche.ComponentModel.PropertyValueChangedEventArgs) Handles FilenameTextBox.ValueChanged, PathTextbox.ValueChanged

        If _availableForEdit = True Then
            SaveValue()
        End If

    End Sub

    Private Sub PathTextbox_Validated(sender As Object, e As EventArgs) Handles PathTextbox.Validated

        ' Normalizes the path. For example, "out/daily" first becomes "out\daily" and then
        ' "\out\daily". An empty or null path becomes "\".
        If Convert.ToString(PathTextbox.Value).Contains("/") Then
            PathTextbox.Value = Convert.ToString(PathTextbox.Value).Replace("/", "\")
        End If

        If (Not Convert.ToString(PathTextbox.Value).StartsWith("\")) Then
            PathTextbox.Value = "\" & PathTextbox.Value
        End If

    End Sub

    ''' <summary>
    ''' Save the path selection when the radio button is clicked
    ''' </summary>
    Private Sub CreateRadioButton_Click(sender As Object, e As EventArgs) Handles CreateRadioButton.Click, CreateAndWarnRadioButton.Click, ReportPathErrorRadioButton.Click

        ' Same guard as the text boxes, so a click while the panel is loading isn't saved.
        If _availableForEdit = True Then
            SaveValue()

            ''focus from radio button rather to path label
            PathLabel.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Show the LF ftp browse dialog
    ''' </summary>
    Private Sub ExploreButton_Click(sender As Object, e As EventArgs) Handles ExploreButton.Click

        Try
            Dim selectedsite As FtpSite = Me.SelectedSite

            ' A site without a name counts as not configured, and the dialog is not opened.
            If String.IsNullOrEmpty(selectedsite.Name) Then
                LfMessageBox.Show("There is no FTP site selected and configured.", "Error", LfMessageBoxConfiguration.Ok)
                Exit Sub
            End If

            Using dialog As New FtpBrowserDialog(selectedsite, _destination)
                ' If the dialog reports the site unavailable, nothing is shown and no message
                ' appears here.
                If dialog.IsSiteAvailable Then
                    dialog.ShowDialog()
                    If dialog.DialogResult = System.Windows.Forms.DialogResult.OK Then
                        ' The folder is read back from _destination, the same object handed to the
                        ' dialog, and then saved.
                        PathTextbox.Value = _destination.FtpFolder
                        SaveValue()
                    End If
                End If
            End Using

        Catch exception As Exception
            ' Any failure, including deserializing the site or the proxy cast, is shown as a
            ' message instead of propagating.
            LfMessageBox.Show(exception.Message, "Error", LfMessageBoxConfiguration.Ok)
        End Try

    End Sub

    ''' <summary>
    ''' Initialize the panel
    ''' </summary>
    Private Sub UpdatePanel()

        If Context Is Nothing Then
            Exit Sub
        End If

        ' Only an FtpExport activity proxy is handled; other instances leave the panel untouched.
        If Not TypeOf Context.Instance Is Global.FtpExport.FtpExport.FtpExport.FtpExportActivityProxy Then
            Exit Sub
        End If

        Me.SuspendLayout()

        Try
            ' Create a local copy of the state.
            _destination = ObjectSerializer.Deserialize(Of FtpDestination)(CStr(Me.Value))

            ' Saving is disabled before any control is set, because setting the text box values
            ' raises ValueChanged.
            _availableForEdit = False

            Me.PathTextbox.Context = Context
            Me.PathTextbox.ShowTokenButton = True
            Me.PathTextbox.Value = _destination.FtpFolder

            ' A PathOptions value outside the three cases leaves the radio buttons as they were.
            Select Case _destination.PathOptions
                Case ProjectEnums.PathOptionsEnum.Create
                    CreateRadioButton.Checked = True
                Case ProjectEnums.PathOptionsEnum.CreateWarn
                    CreateAndWarnRadioButton.Checked = True
                Case ProjectEnums.PathOptionsEnum.ReportError
                    ReportPathErrorRadioButton.Checked = True
            End Select

            Me.FilenameTextBox.Context = Context
            Me.FilenameTextBox.ShowTokenButton = True
            Me.FilenameTextBox.Value = _destination.Filename

            ' Reached only if deserializing and filling succeed. After an exception, editing stays
            ' disabled and later changes are not saved.
            _availableForEdit = True

        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.Ok)
        End Try

        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Save the new values to the activity data object.
    ''' </summary>
    Private Sub SaveValue()

        _destination.FtpFolder = CType(PathTextbox.Value, String)

        ' Select Case True takes the first checked button. If none is checked, PathOptions keeps
        ' its previous value.
        Select Case True
            Case CreateRadioButton.Checked
                _destination.PathOptions = ProjectEnums.PathOptionsEnum.Create
            Case CreateAndWarnRadioButton.Checked
                _destination.PathOptions = ProjectEnums.PathOptionsEnum.CreateWarn
            Case ReportPathErrorRadioButton.Checked
                _destination.PathOptions = ProjectEnums.PathOptionsEnum.ReportError
        End Select

        _destination.Filename = CType(FilenameTextBox.Value, String)

        ' Assigning Value is how changes reach the activity. It always carries the complete
        ' serialized destination, not a single field.
        Me.Value = ObjectSerializer.Serialize(_destination)
    End Sub
#End Region

End Class
