' Lets the user browse the folders of an FTP site as a tree and choose one as the destination
' folder. The constructor lists the site root once. Only if that listing comes back does it set
' IsSiteAvailable and add a single server node. Each expansion fetches that node's subfolders from
' the server, and selecting a node copies its path into the text box. OK writes the text box value
' into the destination object shared with the caller.
Imports System.Net
Imports Laserfiche.UI

Public Class FtpBrowserDialog
    Private _selectedSite As FtpSite
    Private _destination As FtpDestination
    Private _isReady As Boolean = False
    Public IsSiteAvailable As Boolean = False

    Public Sub New(ByVal site As FtpSite, ByVal destination As FtpDestination)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _selectedSite = site
        _destination = destination
        Cursor.Current = Cursors.WaitCursor
        Dim directoryList As FtpDirectory = Nothing

        ' An empty path lists the root. A Nothing result leaves IsSiteAvailable False and the tree
        ' empty.
        directoryList = _selectedSite.ListDirectoryDetail("")

        If Not directoryList Is Nothing Then
            IsSiteAvailable = True
            'Add New server node
            Dim ftpServer As New TreeNode(_selectedSite.Name, 0, 0)
            ' The empty placeholder child makes the node expandable before its folders are
            ' fetched.
            ftpServer.Nodes.Add("")
            SiteTreeView.Nodes.Add(ftpServer)
            PathTextBox.Text = _destination.FtpFolder
        End If
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub SiteTreeView_AfterExpand(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles SiteTreeView.AfterExpand
        Dim path As String = e.Node.FullPath
        Cursor.Current = Cursors.WaitCursor
        ' FullPath starts with the server node's text, which is stripped off: "Site\in\daily"
        ' becomes "\in\daily", and the server node alone becomes "\".
        If path.Contains("\") Then
            path = path.Substring(path.IndexOf("\"))
        Else
            path = "\"
        End If

        ' Clearing first removes the placeholder and earlier entries, so each expansion lists the
        ' folder again.
        e.Node.Nodes.Clear()
        Try
            Dim directoryList As FtpDirectory

            ' FTP paths use forward slashes, so "\in\daily" is sent as "/in/daily".
            directoryList = _selectedSite.ListDirectoryDetail(path.Replace("\", "/"))

            For Each dir As FtpDirectoryEntry In directoryList.EnumFolderEntries()
                Dim dirNode As New TreeNode(dir.NameOnly, 1, 2)
                dirNode.Nodes.Add("")
                e.Node.Nodes.Add(dirNode)
            Next
        Catch ex As WebException
            ' An FTP failure may carry an FtpWebResponse with the server's status text. The Using
            ' block disposes that response.
            Using resp As FtpWebResponse = TryCast(ex.Response, FtpWebResponse)
                If resp IsNot Nothing Then
                    LfMessageBox.Show("Unable to access folder '" & resp.ResponseUri.ToString() & "'. " & resp.StatusDescription, "Failed", LfMessageBoxConfiguration.Error)
                    resp.Close()
                Else
                    LfMessageBox.Show(ex.Message, "Failed", LfMessageBoxConfiguration.Error)
                End If
            End Using
        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.Error)
        Finally
            Cursor.Current = Cursors.Default
            ServicePointManager.ServerCertificateValidationCallback = Nothing
        End Try
    End Sub

    Private Sub SiteTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles SiteTreeView.AfterSelect
        Dim path As String = e.Node.FullPath

        If path.Contains("\") Then
            path = path.Substring(path.IndexOf("\"))
        Else
            path = "\"
        End If

        PathTextBox.Text = path
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' The caller sees the choice through the shared destination object. Closing the dialog
        ' another way leaves FtpFolder unchanged.
        _destination.FtpFolder = PathTextBox.Text
        Me.Close()
    End Sub
End Class
