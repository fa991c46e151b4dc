' An edit-panel control that lets the user pick an FTP site for the activity being edited, and
' stores that choice as the panel's serialized Value. The site list is read from a file when the
' control loads and when Refresh is clicked. UpdatePanel rebuilds the combo box from that list
' whenever the context changes or the panel is shown, and restores the selection from Value.
' Choosing the trailing "Manage FTP sites..." entry opens the sites dialog. Choosing a site fills
' the detail labels and writes the site back through SaveValue.
Imports Laserfiche.UI

Public Class FtpSiteControl
    Inherits Laserfiche.UI.EditPanel.EditPanelControlBase


    ''' <summary>
    ''' Current site, deserialized from Value in UpdatePanel and serialized back into Value by
    ''' SaveValue whenever it changes.
    ''' </summary>
    Private _selectedSite As FtpSite
    ''' <summary>
    ''' Shared by the combo box, the dialog and the selection handler; when it is Nothing only the
    ''' manage entry is listed, and ShowSitesDialog replaces it with an empty collection.
    ''' </summary>
    Private _siteCollection As FtpSiteCollection
    ''' <summary>
    ''' Cleared while UpdatePanel rebuilds the list, and set again only when the rebuild finishes
    ''' without an exception.
    ''' </summary>
    Private _availableForEdit As Boolean = False


#Region "edit panel"

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        'pick up sites from the local directory
        _siteCollection = ObjectSerializer.ReadFromFile(Of FtpSiteCollection)("", False)

    End Sub

    Protected Overrides Sub OnContextChanged()
        UpdatePanel()
    End Sub

    Public Overrides Sub NotifyPanelShown()
        UpdatePanel()
    End Sub


    Public Overrides Sub EditProperty()
        ShowSitesDialog()
    End Sub


    Private Sub UpdatePanel()
        ' Does nothing unless the panel is bound to an FtpExportActivityProxy instance.
        If (Me.Context IsNot Nothing AndAlso TypeOf Context.Instance Is Global.FtpExport.FtpExport.FtpExport.FtpExportActivityProxy) Then
            Me.SuspendLayout()
            Try
                _selectedSite = ObjectSerializer.Deserialize(Of FtpSite)(Me.Value)
                _availableForEdit = False

                'Populate the site drop down list
                With Me.SiteComboBox.Items
                    .Clear()
                    If Not (IsNothing(_siteCollection)) Then
                        For Each site As FtpSite In _siteCollection
                            .Add(site.Name)
                        Next
                    End If
                    ' The manage entry is always appended last, so the list never empties;
                    ' selecting it opens the dialog instead of choosing a site.
                    .Add("Manage FTP sites...")

                    'set/check the selected site
                    If Me.SiteComboBox.Items.Contains(_selectedSite.Name) Then
                        ' After Clear nothing is selected, so setting the item raises
                        ' SelectedValueChanged, whose handler fills the labels and saves the
                        ' value.
                        Me.SiteComboBox.SelectedItem = _selectedSite.Name
                    Else
                        ' A stored name that isn't in the list, such as the blank name saved after
                        ' a cancelled dialog, leaves placeholder labels and hides the user name
                        ' row.
                        HostLabel.Text = "<Not specified>"
                        AuthenticationLabel.Text = "<Not specified>"
                        UseSslLabel.Text = "<Not specified>"
                        UserNameLabel.Visible = False
                        UserNameCaptionLabel.Visible = False

                    End If
                End With

                _availableForEdit = True

            Catch ex As Exception
                ' Failures such as a Value that won't deserialize are shown to the user, and
                ' layout is still resumed below.
                LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.OK)
            End Try
            Me.ResumeLayout()
        End If
    End Sub

    Private Sub SaveValue()
        Me.Value = ObjectSerializer.Serialize(_selectedSite)
    End Sub

    Protected Sub ShowSitesDialog()
        Try
            If _siteCollection Is Nothing Then _siteCollection = New FtpSiteCollection()
            ' The dialog edits the shared collection directly, so its additions and removals are
            ' what the lookup and UpdatePanel see afterwards.
            Using dialog As New FtpSitesDialog(_selectedSite.Name, _siteCollection)
                If (dialog.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                    'use the selected FTP site
                    _selectedSite = _siteCollection(dialog.SelectedSiteName)
                    SaveValue()
                ElseIf _siteCollection.Count = 0 Or String.IsNullOrEmpty(dialog.SelectedSiteName) Or Not _siteCollection.Contains(_selectedSite.Name) Then
                    'clear the selected site name so that the activity knows it's an invalid site
                    _selectedSite = New FtpSite()
                    ' On cancel, if no sites remain, no name was returned, or the old site was
                    ' removed, a blank FtpSite is saved so the stored value no longer names a
                    ' site.
                    SaveValue()
                End If
            End Using

            ' Rebuilds the list so that changes made in the dialog appear, and reselects the
            ' stored site.
            UpdatePanel()

        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.OK)
        End Try
    End Sub

    Private Sub SiteComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SiteComboBox.SelectedValueChanged
        ' The Return relies on the UpdatePanel call at the end of ShowSitesDialog, which reselects
        ' a site and fires this handler again.
        If (SiteComboBox.SelectedItem = "Manage FTP sites...") Then
            Me.EditProperty()
            'this control should fire again and update the panel
            Return
        End If

        _selectedSite = _siteCollection(SiteComboBox.SelectedItem)
        HostLabel.Text = _selectedSite.Host
        UseSslLabel.Text = IIf(_selectedSite.UseSSL, "True", "False")
        AuthenticationLabel.Text = IIf(_selectedSite.AuthenticationMode = FtpSite.LoginAuthenticationMode.DefaultMode, "Default", "Use Credentials")
        ' The user name is passed through Encryption.DecryptData for display only in credentials
        ' mode; in default mode the label is blanked and hidden.
        UserNameLabel.Text = IIf(_selectedSite.AuthenticationMode = FtpSite.LoginAuthenticationMode.DefaultMode, "", Encryption.DecryptData(_selectedSite.UserName))
        UserNameLabel.Visible = (_selectedSite.AuthenticationMode = FtpSite.LoginAuthenticationMode.Credentials)
        UserNameCaptionLabel.Visible = (_selectedSite.AuthenticationMode = FtpSite.LoginAuthenticationMode.Credentials)
        SaveValue()

    End Sub

    Private Sub ServiceComboBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles SiteComboBox.DrawItem
        ' Index is -1 when there is no item to draw, and this handler skips that case.
        If (e.Index >= 0) Then
            Dim itemBrush As Brush = Brushes.Black
            e.DrawBackground()
            e.Graphics.DrawString(SiteComboBox.Items(e.Index), e.Font, itemBrush, e.Bounds)
            e.DrawFocusRectangle()
        End If
    End Sub

    Private Sub TestLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles TestLinkLabel.LinkClicked
        If (_selectedSite IsNot Nothing) Then
            _selectedSite.TestConnection()
        End If
    End Sub

    Private Sub SiteComboBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles SiteComboBox.DrawItem
        e.DrawBackground()
        ' A negative index means there is no item, so a gray italic prompt is drawn instead.
        If (e.Index >= 0) Then
            'draw the items' names if items exist
            e.Graphics.DrawString(SiteComboBox.Items(e.Index), e.Font, Brushes.Black, e.Bounds)
        Else
            'If nothing is selected, or no item exists, 
            'draw a note in the text box that indicates selection is necessary.
            Using italicFont As New Font(e.Font, FontStyle.Italic)
                e.Graphics.DrawString("Select an FTP site", italicFont, Brushes.Gray, e.Bounds)
            End Using
        End If
        e.DrawFocusRectangle()
    End Sub

    Private Sub RefreshButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshButton.Click
        'pick up sites from the local directory
        _siteCollection = ObjectSerializer.ReadFromFile(Of FtpSiteCollection)("", False)
        UpdatePanel()
    End Sub
#End Region

End Class
