Imports System.IO
Imports LogicNP.CryptoLicensing
Imports System.Reflection

Public NotInheritable Class ActivityLicense
    Private Sub New()
    End Sub

    Public Shared Function CreateLicense() As CryptoLicense
        Dim currentDirectory As String = Path.GetDirectoryName((New Uri(Assembly.GetExecutingAssembly().CodeBase)).LocalPath)
        Dim licenseFile As String = currentDirectory & "\activity.license"

        Dim license As New CryptoLicense()
        license.ValidationKey = "VALIDATION_KEY_PLACEHOLDER"

        If File.Exists(licenseFile) = True Then
            license.StorageMode = LicenseStorageMode.ToFile
            license.FileStoragePath = licenseFile
        Else
            license.StorageMode = LicenseStorageMode.ToRegistry
        End If

        license.Load()

        If license.Load() = False Then
            ' If loading of the license info failed, typically because the 
            ' license has not yet been installed on the machine, we will 
            ' configure the license object so that it can fetch a brand 
            ' new license for this user on this machine.
            license.StorageMode = LicenseStorageMode.ToRegistry
            license.LicenseCode = "LICENSE_CODE_PLACEHOLDER"
            license.Save()
        End If

        license.LicenseServiceURL = ""

        Return license
    End Function
End Class
