Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports FtpExport.FtpExport

Public Module CertificateValidation

#Region "Private Members"
    ''' <summary>
    ''' Module-level, so every caller shares one site; it is a new FtpSite until SelectedSite is
    ''' assigned.
    ''' </summary>
    Private _selectedSite As New FtpSite
#End Region

#Region "Initialization"
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Must be set before the handshake, since the callback reads only this shared field.
    ''' </summary>
    Public WriteOnly Property SelectedSite() As FtpSite
        Set(ByVal value As FtpSite)
            _selectedSite = value
        End Set
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Starts from 'no policy errors'. If the site allows insecure certificates, it accepts all
    ''' certificates or any subject that contains a listed name regardless of case, e.g. entry
    ''' 'files' matches 'CN=Files'.
    ''' </summary>
    Public Function ValidateServerCertificate(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As SslPolicyErrors) As Boolean
        Dim allow As Boolean = (sslPolicyErrors = SslPolicyErrors.None)
        If _selectedSite.AllowInsecureCertificates Then
            If _selectedSite.AllowableCertificates.AllowAllInsecureCertificates Then
                allow = True
            Else
                For Each cert As String In _selectedSite.AllowableCertificates.CertificateList
                    If certificate.Subject.ToUpper.Contains(cert.ToUpper) Then
                        allow = True
                        Exit For
                    End If
                Next
            End If
        End If
        Return allow
    End Function

#End Region

End Module
