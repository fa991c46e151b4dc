Imports System.Net
Imports System.IO
Imports Laserfiche.UI
Imports System.Net.Security
Imports System.Windows.Forms

''' <summary>
''' The FTP site that can be exported to
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class FtpSite

    Public Enum LoginAuthenticationMode
        DefaultMode
        Credentials
    End Enum

    Public Enum FtpDirectoryListingStyle
        MSDOS
        UNIX
    End Enum

    Private _allowableCertificates As New FtpAllowableCertificates()

    Public Property AllowableCertificates() As FtpAllowableCertificates
        Get
            Return _allowableCertificates
        End Get
        Set(ByVal value As FtpAllowableCertificates)
            _allowableCertificates = value
        End Set
    End Property


    Private _name As String = String.Empty
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Private _host As String
    Public Property Host() As String
        Get
            Return _host
        End Get
        Set(ByVal value As String)
            _host = value
        End Set

    End Property

    Private _useSSL As Boolean = False
    ''' <summary>
    ''' Gets or sets a value that specifies whether SSL is enabled for the control connection to the FTP server.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UseSSL() As Boolean
        Get
            Return _useSSL
        End Get
        Set(ByVal value As Boolean)
            _useSSL = value
        End Set

    End Property

    Private _timeout As Integer = 100000
    ''' <summary>
    ''' Gets or sets the time-out value for a connection to the FTP server.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Timeout() As Integer
        Get
            Return _timeout
        End Get
        Set(ByVal value As Integer)
            _timeout = value
        End Set
    End Property

    Private _authenticationMode As LoginAuthenticationMode = LoginAuthenticationMode.DefaultMode
    ''' <summary>
    ''' Gets or sets the mode to authenticate to the FTP site
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AuthenticationMode() As LoginAuthenticationMode
        Get
            Return _authenticationMode
        End Get
        Set(ByVal value As LoginAuthenticationMode)
            _authenticationMode = value
        End Set
    End Property

    Private _directoryListingStyle As FtpDirectoryListingStyle = FtpDirectoryListingStyle.MSDOS
    ''' <summary>
    ''' Gets or sets the style to display the directory and file name when listing the directory contents
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DirectoryListingStyle() As FtpDirectoryListingStyle
        Get
            Return _directoryListingStyle
        End Get
        Set(ByVal value As FtpDirectoryListingStyle)
            _directoryListingStyle = value
        End Set
    End Property

    Private _userName As Byte()
    ''' <summary>
    ''' Gets or sets the encrypted login name to use with the FTP request
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UserName() As Byte()
        Get
            Return _userName
        End Get
        Set(ByVal value As Byte())
            _userName = value
        End Set
    End Property

    Private _password As Byte()
    ''' <summary>
    ''' Gets or sets the encrypted password to use with the FTP request
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Password() As Byte()
        Get
            Return _password
        End Get
        Set(ByVal value As Byte())
            _password = value
        End Set
    End Property

    Private _allowInsecureCertificates As Boolean = False
    ''' <summary>
    ''' Gets or sets a value that specifies whether insecure certificates are allowed.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AllowInsecureCertificates() As Boolean
        Get
            Return _allowInsecureCertificates
        End Get
        Set(ByVal value As Boolean)
            _allowInsecureCertificates = value
        End Set
    End Property

    Private _passiveMode As Boolean = False
    ''' <summary>
    ''' Gets or sets a Boolean value that specifies the data connection behavior.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PassiveMode() As Boolean
        Get
            Return _passiveMode
        End Get
        Set(ByVal value As Boolean)
            _passiveMode = value
        End Set
    End Property

    Private _port As Integer = 21
    ''' <summary>
    ''' Gets or sets the port number to use for this connection.
    ''' FTP servers usually listen on port 21.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Port() As Integer
        Get
            Return _port
        End Get
        Set(ByVal value As Integer)
            _port = value
        End Set
    End Property

    Private _selected As Boolean = False
    Public Property Selected() As Boolean
        Get
            Return _selected
        End Get
        Set(ByVal value As Boolean)
            _selected = value
        End Set
    End Property

    Public Function TestConnection() As Boolean
        Dim success As Boolean = False

        Cursor.Current = Cursors.WaitCursor
        Try
            If String.IsNullOrEmpty(_name) Or String.IsNullOrEmpty(_host) Then
                LfMessageBox.Show("There is no FTP site selected and configured.", "Error", LfMessageBoxConfiguration.OK)
            Else

                Dim reqFTP As System.Net.FtpWebRequest = GetRequest("")
                reqFTP.Method = WebRequestMethods.Ftp.ListDirectory
                GetStringResponse(reqFTP)
                LfMessageBox.Show("FTP site '" & _name & "' is available.", "Success", LfMessageBoxConfiguration.OK)
                success = True
            End If

        Catch e As Exception
            LfMessageBox.Show("Unable to access FTP site '" & _name & "'. " & e.Message, "Error", LfMessageBoxConfiguration.OK)
        Finally
            ServicePointManager.ServerCertificateValidationCallback = Nothing
            Cursor.Current = Cursors.Default
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Uploads binary data representing a file to an FTP site.
    ''' </summary>
    ''' <param name="data">An array of type Byte that contains the contents to be uploaded.</param>
    ''' <param name="ftpDestination">The uri to be used for the upload.</param>
    ''' <exception cref="System.Net.WebException">The directory does not exist or permissions do not allow the upload.</exception>
    Public Sub Upload(ByVal data() As Byte, ByVal ftpDestination As String, ByRef activityResults As ActivityResults)
        Dim reqFTP As FtpWebRequest = GetRequest(ftpDestination)
        reqFTP.Method = WebRequestMethods.Ftp.UploadFile
        reqFTP.UseBinary = True
        reqFTP.ContentLength = data.Length

        ' 2kb block size for upload transfer
        Dim buffLength As Integer = 2048
        Dim buff(buffLength - 1) As Byte

        Dim contentLength As Integer

        Using file As New MemoryStream(data)
            Try
                Using fs As Stream = reqFTP.GetRequestStream()
                    Do
                        contentLength = file.Read(buff, 0, buffLength)
                        fs.Write(buff, 0, contentLength)
                    Loop While (contentLength >= buffLength)

                    fs.Close()
                End Using
            Catch e As Exception
                activityResults.ErrorList.Add("Error in upload function. " & e.Message)
            Finally
                file.Close()
                ServicePointManager.ServerCertificateValidationCallback = Nothing
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Uploads a file to an FTP server.
    ''' </summary>
    ''' <param name="localFilename">The local path and file name of the file that will be uploaded to the FTP server.</param>
    ''' <param name="ftpDestination">The uri to be used for the upload.</param>
    ''' <param name="activityResults"></param>
    ''' <remarks>Use the Credentials property for authentication.</remarks>
    Public Sub Upload(ByVal localFilename As String, ByVal ftpDestination As String, ByRef activityResults As ActivityResults)

        If File.Exists(localFilename) Then

            Dim fileInfo As New IO.FileInfo(localFilename)

            Dim reqFTP As FtpWebRequest = GetRequest(ftpDestination)
            reqFTP.Method = WebRequestMethods.Ftp.UploadFile
            reqFTP.UseBinary = True
            reqFTP.ContentLength = fileInfo.Length

            ' 2kb block size for upload transfer
            Dim buffLength As Integer = 2048
            Dim buff(buffLength - 1) As Byte

            Dim contentLength As Integer

            Using file As FileStream = fileInfo.OpenRead()
                Try
                    Using fs As Stream = reqFTP.GetRequestStream()
                        Do
                            contentLength = file.Read(buff, 0, buffLength)
                            fs.Write(buff, 0, contentLength)
                        Loop While (contentLength >= buffLength)

                        fs.Close()
                    End Using
                Catch e As Exception
                    activityResults.ErrorList.Add("Error in upload function. " & e.Message)
                Finally
                    file.Close()
                    ServicePointManager.ServerCertificateValidationCallback = Nothing
                End Try
            End Using
        Else
            activityResults.ErrorList.Add("File " & localFilename & " not found")
        End If


    End Sub

    ''' <summary>
    ''' Checks whether the directory exists on the ftp site
    ''' </summary>
    ''' <param name="value">The directory to check on the ftp site</param>
    ''' <returns></returns>
    ''' <remarks>Use the Credentials property for authentication.</remarks>
    Public Function DirectoryExists(ByVal value As String) As Boolean
        Dim exists As Boolean = False
        Dim dirWithForwardSlashes As String = ValidateDirectoryName(value)
        Dim parentDirectory As String = GetParentDirectory(dirWithForwardSlashes)
        Dim targetDirectory As String = GetTargetDirectory(dirWithForwardSlashes)
        Dim response As String

        Dim reqFTP As FtpWebRequest = GetRequest(parentDirectory)

        reqFTP.Method = WebRequestMethods.Ftp.ListDirectoryDetails

        Try
            response = GetStringResponse(reqFTP)
            response = response.Replace(vbCrLf, vbCr).TrimEnd(CChar(vbCr))
            exists = String.IsNullOrEmpty(targetDirectory)

            For Each ftpDirectoryItem As FtpDirectoryEntry In New FtpDirectory(response, parentDirectory)
                If ftpDirectoryItem.FileType = FtpDirectoryEntry.DirectoryEntryTypes.Folder AndAlso (String.IsNullOrEmpty(targetDirectory) Or ftpDirectoryItem.Filename.ToUpper() = targetDirectory.ToUpper()) Then
                    exists = True
                    Exit For
                End If
            Next
        Catch e As Exception
            exists = False
        End Try

        Return exists
    End Function

    ''' <summary>
    ''' Creates the directory on the target FTP server
    ''' </summary>
    ''' <param name="value">The directory path to be created</param>
    ''' <returns>A boolean which returns True if a directory was created.</returns>
    ''' <remarks>No error is thrown if the directory exists on the server or path does not exist. A check on DirectoryExists should be done before calling this function.</remarks>
    Public Function CreateDirectory(ByVal value As String) As Boolean
        Dim created As Boolean = False
        Dim dir As String = ValidateDirectoryName(value)

        Dim dirWithForwardSlashes As String = String.Empty
        For Each forwardDirName In dir.Split("/")
            dirWithForwardSlashes &= forwardDirName & "/"

            'do not create directory if it already exists
            If Not DirectoryExists(dirWithForwardSlashes) Then
                Dim reqFTP As FtpWebRequest = GetRequest(dirWithForwardSlashes)
                reqFTP.Method = WebRequestMethods.Ftp.MakeDirectory

                Try
                    Using response As FtpWebResponse = reqFTP.GetResponse()
                        created = True
                    End Using
                Catch ex As WebException
                    Dim response As FtpWebResponse = ex.Response
                    If response IsNot Nothing AndAlso response.StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable Then 'only mask error "Requested action not taken. File unavailable (e.g., file not found, no access)."
                        created = False
                        Exit For
                    End If
                    Throw
                End Try
            End If
        Next

        Return created
    End Function

    ''' <summary>
    ''' Gets the directory listing of the ftp directory.
    ''' </summary>
    ''' <param name="ftpDestination">The uri to load the directory listing.</param>
    ''' <returns></returns>
    ''' <remarks>Use the Credentials property for authentication.</remarks>
    Public Function ListDirectoryDetail(ByVal ftpDestination As String) As FtpDirectory
        Dim reqFTP As FtpWebRequest = GetRequest(ftpDestination)

        reqFTP.Method = WebRequestMethods.Ftp.ListDirectoryDetails
        Dim response As String
        response = GetStringResponse(reqFTP)
        response = response.Replace(vbCrLf, vbCr).TrimEnd(CChar(vbCr))
        Return New FtpDirectory(response, ftpDestination)
    End Function

#Region " Private "

    Private Function GetRequest(ByVal ftpDestination As String) As FtpWebRequest
        Dim reqFTP As FtpWebRequest = DirectCast(WebRequest.Create(New Uri(GetURI(ftpDestination))), FtpWebRequest)

        'set timeout to a lower number if you need a faster response.
        reqFTP.Timeout = _timeout
        reqFTP.EnableSsl = _useSSL
        reqFTP.UsePassive = _passiveMode
        reqFTP.KeepAlive = False
        'Use Binary to be able to download files
        reqFTP.UseBinary = True

        'add credential
        If _authenticationMode = LoginAuthenticationMode.Credentials Then
            reqFTP.Credentials = New NetworkCredential(Encryption.DecryptData(_userName), Encryption.DecryptData(_password))
        End If

        If _allowInsecureCertificates Then
            CertificateValidation.SelectedSite = Me
            ServicePointManager.ServerCertificateValidationCallback = AddressOf CertificateValidation.ValidateServerCertificate
        Else
            ServicePointManager.ServerCertificateValidationCallback = Nothing
        End If

        Return reqFTP
    End Function

    Private Function GetURI(ByVal ftpDestination As String) As String

        'FtpWebRequest needs a ftp:// format for uri
        Dim uri As String
        If _host.EndsWith("/") Then
            uri = "ftp://" & _host.Substring(0, _host.Length - 1) & ":" & _port.ToString() & "/"
        Else
            uri = "ftp://" & _host & ":" & _port.ToString() & "/"
        End If
        If ftpDestination.StartsWith("/") Then ftpDestination = ftpDestination.Substring(1, ftpDestination.Length - 1)

        uri += ftpDestination
        Return uri
    End Function

    Private Function GetStringResponse(ByVal request As FtpWebRequest) As String
        Dim contents As String = ""

        'Get the result, streamed into a string
        Using response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)
            Using responseStream As Stream = response.GetResponseStream()
                Using sr As New StreamReader(responseStream)
                    contents = sr.ReadToEnd()
                    sr.Close()
                End Using
                responseStream.Close()
            End Using
            response.Close()
        End Using

        Return contents
    End Function

    Private Function GetParentDirectory(ByVal fullDirectoryName As String) As String
        Dim parentDirectory As String
        Dim tempDirectory As String = fullDirectoryName.TrimEnd("/")
        Dim idx As Integer = tempDirectory.LastIndexOf("/")
        If idx > 0 Then
            parentDirectory = tempDirectory.Substring(0, idx)
        Else
            parentDirectory = "/"
        End If
        Return parentDirectory
    End Function

    Private Function GetTargetDirectory(ByVal fullDirectoryName As String) As String
        Dim targetDirectory As String
        Dim tempDirectory As String = fullDirectoryName.TrimEnd("/")
        Dim idx As Integer = tempDirectory.LastIndexOf("/")
        If idx >= 0 Then
            targetDirectory = tempDirectory.Substring(idx + 1)
        Else
            targetDirectory = String.Empty
        End If
        Return targetDirectory
    End Function

    Private Function ValidateDirectoryName(ByVal value As String) As String
        Dim dirWithForwardSlashes As String = value.Replace("\", "/")

        If Not dirWithForwardSlashes.StartsWith("/") Then
            dirWithForwardSlashes = "/" & dirWithForwardSlashes
        End If

        If Not dirWithForwardSlashes.EndsWith("/") Then
            dirWithForwardSlashes = dirWithForwardSlashes & "/"
        End If

        Return dirWithForwardSlashes
    End Function
#End Region

End Class
