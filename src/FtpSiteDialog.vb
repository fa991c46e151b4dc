' Runs a modal editor for one FTP site entry in a shared FtpSiteCollection, used either to create
' a new site or to change an existing one. The constructor picks the site object, Load copies its
' fields into the controls, and the checkbox and radio handlers keep dependent controls enabled or
' disabled. Pressing OK calls Save, which checks the name for new sites, writes every control back
' to the site and adds it to the collection only when it is new.
Imports Laserfiche.UI

Public Class FtpSiteDialog
#Region " Class Members "

    ''' <summary>
    ''' Starts as a blank site. The constructor replaces it only when editing a name that the
    ''' collection contains.
    ''' </summary>
    Private _selectedSite As New FtpSite
    Private _siteCollection As FtpSiteCollection
    Private _isNewSite As Boolean = False

    Public ReadOnly Property SelectedSiteName() As String
        Get
            Return _selectedSite.Name
        End Get
    End Property

#End Region

#Region " Constructors "

    Public Sub New(ByVal isNewSite As Boolean, ByVal siteName As String, ByVal collection As FtpSiteCollection)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _isNewSite = isNewSite
        _siteCollection = collection

        ' When the name is empty or not found, the blank FtpSite stays. Because the dialog is not
        ' in new-site mode, Save fills it in but never adds it to the collection.
        If Not _isNewSite AndAlso Not String.IsNullOrEmpty(siteName) Then
            If _siteCollection.Contains(siteName) Then
                _selectedSite = _siteCollection(siteName)
            End If
        End If

        Me.Text = IIf(_isNewSite, "New FTP Site", "Edit FTP Site")

    End Sub

#End Region

#Region " Class Methods "

#Region " Form Handlers "

    Private Sub FtpSiteDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.NameTextBox.Text = Me._selectedSite.Name
        Me.HostTextBox.Text = Me._selectedSite.Host
        Me.TimeoutTextBox.Value = Me._selectedSite.Timeout
        ' The same rule applies to the port: it must be between 1 and 65535.
        Me.PortNumber.Value = Me._selectedSite.Port
        Me.UseSSLCheckBox.Checked = Me._selectedSite.UseSSL
        Me.InsecureCertsCheckBox.Checked = Me._selectedSite.AllowInsecureCertificates
        Me.PassiveCheckBox.Checked = Me._selectedSite.PassiveMode

        ' If AuthenticationMode is neither value, both buttons stay unchecked. Save then reads
        ' Default as unchecked and stores Credentials. The listing style works the same way and
        ' falls back to UNIX.
        Me.DefaultCredentialsRadioButton.Checked = (Me._selectedSite.AuthenticationMode = FtpSite.LoginAuthenticationMode.DefaultMode)
        Me.OtherCredentialsRadioButton.Checked = (Me._selectedSite.AuthenticationMode = FtpSite.LoginAuthenticationMode.Credentials)

        Me.ListingStyleMsDosRadioButton.Checked = (Me._selectedSite.DirectoryListingStyle = FtpSite.FtpDirectoryListingStyle.MSDOS)
        Me.ListingStyleUnixRadioButton.Checked = (Me._selectedSite.DirectoryListingStyle = FtpSite.FtpDirectoryListingStyle.UNIX)

        'UN-ENCRYPT THEN SET USERNAME AND PASSWORD
        Me.UserNameTextBox.Text = Encryption.DecryptData(Me._selectedSite.UserName)
        ' The stored user name and password are kept encrypted. They are decrypted only for
        ' display and encrypted again in Save.
        Me.PasswordTextBox.Text = Encryption.DecryptData(Me._selectedSite.Password)

        'SHOW THE DIALOG
        Me.Show()

        If Me._isNewSite Then
            Me.NameTextBox.Enabled = True
            Me.NameTextBox.Focus()
        Else
            ' When editing, the name is locked so the collection lookup name cannot change. Save
            ' still writes .Name back from this unchanged box.
            Me.NameTextBox.Enabled = False
            Me.HostTextBox.Focus()
        End If

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        If Me.Save Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' OkButton has no DialogResult in the designer (under Mono one closes a modal form even
            ' if reset here), so a failed Save leaves the dialog open.
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

    Private Sub NameTextBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NameTextBox.GotFocus
        Me.NameTextBox.SelectAll()
    End Sub

    Private Sub HostTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles HostTextBox.GotFocus
        Me.HostTextBox.SelectAll()
    End Sub

    Private Sub PortNumber_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortNumber.GotFocus
        ' Selects only the digits of the current value. For example, port 21 gives Select(0, 2).
        Me.PortNumber.Select(0, Len(Me.PortNumber.Value.ToString))
    End Sub

#Region " SSL Configuration "

    Private Sub UseSSLCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseSSLCheckBox.CheckedChanged
        Me.InsecureCertsCheckBox.Enabled = sender.checked
        ' The certificate link needs both boxes checked. With SSL on but insecure certificates
        ' off, the link stays disabled.
        Me.ConfigureCertsLinkLabel.Enabled = sender.checked And Me.InsecureCertsCheckBox.Checked

    End Sub

    Private Sub InsecureCertsCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsecureCertsCheckBox.CheckedChanged
        Me.ConfigureCertsLinkLabel.Enabled = sender.checked
    End Sub

    Private Sub ConfigureCertsLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ConfigureCertsLinkLabel.LinkClicked
        Using EditDialog As New SslExceptionsDialog

            ' Only an OK result copies the edited list back. Cancelling the certificate dialog
            ' leaves the site's list as it was.
            EditDialog.AllowableCertificates = Me._selectedSite.AllowableCertificates

            EditDialog.ShowDialog(Me)

            If EditDialog.DialogResult = Windows.Forms.DialogResult.OK Then
                ' This writes to the site object right away instead of waiting for Save.
                Me._selectedSite.AllowableCertificates = EditDialog.AllowableCertificates
            End If

        End Using
    End Sub

#End Region

#Region " Authentication Mode "

    Private Sub DefaultCredentialsRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultCredentialsRadioButton.CheckedChanged
        ' Default credentials need no typed user name or password, so all three credential
        ' controls follow the opposite of this button's state.
        Me.UserNameTextBox.Enabled = Not (sender.Checked)
        Me.PasswordTextBox.Enabled = Not (sender.Checked)
        Me.ShowPasswordCheckBox.Enabled = Not (sender.checked)
    End Sub

    Private Sub ShowPasswordCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowPasswordCheckBox.CheckedChanged
        If sender.checked Then
            ' Nothing becomes the zero character, which makes the TextBox show the password as
            ' plain text.
            Me.PasswordTextBox.PasswordChar = Nothing
        Else
            Me.PasswordTextBox.PasswordChar = "*"
        End If
    End Sub

#End Region

#End Region

#Region " Save "

    ''' <summary>
    ''' Returns False when validation fails, and OKButton_Click then keeps the dialog open. Only new
    ''' sites are validated. For example, a new site named "Main" when "Main" already exists shows
    ''' the uniqueness message, focuses the name box and changes nothing.
    ''' </summary>
    Private Function Save() As Boolean

        If Me._isNewSite Then
            If String.IsNullOrEmpty(Me.NameTextBox.Text) Then
                LfMessageBox.Show("The site name cannot be empty.", "Error")
                Me.NameTextBox.Focus()
                Return False
            ElseIf Me._siteCollection.Contains(Me.NameTextBox.Text) Then
                LfMessageBox.Show("The site name must be unique.", "Error")
                Me.NameTextBox.Focus()
                Return False
            End If
        End If

        With Me._selectedSite

            'SET NEW VALUES FROM FORM
            .Name = NameTextBox.Text
            .Host = HostTextBox.Text
            .Timeout = Me.TimeoutTextBox.Value
            .Port = Me.PortNumber.Value
            .UseSSL = Me.UseSSLCheckBox.Checked
            .AllowInsecureCertificates = Me.InsecureCertsCheckBox.Checked
            .PassiveMode = Me.PassiveCheckBox.Checked

            .AuthenticationMode = IIf(Me.DefaultCredentialsRadioButton.Checked, FtpSite.LoginAuthenticationMode.DefaultMode, FtpSite.LoginAuthenticationMode.Credentials)
            .DirectoryListingStyle = IIf(Me.ListingStyleMsDosRadioButton.Checked, FtpSite.FtpDirectoryListingStyle.MSDOS, FtpSite.FtpDirectoryListingStyle.UNIX)

            'ENCRYPT AND SET USERNAME AND PASSWORD
            .UserName = Encryption.EncryptData(Me.UserNameTextBox.Text)
            .Password = Encryption.EncryptData(Me.PasswordTextBox.Text)

            'MAKE CURRENT SITE SELECTED
            .Selected = True

        End With

        ' Validation has already rejected an empty or duplicate name, so this Add only ever
        ' receives a name that is new to the collection.
        If Me._isNewSite Then
            Me._siteCollection.Add(Me._selectedSite)
        End If

        Return True

    End Function

#End Region

#End Region

End Class
