Imports System.Diagnostics
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Forms
Imports FtpExport

''' <summary>
''' The FTP jobs against pyftpdlib on 127.0.0.1: listing, folder check and creation, upload, Test FTP
''' access, the folder browser; and the listing parser and certificate rules they rest on.
''' </summary>
Public Class FtpSiteTests

    ''' <summary>
    ''' Each row pairs a raw listing line with the type and name expected from it. Both the
    ''' DOS-style layout (date, time, &lt;DIR&gt; or size) and the Unix ls layout are covered.
    ''' Spaces inside a name survive, and so does a double space. The last row expects " lead" with
    ''' its leading space: the name starts one character after the time field "17:37", so any
    ''' further space belongs to the name.
    ''' </summary>
    <Theory>
    <InlineData("12-15-26  05:37PM       <DIR>          docs", True, "docs")>
    <InlineData("12-15-26  05:37PM               1234 a b.txt", False, "a b.txt")>
    <InlineData("drwxr-xr-x   2 user group  4096 Dec 15 17:37 my docs", True, "my docs")>
    <InlineData("-rw-r--r--   1 user group  1234 Dec 15  2025 a  b.txt", False, "a  b.txt")>
    <InlineData("drwxr-xr-x   2 user group  4096 Dec  5 17:37  lead", True, " lead")>
    Public Sub ListingLineGivesTypeAndWholeName(ByVal line As String, ByVal isFolder As Boolean, ByVal name As String)
        ' The second argument is the folder the line was listed from; it does not affect type or
        ' name in these rows.
        Dim entry As New FtpDirectoryEntry(line, "/")
        Assert.Equal(isFolder, entry.FileType = FtpDirectoryEntry.DirectoryEntryTypes.Folder)
        Assert.Equal(name, entry.Filename)
        ' NameOnly is expected to equal Filename here, extension included, e.g. "a b.txt".
        Assert.Equal(name, entry.NameOnly)
    End Sub

    ''' <summary>
    ''' Runs once against a server with a user and once against one started without -u, where the
    ''' site carries no credentials.
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub FoldersAreCheckedCreatedListedAndUploadedTo(ByVal withCredentials As Boolean)
        ' The password is passed either way; FtpServer and FtpServer.Site both ignore it when the
        ' user is Nothing.
        Using server As New FtpServer(If(withCredentials, "joe", Nothing), "s3cret")
            Dim site As FtpSite = server.Site(user:=If(withCredentials, "joe", Nothing), password:="s3cret")
            ' Backslash paths are accepted here, and "/a/f.txt" below uses forward slashes, so
            ' both separators reach the same server folders.
            Assert.True(site.DirectoryExists("\"))
            ' One call creates the nested "\a\b c" although "\a" does not exist yet. A second call
            ' for an existing folder returns False rather than failing.
            Assert.True(site.CreateDirectory("\a\b c"))
            Assert.False(site.CreateDirectory("\a\b c"))
            Assert.True(site.DirectoryExists("\a\b c"))
            Assert.False(site.DirectoryExists("\a\none"))

            Dim results As New ActivityResults()
            Dim local As String = Path.GetTempFileName()
            File.WriteAllText(local, "from a file")
            ' Uploads 5000 zero bytes from memory. Fullname joins the folder and file name, and
            ' the file is checked on disk below at a/b c/x y.pdf.
            site.Upload(New Byte(4999) {}, New FtpDestination("\a\b c", "x y.pdf").Fullname, results)
            site.Upload(local, "/a/f.txt", results)
            ' A missing local file does not throw; it adds one error to results, and the two good
            ' uploads add none.
            site.Upload(local & ".missing", "/a/g.txt", results)
            ' The temp file can go now because both uploads from it have completed.
            File.Delete(local)

            Assert.Equal({"File " & local & ".missing not found"}, results.ErrorList)
            Assert.Equal(5000, New FileInfo(Path.Combine(server.Root, "a", "b c", "x y.pdf")).Length)
            Assert.Equal("from a file", File.ReadAllText(Path.Combine(server.Root, "a", "f.txt")))
            Dim listing As FtpDirectory = site.ListDirectoryDetail("/a")
            ' The listing of /a splits by entry type: the folder "b c" and the file "f.txt".
            Assert.Equal({"b c"}, listing.EnumFolderEntries().Select(Function(e) e.Filename))
            Assert.Equal({"f.txt"}, listing.EnumFileEntries().Select(Function(e) e.Filename))
        End Using
    End Sub

    ''' <summary>
    ''' Each TestConnection call shows exactly one message box, so the three messages are checked by
    ''' index in call order.
    ''' </summary>
    <Fact>
    Public Sub TestConnectionSaysWhetherTheSiteAnswers()
        Using server As New FtpServer("joe", "s3cret"), boxes As New MessageBoxes()
            Assert.True(server.Site(user:="joe", password:="s3cret").TestConnection())
            Dim silent As FtpSite = server.Site(user:="joe", password:="s3cret")
            ' Binding to port 0 takes a free port, and stopping the listener leaves nothing
            ' listening there, so the connection is refused.
            Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            listener.Start()
            silent.Port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
            listener.Stop()
            Assert.False(silent.TestConnection())
            ' TestConnection turns the failure into False and a message, but CreateDirectory lets
            ' the WebException out.
            Assert.Throws(Of Net.WebException)(Function() silent.CreateDirectory("\a"))
            Assert.False(New FtpSite().TestConnection())

            ' "Test site" is the default name given by FtpServer.Site.
            Assert.Equal("FTP site 'Test site' is available.", boxes.Shown(0))
            Assert.StartsWith("Unable to access FTP site 'Test site'.", boxes.Shown(1))
            Assert.Equal("There is no FTP site selected and configured.", boxes.Shown(2))
        End Using
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub BrowserShowsFoldersAndOkSetsTheDestination(ByVal ok As Boolean)
        ' OK is tried with a user and password, Cancel without.
        Using server As New FtpServer(If(ok, "joe", Nothing), "s3cret"), boxes As New MessageBoxes()
            ' Folders are made on disk under the server root. file.txt shows that the tree lists
            ' folders only: the root expands to "a" and "d".
            Directory.CreateDirectory(Path.Combine(server.Root, "a", "b c"))
            Directory.CreateDirectory(Path.Combine(server.Root, "d"))
            File.WriteAllText(Path.Combine(server.Root, "file.txt"), "x")
            Dim destination As New FtpDestination("\old", "n")
            ' The dialog is given the destination object; after the dialog is gone, its FtpFolder
            ' shows whether OK wrote to it.
            Using dialog As New FtpBrowserDialog(server.Site(user:=If(ok, "joe", Nothing), password:="s3cret"), destination)
                ' Show is non-modal, so the test can drive the controls directly.
                dialog.Show()
                Dim tree As TreeView = dialog.Controls.Find("SiteTreeView", True).Single()
                Dim siteNode As TreeNode = tree.Nodes.Cast(Of TreeNode).Single()
                Assert.Equal("Test site", siteNode.Text)
                siteNode.Expand()
                ' Sorted because the server's listing order is not relied on.
                Assert.Equal({"a", "d"}, siteNode.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(t) t))
                Dim folderA As TreeNode = siteNode.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "a")
                folderA.Expand()
                ' Selecting "b c" fills the path box with the backslash form of the folder path.
                tree.SelectedNode = folderA.Nodes.Cast(Of TreeNode).Single()
                Assert.Equal("\a\b c", dialog.Controls.Find("PathTextBox", True).Single().Text)
                dialog.Controls.Find(If(ok, "OkButton", "ExitButton"), True).Cast(Of Button).Single().PerformClick()
                dialog.Close()
            End Using
            Assert.Equal(If(ok, "\a\b c", "\old"), destination.FtpFolder)
            ' Neither OK nor Cancel nor the listing raises a message box.
            Assert.Empty(boxes.Shown)
        End Using
    End Sub

    ''' <summary>
    ''' Rows traced: with insecure certificates off, the certificate is refused even when all are
    ''' allowed. With them on, allowing all accepts it. A listed "LocalHost" accepts the CN
    ''' "localhost", so case is ignored, while a listed "other" refuses it. SslPolicyErrors.None
    ''' accepts whatever the list holds.
    ''' </summary>
    <Theory>
    <InlineData(False, True, "", SslPolicyErrors.RemoteCertificateChainErrors, False)>
    <InlineData(True, True, "", SslPolicyErrors.RemoteCertificateChainErrors, True)>
    <InlineData(True, False, "LocalHost", SslPolicyErrors.RemoteCertificateChainErrors, True)>
    <InlineData(True, False, "other", SslPolicyErrors.RemoteCertificateChainErrors, False)>
    <InlineData(True, False, "other", SslPolicyErrors.None, True)>
    Public Sub InsecureCertificatesFollowTheSiteExceptions(ByVal allowInsecure As Boolean, ByVal allowAll As Boolean, ByVal listed As String, ByVal errors As SslPolicyErrors, ByVal accepted As Boolean)
        Dim site As New FtpSite With {.AllowInsecureCertificates = allowInsecure}
        site.AllowableCertificates.AllowAllInsecureCertificates = allowAll
        site.AllowableCertificates.AddNew(listed)
        ' ValidateServerCertificate reads the site from this shared property, so it must be set
        ' before the call.
        CertificateValidation.SelectedSite = site
        ' Mono's net48 has no CertificateRequest, so openssl makes the self-signed certificate.
        Dim file As String = Path.GetTempFileName()
        ' Makes a self-signed certificate with CN=localhost valid for one day, written as DER; the
        ' private key is thrown away to /dev/null.
        Dim arguments As String = "req -x509 -newkey rsa:2048 -nodes -keyout /dev/null -subj /CN=localhost/O=Test -days 1 -outform DER -out " & file
        Using openssl As Process = Process.Start(New ProcessStartInfo("openssl", arguments) With {.UseShellExecute = False, .RedirectStandardError = True})
            ' Stderr is drained before WaitForExit so a full pipe cannot block openssl.
            openssl.StandardError.ReadToEnd()
            openssl.WaitForExit()
        End Using
        Dim certificate As New X509Certificate(file)
        IO.File.Delete(file)
        ' Sender and chain are Nothing; the result here depends only on the site settings, the
        ' certificate and the errors value.
        Assert.Equal(accepted, CertificateValidation.ValidateServerCertificate(Nothing, certificate, Nothing, errors))
    End Sub

End Class
