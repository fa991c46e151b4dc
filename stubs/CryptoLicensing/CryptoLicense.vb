' Stand-in of the licence library's CryptoLicense. It stores and loads the licence code where
' StorageMode says (a file, or the registry), but it holds no key to check a code with: the
' status is never Valid, and it never reports an evaluation licence.
Imports System.IO
Imports Microsoft.Win32

Public Enum LicenseStorageMode
    ToFile
    ToRegistry
End Enum

Public Enum LicenseStatus
    NotValidated
    Valid
    InvalidSignature
End Enum

Public Class CryptoLicense
    Implements IDisposable

    Private Const RegistryKeyPath As String = "Software\LogicNP\CryptoLicensing"

    Public Property ValidationKey As String
    Public Property StorageMode As LicenseStorageMode
    Public Property FileStoragePath As String
    Public Property LicenseCode As String
    Public Property LicenseServiceURL As String

    ''' <summary>No code can be checked without a key: an empty code is not validated, any other is invalid.</summary>
    Public ReadOnly Property Status As LicenseStatus
        Get
            Return If(String.IsNullOrEmpty(LicenseCode), LicenseStatus.NotValidated, LicenseStatus.InvalidSignature)
        End Get
    End Property

    Public ReadOnly Property IsEvaluationLicense As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property HasMaxExecutions As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property MaxExecutions As Integer
    Public ReadOnly Property RemainingExecutions As Integer

    Public ReadOnly Property HasMaxUsageDays As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property MaxUsageDays As Integer
    Public ReadOnly Property RemainingUsageDays As Integer
    Public ReadOnly Property UserData As String = String.Empty

    ''' <summary>Reads the stored code; False when none is stored.</summary>
    Public Function Load() As Boolean
        Dim code As String = Nothing
        If StorageMode = LicenseStorageMode.ToFile Then
            If File.Exists(FileStoragePath) Then code = File.ReadAllText(FileStoragePath)
        Else
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(RegistryKeyPath)
                If key IsNot Nothing Then code = CStr(key.GetValue(ValidationKey))
            End Using
        End If
        If String.IsNullOrEmpty(code) Then Return False
        LicenseCode = code
        Return True
    End Function

    Public Function Save() As Boolean
        Try
            If StorageMode = LicenseStorageMode.ToFile Then
                File.WriteAllText(FileStoragePath, LicenseCode)
            Else
                Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryKeyPath)
                    key.SetValue(ValidationKey, LicenseCode)
                End Using
            End If
            Return True
        Catch ex As IOException
            Return False
        End Try
    End Function

    Public Sub Remove()
        If StorageMode = LicenseStorageMode.ToFile Then
            File.Delete(FileStoragePath)
        Else
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(RegistryKeyPath, True)
                If key IsNot Nothing Then key.DeleteValue(ValidationKey, False)
            End Using
        End If
        LicenseCode = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
