''' <summary>
''' Lists the saved FTP sites and adds, edits and removes them; every change is written to the
''' site list file at once.
''' </summary>
Public Class FtpSitesDialog
#Region " Class Members "

    Private _siteCollection As FtpSiteCollection
    Private _selectedSiteName As String

    ''' <summary>
    ''' The site chosen when the dialog closes with OK; until then the site it was opened with.
    ''' </summary>
    Public ReadOnly Property SelectedSiteName() As String
        Get
            Return _selectedSiteName
        End Get
    End Property

#End Region

#Region " Constructors "

    Public Sub New(ByVal siteName As String, ByVal collection As FtpSiteCollection)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _selectedSiteName = siteName
        _siteCollection = collection

    End Sub

#End Region

#Region " Form Handlers "

    Private Sub FtpSitesDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FillList(_selectedSiteName)
    End Sub

    Private Sub SitesListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SitesListBox.SelectedIndexChanged
        Me.EditButton.Enabled = (Me.SitesListBox.SelectedIndex >= 0)
        Me.RemoveButton.Enabled = (Me.SitesListBox.SelectedIndex >= 0)
        Me.OkButton.Enabled = (Me.SitesListBox.SelectedIndex >= 0)
    End Sub

    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
        Using siteDialog As New FtpSiteDialog(True, "", _siteCollection)
            If siteDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ObjectSerializer.WriteToFile(_siteCollection)
                Me.FillList(siteDialog.SelectedSiteName)
            End If
        End Using
    End Sub

    Private Sub EditButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditButton.Click, SitesListBox.DoubleClick
        If Me.SitesListBox.SelectedIndex < 0 Then
            Return
        End If

        Using siteDialog As New FtpSiteDialog(False, Me.SitesListBox.SelectedItem, _siteCollection)
            If siteDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ObjectSerializer.WriteToFile(_siteCollection)
            End If
        End Using
    End Sub

    Private Sub RemoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
        If Me.SitesListBox.SelectedIndex < 0 Then
            Return
        End If

        _siteCollection.Remove(CStr(Me.SitesListBox.SelectedItem))
        ObjectSerializer.WriteToFile(_siteCollection)
        Me.FillList(String.Empty)
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        _selectedSiteName = Me.SitesListBox.SelectedItem
    End Sub

#End Region

#Region " Class Methods "

    ''' <summary>
    ''' Shows the names of the sites in the collection and selects the given one, if listed.
    ''' </summary>
    Private Sub FillList(ByVal siteName As String)
        Me.SitesListBox.Items.Clear()
        For Each site As FtpSite In _siteCollection
            Me.SitesListBox.Items.Add(site.Name)
        Next

        Me.SitesListBox.SelectedIndex = Me.SitesListBox.Items.IndexOf(siteName)
        Me.SitesListBox_SelectedIndexChanged(Me, EventArgs.Empty)
    End Sub

#End Region

End Class
