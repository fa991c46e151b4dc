Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Laserfiche.UI

' Forms and the shared site list file are used one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Debian's pyftpdlib serving a temporary folder on 127.0.0.1 and a free port, writable, with or
''' without a user; stopped on Dispose.
''' </summary>
Public NotInheritable Class FtpServer
    Implements IDisposable

    Private ReadOnly _process As Process

    Public ReadOnly Property Root As String = Path.Combine(Path.GetTempPath(), "ftp-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Property Port As Integer

    Public Sub New(Optional ByVal user As String = Nothing, Optional ByVal password As String = Nothing)
        Directory.CreateDirectory(Root)
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Dim arguments As String = "-m pyftpdlib -i 127.0.0.1 -p " & Port & " -w -d """ & Root & """"
        If user IsNot Nothing Then arguments &= " -u " & user & " -P " & password
        _process = Process.Start(New ProcessStartInfo("/usr/bin/python3", arguments) With {.UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})
        _process.BeginErrorReadLine()
        _process.BeginOutputReadLine()
        Dim deadline As Date = Date.Now.AddSeconds(15)
        Do
            Try
                Using client As New TcpClient("127.0.0.1", Port)
                    Exit Do
                End Using
            Catch ex As SocketException
                If Date.Now > deadline Then Throw New TimeoutException("The FTP server did not start.")
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    ''' <summary>A site for this server, saved with the credentials mode when a user is given.</summary>
    Public Function Site(Optional ByVal name As String = "Test site", Optional ByVal user As String = Nothing, Optional ByVal password As String = Nothing) As FtpExport.FtpSite
        Dim result As New FtpExport.FtpSite With {.Name = name, .Host = "127.0.0.1", .Port = Port, .PassiveMode = True, .Timeout = 10000}
        If user IsNot Nothing Then
            result.AuthenticationMode = FtpExport.FtpSite.LoginAuthenticationMode.Credentials
            result.UserName = FtpExport.Encryption.EncryptData(user)
            result.Password = FtpExport.Encryption.EncryptData(password)
        End If
        Return result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not _process.HasExited Then _process.Kill()
        _process.WaitForExit()
        Directory.Delete(Root, True)
    End Sub
End Class

''' <summary>Answers the designer's message boxes in place of a person and keeps what they said.</summary>
Public NotInheritable Class MessageBoxes
    Implements IDisposable

    Public ReadOnly Property Shown As New List(Of String)
    Public Property Answer As DialogResult = DialogResult.OK

    Public Sub New()
        LfMessageBox.Responder = Function(text, caption, configuration)
                                     Shown.Add(text)
                                     Return Answer
                                 End Function
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        LfMessageBox.Responder = Nothing
    End Sub
End Class
