''' <summary>
''' Describes an export target on the FTP server: a folder, a file name, and PathOptions, which
''' decides what happens when the folder is missing. The activity resolves '%' tokens in the folder
''' and name, and the module strips invalid name characters and appends the extension before
''' uploading to Fullname.
''' </summary>
Public Class FtpDestination

#Region "Private Members"
    Private _ftpFolder As String = String.Empty
    Private _fileName As String = String.Empty
    Private _pathOptions As ProjectEnums.PathOptionsEnum
#End Region

#Region "Initialization"
    Public Sub New(ByVal ftpFolder As String, ByVal fileName As String)
        Me.FtpFolder = ftpFolder
        Me.Filename = fileName
    End Sub

    Public Sub New()
    End Sub
#End Region

#Region "Public Properties"

    Public Property FtpFolder As String
        Get
            Return _ftpFolder
        End Get
        Set(ByVal value As String)
            _ftpFolder = value
        End Set
    End Property

    Public Property Filename As String
        Get
            Return _fileName
        End Get
        Set(ByVal value As String)
            _fileName = value
        End Set
    End Property

    ''' <summary>
    ''' Uses Path.Combine, so folder 'out' and name 'a.pdf' give 'out\a.pdf' on Windows.
    ''' </summary>
    Public ReadOnly Property Fullname As String
        Get
            Return System.IO.Path.Combine(_ftpFolder, _fileName)
        End Get
    End Property

    Public Property PathOptions As ProjectEnums.PathOptionsEnum
        Get
            Return _pathOptions
        End Get
        Set(ByVal value As ProjectEnums.PathOptionsEnum)
            _pathOptions = value
        End Set
    End Property

#End Region

End Class
