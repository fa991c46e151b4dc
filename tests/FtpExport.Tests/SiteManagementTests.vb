Imports System.Reflection
Imports System.Windows.Forms
Imports FtpExport
Imports Laserfiche.UI.EditPanel

''' <summary>
''' Jobs 4 to 6: the FTP site panel, managing the saved sites and the SSL exceptions, used as a
''' person would; FtpSites.xml (beside the dll's folder) is put back as it was after each test.
''' </summary>
Public Class SiteManagementTests
    Implements IDisposable

    ''' <summary>
    ''' The plug-in's CodeBase is turned into a local path, and the file is looked for in the parent
    ''' of the dll's folder. For example, a dll in X\bin gives X\FtpSites.xml.
    ''' </summary>
    Private ReadOnly _sitesFile As String = Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(New Uri(GetType(FtpSite).Assembly.CodeBase).LocalPath)), "FtpSites.xml")
    ''' <summary>
    ''' Stays Nothing when no file existed, which tells Dispose to delete the file rather than
    ''' restore it.
    ''' </summary>
    Private ReadOnly _savedFile As Byte()
    ''' <summary>
    ''' Creating this swaps in the message box responder for the whole test; Dispose removes it.
    ''' </summary>
    Private ReadOnly _boxes As New MessageBoxes()
    Private ReadOnly _forms As New List(Of Form)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor and Dispose bracket every
    ''' test.
    ''' </summary>
    Public Sub New()
        If File.Exists(_sitesFile) Then _savedFile = File.ReadAllBytes(_sitesFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Forms go first, while the responder is still in place, then the file is put back.
        _forms.ForEach(Sub(f) f.Dispose())
        _boxes.Dispose()
        If _savedFile Is Nothing Then File.Delete(_sitesFile) Else File.WriteAllBytes(_sitesFile, _savedFile)
    End Sub

#Region "helpers"

    ''' <summary>Writes the site list file through the plug-in and returns what the panel reads back.</summary>
    Private Function SaveSites(ByVal ParamArray sites As FtpSite()) As FtpSiteCollection
        ' The sites are written with the plug-in's own serializer. The file is then read back, so
        ' callers get fresh objects as the panel would see them, not the ones passed in.
        Dim collection As New FtpSiteCollection()
        For Each site As FtpSite In sites
            collection.Add(site)
        Next
        ' WriteToFile takes no path; the assertion after it proves it writes to the file this
        ' class restores.
        ObjectSerializer.WriteToFile(collection)
        Assert.True(File.Exists(_sitesFile))
        Return ObjectSerializer.ReadFromFile(Of FtpSiteCollection)()
    End Function

    ''' <summary>
    ''' Controls that are not forms are hosted in a new Form so they get handles and layout when
    ''' shown. Every form is kept for disposal.
    ''' </summary>
    Private Function Shown(Of T As Control)(ByVal control As T) As T
        Dim form As Form = TryCast(control, Form)
        If form Is Nothing Then
            form = New Form()
            form.Controls.Add(control)
        End If
        _forms.Add(form)
        form.Show()
        Return control
    End Function

    ''' <summary>The panel of a step's FtpSite as the designer shows it.</summary>
    Private Function ShowPanel(ByVal proxy As Global.FtpExport.FtpExport.FtpExport.FtpExportActivityProxy) As FtpSiteControl
        ' The context ties the panel to the proxy's "FtpSite" property. The panel's list is then
        ' read once NotifyPanelShown has run, as the designer would call it.
        Dim panel As FtpSiteControl = Shown(New FtpSiteControl With {.Context = New EditPanelContext(proxy, "FtpSite")})
        panel.NotifyPanelShown()
        Return panel
    End Function

    Private Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        ' Single fails the test when the name matches no control or more than one.
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Sub Click(ByVal parent As Control, ByVal name As String)
        Find(Of Button)(parent, name).PerformClick()
    End Sub

    ''' <summary>Types into, sets or ticks the named controls: name, value, name, value...</summary>
    Private Shared Sub Fill(ByVal parent As Control, ByVal ParamArray pairs As Object())
        ' Names and values alternate, so pairs must have even length. The control is held as
        ' Object so Value, Checked and Text bind late.
        For i As Integer = 0 To pairs.Length - 1 Step 2
            Dim control As Object = Find(Of Control)(parent, pairs(i))
            If TypeOf control Is NumericUpDown Then
                control.Value = pairs(i + 1)
            ElseIf TypeOf control Is CheckBox OrElse TypeOf control Is RadioButton Then
                control.Checked = pairs(i + 1)
            Else
                control.Text = pairs(i + 1)
            End If
        Next
    End Sub

    ''' <summary>Clicks a link label by calling its handler, as LinkLabel has no PerformClick.</summary>
    Private Shared Sub ClickLink(ByVal owner As Control, ByVal handler As String)
        ' The handler must be a non-public instance method declared on the owner's runtime type.
        ' It is called as (sender, e) with the owner as sender and Nothing as e.
        owner.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(owner, {owner, Nothing})
    End Sub

    ''' <summary>
    ''' Runs open, which shows a modal dialog of type T, and acts on that dialog in place of a person,
    ''' one step a timer tick; steps left when the dialog has closed are not run.
    ''' </summary>
    Private Shared Sub OnDialog(Of T As Form)(ByVal open As Action, ByVal ParamArray steps As Action(Of T)())
        ' A Windows Forms timer ticks on the UI thread while the modal dialog runs its own message
        ' loop. Ticks before the dialog is visible do nothing. Each step runs with the timer
        ' stopped, so a slow step or one that opens another dialog is not re-entered. The timer is
        ' restarted only while steps remain. After the last step the dialog is closed if still
        ' visible, so open returns.
        Dim failure As Exception = Nothing
        Dim done As Integer = 0
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                Dim dialog As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                If dialog Is Nothing Then Return
                timer.Stop()
                Try
                    steps(done)(dialog)
                    done += 1
                Catch ex As Exception
                    failure = ex
                    done = steps.Length
                End Try
                If done < steps.Length Then
                    timer.Start()
                ElseIf dialog.Visible Then
                    dialog.Close()
                End If
            End Sub
        timer.Start()
        ' Blocks until the modal dialog closes; the steps run from timer ticks meanwhile.
        open()
        timer.Dispose()
        ' The step's failure surfaces on the test thread only after the dialog has closed.
        If failure IsNot Nothing Then Throw failure
    End Sub

#End Region

    <Fact>
    Public Sub PanelListsSavedSitesShowsTheChosenOneStoresItInTheStepAndTestsIt()
        Using server As New FtpServer("alice", "secret")
            Dim plain As New FtpSite With {.Name = "Plain", .Host = "ftp.example.test", .UseSSL = True}
            SaveSites(plain, server.Site("Mine", "alice", "secret"))
            Dim proxy As New Global.FtpExport.FtpExport.FtpExport.FtpExportActivityProxy()
            Dim panel As FtpSiteControl = ShowPanel(proxy)
            Dim combo As ComboBox = Find(Of ComboBox)(panel, "SiteComboBox")
            ' Hidden labels read as "-", so the user name label shows as "-" for a site without
            ' credentials.
            Dim details As Func(Of String()) = Function() {"HostLabel", "UseSslLabel", "AuthenticationLabel", "UserNameLabel"}.Select(Function(n) If(Find(Of Label)(panel, n).Visible, Find(Of Label)(panel, n).Text, "-")).ToArray()
            ' The combo lists saved sites in file order, then the manage entry.
            Assert.Equal({"Plain", "Mine", "Manage FTP sites..."}, combo.Items.Cast(Of String)())

            ' Selecting a site refreshes the labels and stores that site, serialized, in the
            ' step's FtpSite property.
            combo.SelectedItem = "Plain"
            Assert.Equal({"ftp.example.test", "True", "Default", "-"}, details())
            combo.SelectedItem = "Mine"
            Assert.Equal({"127.0.0.1", "False", "Use Credentials", "alice"}, details())
            Assert.Equal("Mine", ObjectSerializer.Deserialize(Of FtpSite)(proxy.FtpSite).Name)

            ' The link tests the selected site against the live server and reports with one
            ' message box.
            ClickLink(panel, "TestLinkLabel_LinkClicked")
            Assert.Equal({"FTP site 'Mine' is available."}, _boxes.Shown)

            ' Another panel on the same step shows its site; Refresh reads the file again.
            Assert.Equal("Mine", Find(Of ComboBox)(ShowPanel(proxy), "SiteComboBox").SelectedItem)
            ' The file is rewritten with a third site. Refresh re-reads it and keeps "Mine"
            ' selected.
            SaveSites(plain, server.Site("Mine", "alice", "secret"), New FtpSite With {.Name = "Third"})
            Click(panel, "RefreshButton")
            Assert.Equal({"Plain", "Mine", "Third", "Manage FTP sites..."}, combo.Items.Cast(Of String)())
            Assert.Equal("Mine", combo.SelectedItem)
        End Using
    End Sub

    ''' <summary>
    ''' "Manage FTP sites..." opens the sites dialog; OK takes the chosen site, Cancel keeps the
    ''' step's site unless it was removed or never saved.
    ''' </summary>
    <Theory>
    <InlineData("Mine", False, "Other", "Other")>
    <InlineData("Mine", False, Nothing, "Mine")>
    <InlineData("Mine", True, Nothing, "")>
    <InlineData("Unsaved", False, Nothing, "")>
    Public Sub ManageEntryOpensTheSitesDialogAndAppliesItsOutcome(ByVal held As String, ByVal removeHeld As Boolean, ByVal chosen As String, ByVal expected As String)
        SaveSites(New FtpSite With {.Name = "Mine", .Host = "mine.test"}, New FtpSite With {.Name = "Other", .Host = "other.test"})
        ' The held copy has host held.test while the saved Mine has mine.test. The expected host
        ' label is mine.test, so the panel shows the saved site, not the step's copy.
        Dim proxy As New Global.FtpExport.FtpExport.FtpExport.FtpExportActivityProxy With {.FtpSite = ObjectSerializer.Serialize(New FtpSite With {.Name = held, .Host = "held.test"})}
        Dim panel As FtpSiteControl = ShowPanel(proxy)
        Dim combo As ComboBox = Find(Of ComboBox)(panel, "SiteComboBox")

        ' Choosing the manage entry opens the sites dialog modally; OnDialog drives it and returns
        ' when it closes.
        OnDialog(Of FtpSitesDialog)(Sub() combo.SelectedItem = "Manage FTP sites...",
            Sub(dialog)
                Dim list As ListBox = Find(Of ListBox)(dialog, "SitesListBox")
                ' The dialog preselects the held site only when a saved site has its name.
                Assert.Equal(If(held = "Mine", "Mine", Nothing), list.SelectedItem)
                If removeHeld Then Click(dialog, "RemoveButton")
                If chosen Is Nothing Then
                    Click(dialog, "CloseButton")
                Else
                    list.SelectedItem = chosen
                    Click(dialog, "OkButton")
                End If
            End Sub)

        Assert.Equal(expected, ObjectSerializer.Deserialize(Of FtpSite)(proxy.FtpSite).Name)
        ' A cleared step shows "<Not specified>" as host. Otherwise the host is the lower-cased
        ' name plus ".test", e.g. "Other" gives other.test.
        Assert.Equal(If(expected = "", "<Not specified>", expected.ToLower() & ".test"), Find(Of Label)(panel, "HostLabel").Text)
        Assert.Equal(If(removeHeld, {"Other", "Manage FTP sites..."}, {"Mine", "Other", "Manage FTP sites..."}), combo.Items.Cast(Of String)())
        Assert.Empty(_boxes.Shown)
    End Sub

    <Fact>
    Public Sub SitesDialogAddsEditsAndRemovesSitesInTheSiteListFile()
        Dim collection As FtpSiteCollection = SaveSites(New FtpSite With {.Name = "Old", .Host = "old.test"})
        ' The sites dialog is shown non-modally with "Old" selected, and the site dialogs it opens
        ' are driven by OnDialog.
        Dim dialog As FtpSitesDialog = Shown(New FtpSitesDialog("Old", collection))
        Dim list As ListBox = Find(Of ListBox)(dialog, "SitesListBox")

        ' Add opens the site dialog modally; every field is filled, then OK.
        OnDialog(Of FtpSiteDialog)(Sub() Click(dialog, "AddButton"),
            Sub(site)
                Fill(site, "NameTextBox", "New", "HostTextBox", "new.test", "PortNumber", 2121, "TimeoutTextBox", 5000,
                     "UseSSLCheckBox", True, "InsecureCertsCheckBox", True, "PassiveCheckBox", True, "OtherCredentialsRadioButton", True,
                     "UserNameTextBox", "bob", "PasswordTextBox", "pw", "ListingStyleUnixRadioButton", True)
                Click(site, "OkButton")
            End Sub)
        ' The new site is already in the file, read before the sites dialog is closed, so Add
        ' saves at once.
        Dim saved As FtpSite = ObjectSerializer.ReadFromFile(Of FtpSiteCollection)()("New")
        Assert.Equal({"Old", "New"}, list.Items.Cast(Of String)())
        Assert.Equal("New", list.SelectedItem)
        ' Compared as strings, so the enums read as their names, e.g. Credentials and UNIX.
        Assert.Equal({"new.test", "2121", "5000", "True", "True", "True", "Credentials", "UNIX"},
                     {saved.Host, saved.Port, saved.Timeout, saved.UseSSL, saved.AllowInsecureCertificates, saved.PassiveMode, saved.AuthenticationMode, saved.DirectoryListingStyle}.Select(Function(v) v.ToString()))
        ' The stored user name is not the plain UTF-16 bytes of "bob"; DecryptData gives the text
        ' back.
        Assert.NotEqual(Text.Encoding.Unicode.GetBytes("bob"), saved.UserName)
        Assert.Equal({"bob", "pw"}, {Encryption.DecryptData(saved.UserName), Encryption.DecryptData(saved.Password)})

        Dim seen As New List(Of Object)
        ' Edit works on "New", which stays selected after the add.
        OnDialog(Of FtpSiteDialog)(Sub() Click(dialog, "EditButton"),
            Sub(site)
                Dim password As TextBox = Find(Of TextBox)(site, "PasswordTextBox")
                ' On edit the name box is disabled, the credentials appear decrypted, and the
                ' password is masked with '*'.
                seen.AddRange({Find(Of TextBox)(site, "NameTextBox").Enabled, Find(Of TextBox)(site, "UserNameTextBox").Text, password.Text, password.PasswordChar})
                ' Ticking show-password sets PasswordChar to ChrW(0), which shows the text.
                Fill(site, "ShowPasswordCheckBox", True, "HostTextBox", "changed.test")
                seen.Add(password.PasswordChar)
                Click(site, "OkButton")
            End Sub)
        Assert.Equal(New Object() {False, "bob", "pw", "*"c, ChrW(0)}, seen)
        Assert.Equal("changed.test", ObjectSerializer.ReadFromFile(Of FtpSiteCollection)()("New").Host)

        list.SelectedItem = "Old"
        ' Remove also writes the file straight away.
        Click(dialog, "RemoveButton")
        Assert.Equal({"New"}, ObjectSerializer.ReadFromFile(Of FtpSiteCollection)().Cast(Of FtpSite).Select(Function(s) s.Name))
        list.SelectedItem = "New"
        Click(dialog, "OkButton")
        Assert.Equal("New", dialog.SelectedSiteName)
    End Sub

    <Theory>
    <InlineData("", "The site name cannot be empty.")>
    <InlineData("OLD", "The site name must be unique.")>
    Public Sub SiteDialogRefusesAnEmptyOrTakenNameAndStaysOpen(ByVal name As String, ByVal message As String)
        Dim collection As FtpSiteCollection = SaveSites(New FtpSite With {.Name = "Old", .Host = "old.test"})
        Dim stayedOpen As Boolean = False
        Using dialog As New FtpSiteDialog(True, "", collection)
            ' The second step runs only if the dialog is still visible after OK, which is what
            ' marks it as having stayed open; OnDialog then closes it.
            OnDialog(Of FtpSiteDialog)(Sub() dialog.ShowDialog(),
                Sub(site)
                    Fill(site, "NameTextBox", name)
                    Click(site, "OkButton")
                End Sub,
                Sub(site) stayedOpen = True)
        End Using
        Assert.Equal({message}, _boxes.Shown)
        Assert.True(stayedOpen)
        ' The refused name leaves the collection as it was.
        Assert.Equal(1, collection.Count)
    End Sub

    <Fact>
    Public Sub SiteNamesMatchWhateverTheirCase()
        Dim collection As FtpSiteCollection = SaveSites(New FtpSite With {.Name = "Old", .Host = "old.test"})
        ' Contains, the name indexer and Remove all match "OLD" to "Old".
        Assert.True(collection.Contains("OLD"))
        Assert.Equal("old.test", collection("OLD").Host)
        collection.Remove("OLD")
        Assert.Equal(0, collection.Count)
    End Sub

    <Fact>
    Public Sub SitesCanBeManagedWhenTheSiteListFileCannotBeRead()
        ' Text that is not XML makes the read fail when the panel loads its sites.
        File.WriteAllText(_sitesFile, "not xml")
        Dim panel As FtpSiteControl = ShowPanel(New Global.FtpExport.FtpExport.FtpExport.FtpExportActivityProxy())
        Dim opened As Boolean = False
        ' The sites dialog still opens, with an empty list, and one error message is shown.
        OnDialog(Of FtpSitesDialog)(Sub() panel.EditProperty(),
            Sub(dialog)
                opened = Find(Of ListBox)(dialog, "SitesListBox").Items.Count = 0
                Click(dialog, "CloseButton")
            End Sub)
        Assert.True(opened)
        Assert.StartsWith("Error deserializing object from file.", _boxes.Shown.Single())
    End Sub

    <Fact>
    Public Sub SslExceptionsFromTheSiteDialogAreHandedBackOnOkOnly()
        Dim collection As FtpSiteCollection = SaveSites(New FtpSite With {.Name = "Old", .Host = "old.test", .UseSSL = True, .AllowInsecureCertificates = True})
        Dim dialog As FtpSiteDialog = Shown(New FtpSiteDialog(False, "Old", collection))
        ' Reads the saved site's exception settings as "allow-all:domain,domain" so each outcome
        ' is one string.
        Dim certificates As Func(Of String) = Function() collection("Old").AllowableCertificates.AllowAllInsecureCertificates & ":" & String.Join(",", collection("Old").AllowableCertificates.CertificateList)
        ' The saved site has SSL and insecure certificates on, and the exceptions link is enabled.
        Assert.True(Find(Of LinkLabel)(dialog, "ConfigureCertsLinkLabel").Enabled)
        ' Builds the same edit for both buttons: choose selected domains, add a.test and b.test,
        ' then remove a.test. Setting the list's Text selects the matching item.
        Dim edit As Func(Of String, Action(Of SslExceptionsDialog)) =
            Function(button) Sub(ssl)
                                 Fill(ssl, "uiSelectedDomainsRadioButton", True, "uiDomainTextBox", "a.test")
                                 Click(ssl, "uiAddDomainButton")
                                 Fill(ssl, "uiDomainTextBox", "b.test")
                                 Click(ssl, "uiAddDomainButton")
                                 Fill(ssl, "uiDomainList", "a.test")
                                 Click(ssl, "uiRemoveDomainButton")
                                 Click(ssl, button)
                             End Sub
        Dim open As Action = Sub() ClickLink(dialog, "ConfigureCertsLink_LinkClicked")

        ' The dialog type for OnDialog is inferred from the step, an Action(Of
        ' SslExceptionsDialog).
        OnDialog(open, edit("uiCancelButton"))
        ' Cancel leaves the site untouched: not all allowed and no domains.
        Assert.Equal("False:", certificates())
        OnDialog(open, edit("uiOkButton"))
        ' OK writes the edit into the site in the collection: b.test alone.
        Assert.Equal("False:b.test", certificates())
        OnDialog(Of SslExceptionsDialog)(open,
            Sub(ssl)
                Fill(ssl, "uiAllDomainsRadioButton", True)
                Click(ssl, "uiOkButton")
            End Sub)
        ' Switching to all domains keeps the b.test entry in the list.
        Assert.Equal("True:b.test", certificates())
    End Sub

End Class
