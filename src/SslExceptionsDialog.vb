''' <summary>
''' Edits the FtpAllowableCertificates object held in the public field: loading copies its
''' all-domains flag and domain list into the radio buttons and list box, and OK writes the controls
''' back into that object before closing. The domain controls are enabled only while the
''' selected-domains option is checked.
''' </summary>
Public Class SslExceptionsDialog
    Public AllowableCertificates As New FtpAllowableCertificates
    Private Sub SslExceptionsDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        uiAllDomainsRadioButton.Checked = AllowableCertificates.AllowAllInsecureCertificates
        uiSelectedDomainsRadioButton.Checked = Not AllowableCertificates.AllowAllInsecureCertificates
        uiDomainList.Items.Clear()
        For Each insecureDomain In AllowableCertificates.CertificateList
            uiDomainList.Items.Add(insecureDomain)
        Next
    End Sub

    Private Sub uiSelectedDomainsRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uiSelectedDomainsRadioButton.CheckedChanged
        ' The check state is read late-bound from sender, and all four domain controls follow it
        ' together.
        uiAddDomainButton.Enabled = sender.checked
        uiDomainList.Enabled = sender.checked
        uiRemoveDomainButton.Enabled = sender.checked
        uiDomainTextBox.Enabled = sender.checked
    End Sub

    Private Sub uiOkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uiOkButton.Click
        AllowableCertificates.AllowAllInsecureCertificates = uiAllDomainsRadioButton.Checked
        ' A fresh list replaces the old one, so removed domains drop out and entries keep list-box
        ' order.
        AllowableCertificates.CertificateList = New List(Of String)
        For Each domain In uiDomainList.Items
            AllowableCertificates.CertificateList.Add(domain)
        Next

        Me.Close()
    End Sub

    Private Sub uiAddDomainButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uiAddDomainButton.Click
        ' Text is added as typed, so an empty box adds an empty entry and duplicates are kept.
        Dim addedDomain = uiDomainTextBox.Text
        uiDomainList.Items.Add(addedDomain)
        uiDomainList.SelectedItem = addedDomain
        uiDomainTextBox.Text = String.Empty
    End Sub

    Private Sub uiRemoveDomainButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uiRemoveDomainButton.Click
        ' SelectedIndex is -1 when nothing is selected.
        If uiDomainList.SelectedIndex < 0 Then
            Return
        End If

        Dim selectedDomain = uiDomainList.SelectedItem.ToString()
        ' Removal is by value, so with duplicates the first matching entry goes, not necessarily
        ' the selected one.
        If uiDomainList.Items.Contains(selectedDomain) Then
            uiDomainList.Items.Remove(selectedDomain)
        End If
    End Sub
End Class
