''' <summary>
''' Holds a site's certificate exceptions: a flag that accepts every certificate, and a list of
''' subject fragments that the certificate callback matches case-insensitively against the server
''' certificate's subject.
''' </summary>
<Serializable()> _
Public Class FtpAllowableCertificates

#Region "Private Members"
    Private _allowAll As Boolean = False
    Private _certificateList As New List(Of String)
#End Region

#Region "Initialization"
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Skips exact duplicates only; this check is case-sensitive, although matching ignores case.
    ''' </summary>
    Public Sub AddNew(ByVal certificateName As String)
        If Not _certificateList.Contains(certificateName) Then
            _certificateList.Add(certificateName)
        End If
    End Sub

    Public Sub Remove(ByVal certificateName As String)
        _certificateList.Remove(certificateName)
    End Sub
#End Region

#Region "Public Properties"
    Public Property AllowAllInsecureCertificates As Boolean
        Get
            Return _allowAll
        End Get
        Set(value As Boolean)
            _allowAll = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a list replaces it wholesale and bypasses AddNew's duplicate check.
    ''' </summary>
    Public Property CertificateList As List(Of String)
        Get
            Return _certificateList
        End Get
        Set(value As List(Of String))
            _certificateList = value
        End Set
    End Property

#End Region

End Class
