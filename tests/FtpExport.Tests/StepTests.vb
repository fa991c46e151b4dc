Imports System.ComponentModel
Imports System.Drawing
Imports System.Xml
Imports Laserfiche.Custom.Activities.Design
Imports Laserfiche.Workflow.Designer.Base
Imports Proxy = FtpExport.FtpExport.FtpExport.FtpExportActivityProxy

''' <summary>The step as the designer sees it: its description, settings, saving, publishing and validation.</summary>
Public Class StepTests

    ''' <summary>
    ''' The writer must be disposed, and so flushed, before the StringWriter's text is read;
    ''' otherwise Load could get an incomplete document.
    ''' </summary>
    Private Shared Function SavedAndLoaded(ByVal source As Proxy) As Proxy
        Dim xml As New StringWriter()
        Using writer As XmlWriter = XmlWriter.Create(xml)
            source.Save(writer)
        End Using
        Dim loaded As New Proxy()
        Using reader As XmlReader = XmlReader.Create(New StringReader(xml.ToString()))
            loaded.Load(reader)
        End Using
        Return loaded
    End Function

    <Fact>
    Public Sub StepIsDescribedToTheDesignerWithItsIcon()
        Dim type As Type = GetType(Proxy)
        Assert.Equal("FTP Export", type.GetCustomAttributes(GetType(DisplayNameAttribute), False).Cast(Of DisplayNameAttribute)().Single().DisplayName)
        Assert.Contains("FTP", type.GetCustomAttributes(GetType(DescriptionAttribute), False).Cast(Of DescriptionAttribute)().Single().Description)
        Assert.NotEmpty(type.GetCustomAttributes(GetType(CategoryAttribute), False).Cast(Of CategoryAttribute)().Single().Category)
        Assert.Equal({"ftp"}, type.GetCustomAttributes(GetType(ActivityKeywordsAttribute), False).Cast(Of ActivityKeywordsAttribute)().Single().Keywords)
        Assert.Equal(GetType(FtpExport.FtpExport.FtpExportActivity), type.GetCustomAttributes(GetType(ActivityTypeAttribute), False).Cast(Of ActivityTypeAttribute)().Single().Type)

        ' ImagePath is FtpExport.ico beside the plug-in assembly. Loading it as an Icon proves the
        ' file is there and readable.
        Dim image As ActivityImageAttribute = type.GetCustomAttributes(GetType(ActivityImageAttribute), False).Cast(Of ActivityImageAttribute)().Single()
        Assert.True(image.IsIcon)
        Assert.Equal(Path.Combine(Path.GetDirectoryName(New Uri(GetType(Proxy).Assembly.CodeBase).LocalPath), "FtpExport.ico"), image.ImagePath)
        Using icon As New Icon(image.ImagePath)
            Assert.True(icon.Width > 0)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsSurviveSaveLoadAndArePublishedToTheRuntimeActivity()
        ' ActivityPropertyChanged records each changed property name once the step is initialized
        ' on this workflow.
        Dim workflow As New Workflow()
        Dim changes As New List(Of String)
        AddHandler workflow.ActivityPropertyChanged, Sub(sender, e) changes.Add(e.PropertyName)
        Dim step1 As New Proxy()
        step1.Initialize(workflow)
        Dim site As String = FtpExport.ObjectSerializer.Serialize(New FtpExport.FtpSite With {.Name = "Site", .Host = "host"})

        ' Setting the same site twice returns True both times, but only the first raises a change
        ' event.
        Assert.True(step1.SetProperty("FtpSite", site))
        Assert.True(step1.SetProperty("FtpSite", site))
        Assert.True(step1.SetProperty("Destination", "<dest/>"))
        Assert.True(step1.SetProperty("ExportOptions", "<options/>"))
        Assert.True(step1.SetProperty("Success", True))
        ' An unknown property is refused with False and raises no event.
        Assert.False(step1.SetProperty("Unknown", 1))
        ' a value equal to the current one raises no change
        Assert.Equal({"FtpSite", "Destination", "ExportOptions", "Success"}, changes)
        ' EntryInformation and LicenseDialog are listed though never set here.
        Assert.Equal({"EntryInformation", "FtpSite", "Destination", "ExportOptions", "LicenseDialog", "Success"}, step1.GetPropertyNames())

        Dim loaded As Proxy = SavedAndLoaded(step1)
        For Each name As String In step1.GetPropertyNames()
            Assert.Equal(step1.GetProperty(name), loaded.GetProperty(name))
        Next
        ' LicenseDialog comes back Nothing after the round trip.
        Assert.Null(loaded.LicenseDialog)

        step1.Uninitialize(workflow)
        step1.SetProperty("Success", False)
        ' After Uninitialize, changes are no longer reported, so the count stays at the four
        ' before it.
        Assert.Equal(4, changes.Count)

        Dim runtime As New FtpExport.FtpExport.FtpExportActivity()
        ' Publishing copies the loaded step's settings onto the runtime activity.
        loaded.Publish(New WorkflowProxyPublisher(runtime))
        Assert.Equal(site, runtime.FtpSite)
        Assert.Equal("<dest/>", runtime.Destination)
        Assert.Equal("<options/>", runtime.ExportOptions)
        Assert.True(runtime.Success)
    End Sub

    <Fact>
    Public Sub ValidationNamesEachMissingSetting()
        Dim step1 As New Proxy()
        ' An empty step yields three messages, in this order.
        Assert.Equal({"The FTP site must be selected and configured.", "The destination folder must be specified.", "The destination filename must be specified."}, step1.Validate())

        step1.FtpSite = FtpExport.ObjectSerializer.Serialize(New FtpExport.FtpSite With {.Name = "Site"})
        ' A site with only a name passes the site check. A destination with a folder but an empty
        ' filename still fails the filename check.
        step1.Destination = FtpExport.ObjectSerializer.Serialize(New FtpExport.FtpDestination("\out", ""))
        Assert.Equal({"The destination filename must be specified."}, step1.Validate())

        ' A token such as "%(Name)" counts as a filename.
        step1.Destination = FtpExport.ObjectSerializer.Serialize(New FtpExport.FtpDestination("\out", "%(Name)"))
        Assert.Empty(step1.Validate())
    End Sub

    <Fact>
    Public Sub SettingsAreKeptAsXmlPlainOrEncrypted()
        Dim site As New FtpExport.FtpSite With {.Name = "Site", .Host = "host", .Port = 2121, .UseSSL = True,
            .AuthenticationMode = FtpExport.FtpSite.LoginAuthenticationMode.Credentials,
            .UserName = FtpExport.Encryption.EncryptData("user"), .Password = FtpExport.Encryption.EncryptData("pässword")}
        site.AllowableCertificates.AddNew("example")

        ' A serialize and deserialize round trip keeps port, SSL and the certificate list. The
        ' encrypted password still decrypts to "pässword", non-ASCII character included.
        Dim copy As FtpExport.FtpSite = FtpExport.ObjectSerializer.Deserialize(Of FtpExport.FtpSite)(FtpExport.ObjectSerializer.Serialize(site))
        Assert.Equal(2121, copy.Port)
        Assert.True(copy.UseSSL)
        Assert.Equal({"example"}, copy.AllowableCertificates.CertificateList)
        Assert.Equal("pässword", FtpExport.Encryption.DecryptData(copy.Password))
        Assert.NotEqual(System.Text.Encoding.Unicode.GetBytes("user"), site.UserName)

        Dim file As String = Path.GetTempFileName()
        Try
            FtpExport.ObjectSerializer.WriteToEncryptedFile(site, file)
            ' In the encrypted file the host name is not readable as plain text, yet it reads back
            ' intact.
            Assert.DoesNotContain("host", IO.File.ReadAllText(file))
            Assert.Equal("host", FtpExport.ObjectSerializer.ReadFromEncryptedFile(Of FtpExport.FtpSite)(file).Host)
        Finally
            IO.File.Delete(file)
        End Try

        Using boxes As New MessageBoxes()
            ' Bad XML does not throw: it yields a site with an empty name and one error message.
            Assert.Equal("", FtpExport.ObjectSerializer.Deserialize(Of FtpExport.FtpSite)("<not a site").Name)
            Assert.StartsWith("Error deserializing object.", boxes.Shown.Single())
        End Using
    End Sub

End Class
