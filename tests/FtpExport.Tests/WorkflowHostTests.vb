Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports DocumentProcessor90
Imports FtpExport
Imports FtpExport.FtpExport
Imports FtpExport.FtpExport.FtpExport

''' <summary>The host stand-in's designer window and run, the licence dialog, and the export behind the licence check.</summary>
Public Class WorkflowHostTests

    ''' <summary>
    ''' Each name is searched for recursively under the control found for the previous name, so a
    ''' path such as panel then box picks the box inside that panel; a name with no match makes the
    ''' (0) index throw instead of returning Nothing.
    ''' </summary>
    Private Shared Function Find(ByVal parent As Control, ByVal ParamArray names As String()) As Control
        For Each name As String In names
            parent = parent.Controls.Find(name, True)(0)
        Next
        Return parent
    End Function

    ''' <summary>The text box inside one of the step's token text boxes.</summary>
    Private Shared Function TokenBox(ByVal window As Form, ByVal panel As String, ByVal box As String) As Control
        ' The first child control of the token text box is taken as its inner text box, which is
        ' where typed text is set and read back.
        Return Find(window, panel, box).Controls(0)
    End Function

    <Fact>
    Public Sub DesignerWindowShowsThePanelsAndKeepsWhatIsTypedIntoThem()
        ' A fresh GUID-named file under the temp folder gives the step a path no other run is
        ' using.
        Dim stepFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Using boxes As New MessageBoxes()
            Using window As New WorkflowHost.StepWindow(stepFile)
                window.Show()
                ' Pending window messages are processed here so the shown form and its panels have
                ' loaded before anything is checked.
                Application.DoEvents()
                Assert.Equal("FTP Export", window.Text)
                Assert.Equal(32, window.Icon.Width)
                ' Exactly these four edit panels, in this order, must sit among the children of
                ' the window's first control.
                Assert.Equal({"FtpSite", "Destination", "ExportOptions", "LicenseDialog"}, _
                             window.Controls(0).Controls.OfType(Of Laserfiche.UI.EditPanel.EditPanelControlBase)().Select(Function(p) p.Name))
                ' Only the filename is typed, so validation still reports the site and the folder
                ' as missing.
                TokenBox(window, "Destination", "FilenameTextBox").Text = "%(Name)"
                CType(Find(window, "ValidateButton"), Button).PerformClick()
                Assert.Equal({"The FTP site must be selected and configured.", "The destination folder must be specified."}, _
                             CType(Find(window, "MessagesList"), ListBox).Items.Cast(Of String)())
                ' Saving writes the panels' values to the step file, which the second window
                ' opened on the same path reads back.
                CType(Find(window, "SaveButton"), Button).PerformClick()
            End Using
            Using window As New WorkflowHost.StepWindow(stepFile)
                window.Show()
                Assert.Equal("%(Name)", TokenBox(window, "Destination", "FilenameTextBox").Text)
            End Using
        End Using
        File.Delete(stepFile)
    End Sub

    <Fact>
    Public Sub RunningTheStepStopsAtTheLicenceCheck()
        Dim stepFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        ' The page image gets the step file's name with a .png extension, in the same temp folder.
        Dim page As String = Path.ChangeExtension(stepFile, ".png")
        Using server As New FtpServer(), bitmap As New Bitmap(40, 30)
            bitmap.Save(page, ImageFormat.Png)
            Dim proxy As New FtpExportActivityProxy()
            ' Each panel value is stored on the proxy as a serialized string, the same form the
            ' designer window saves.
            proxy.FtpSite = ObjectSerializer.Serialize(server.Site())
            proxy.Destination = ObjectSerializer.Serialize(New FtpDestination("\", "%(Name)"))
            proxy.ExportOptions = ObjectSerializer.Serialize(New ExportOptions With {.Format = "PNG (color/grayscale)"})
            ' The writer is disposed before RunStep runs, so the step file is complete on disk
            ' when it is read.
            Using writer As XmlWriter = XmlWriter.Create(stepFile)
                proxy.Save(writer)
            End Using

            ' RunStep returns its output lines; the licence error comes first, followed by a false
            ' success line.
            Assert.Equal({"Error: This activity is not licensed or the evaluation period is over.", "Success: False"}, _
                         WorkflowHost.Program.RunStep(stepFile, "Invoice", {page}))
            ' The empty FTP root shows that the stop at the licence check happens before any
            ' upload.
            Assert.Empty(Directory.GetFileSystemEntries(server.Root))
        End Using
        File.Delete(stepFile)
    End Sub

    <Fact>
    Public Sub ApplyingALicenceCodeKeepsItInActivityLicenseButLeavesTheStepUnlicensed()
        ' The licence file is looked for in the folder of the assembly that defines
        ' ActivityLicense, converting its CodeBase URI to a local path.
        Dim licenseFile As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(ActivityLicense).Assembly.CodeBase).LocalPath), "activity.license")
        ' Starting at Nothing, the status only equals "InvalidSignature" if the tick handler
        ' really read the dialog.
        Dim status As String = Nothing
        ' Starting at True, the later Assert.False only passes if the handler ran and found the
        ' button disabled.
        Dim enabledBeforeTyping As Boolean = True
        Try
            ' Answer is set to Yes so the confirmation prompt shown before applying a code is
            ' accepted.
            Using boxes As New MessageBoxes With {.Answer = DialogResult.Yes}, panel As New LicenseControl(), timer As New Timer With {.Interval = 50}
                ' The dialog is modal: the timer works it from inside its loop and always closes it.
                AddHandler timer.Tick, Sub()
                                           ' Each tick checks whether the dialog has opened yet
                                           ' and does nothing until it has.
                                           Dim dialog As LicenseDialog = Application.OpenForms.OfType(Of LicenseDialog)().FirstOrDefault()
                                           If dialog Is Nothing Then Return
                                           ' The timer is stopped first so later ticks cannot work
                                           ' the same dialog twice while it is being driven.
                                           timer.Stop()
                                           Try
                                               status = Find(dialog, "LicenseTypeTextBox").Text
                                               ' The second tab is selected before the apply button
                                               ' and code box are used.
                                               CType(Find(dialog, "LicenseTabControl"), TabControl).SelectedIndex = 1
                                               Dim apply As Button = CType(Find(dialog, "ApplyButton"), Button)
                                               ' Enabled is read while the code box is still
                                               ' untouched.
                                               enabledBeforeTyping = apply.Enabled
                                               Find(dialog, "LicenseCodeTextBox").Text = "TEST-CODE"
                                               apply.PerformClick()
                                           Finally
                                               ' Closing in Finally lets the modal call return even
                                               ' if a Find throws, so the test cannot hang.
                                               dialog.Close()
                                           End Try
                                       End Sub
                timer.Start()
                ' EditProperty blocks while the dialog is open; the timer ticks are handled inside
                ' that modal loop.
                panel.EditProperty()

                Assert.Equal("InvalidSignature", status)
                Assert.False(enabledBeforeTyping)
                Assert.Equal({"Do you want to apply the new license code over the current code?  Once applied this action cannot be undone.", _
                              "The new license code has been applied."}, boxes.Shown)
            End Using
            ' The applied code is written to the licence file as its whole text.
            Assert.Equal("TEST-CODE", File.ReadAllText(licenseFile))
            Dim license As LogicNP.CryptoLicensing.CryptoLicense = ActivityLicense.CreateLicense()
            Assert.Equal("TEST-CODE", license.LicenseCode)
            ' A license built from the stored code still does not report Valid, so the step stays
            ' unlicensed.
            Assert.NotEqual(LogicNP.CryptoLicensing.LicenseStatus.Valid, license.Status)
        Finally
            ' Removing the file in Finally keeps the applied code from reaching other tests.
            File.Delete(licenseFile)
        End Try
    End Sub

#Region "Behind the licence check"

    ''' <summary>Calls one of the module's private steps, as OnExecute does once the licence is valid.</summary>
    Private Shared Function CallModule(ByVal name As String, ByVal ParamArray args As Object()) As Object
        ' Only non-public instance methods are searched; a wrong name leaves method as Nothing and
        ' Invoke then throws.
        Dim method As MethodInfo = GetType(FtpExportActivity.FtpExportActivityModule).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        ' A new module instance for each call means no state carries over between calls.
        Return method.Invoke(New FtpExportActivity.FtpExportActivityModule(), args)
    End Function

    ''' <summary>A document of the repository stand-in: two coloured pages (40x30, 20x10) with texts, and a .docx file.</summary>
    Private Shared Function NewDocument() As LFSO90Lib.LFDocument
        ' The document name "Doc" is the base of every exported file name the format test expects.
        Dim document As LFSO90Lib.LFDocument = New LFSO90Lib.LFDatabase().CreateDocument("Doc")
        For Each size As Size In {New Size(40, 30), New Size(20, 10)}
            Dim image As New Bitmap(size.Width, size.Height)
            Using graphics As Graphics = Graphics.FromImage(image)
                graphics.Clear(Color.SteelBlue)
            End Using
            ' The page texts contain a non-ASCII letter, so the .txt check also covers how text is
            ' encoded.
            document.Pages.Add(New LFSO90Lib.LFPage With {.Image = image, .Text = "Tëxt " & size.Width})
        Next
        ' Three known bytes make the .docx output checkable byte for byte.
        document.ElectFile = New LFSO90Lib.LFElectronicFile With {.Extension = "docx", .Data = {1, 2, 3}}
        Return document
    End Function

    <Theory>
    <InlineData(True, ProjectEnums.PathOptionsEnum.ReportError, True, False)>
    <InlineData(False, ProjectEnums.PathOptionsEnum.Create, True, False)>
    <InlineData(False, ProjectEnums.PathOptionsEnum.CreateWarn, True, True)>
    <InlineData(False, ProjectEnums.PathOptionsEnum.ReportError, False, False)>
    Public Sub ValidatePathFindsCreatesOrRefusesTheFolder(ByVal exists As Boolean, ByVal pathOption As ProjectEnums.PathOptionsEnum, ByVal expected As Boolean, ByVal warned As Boolean)
        Using server As New FtpServer()
            Dim folder As String = Path.Combine(server.Root, "out", "docs")
            If exists Then Directory.CreateDirectory(folder)
            Dim results As New ActivityResults()

            ' The four rows trace each case: an existing folder gives True, Create and CreateWarn
            ' both make it and give True with only CreateWarn adding a warning, and ReportError on
            ' a missing folder gives False without creating it.
            Assert.Equal(expected, CallModule("ValidatePath", server.Site(), New FtpDestination("\out\docs", "Doc") With {.PathOptions = pathOption}, results))
            Assert.Equal(expected, Directory.Exists(folder))
            Assert.Equal(If(warned, {"Export destination directory '\out\docs' was created."}, New String() {}), results.WarningList)
        End Using
    End Sub

    ''' <summary>Each format as OnExecute sends it on: the files on the server, and the size of the first page (rotated, scaled).</summary>
    <Theory>
    <InlineData("ExportPDF", ".pdf", Nothing, "No rotation", "Doc.pdf", "40x30")>
    <InlineData("ExportDocument", ".tif", Document_Format.DOCUMENT_FORMAT_TIFFG4, "90 degrees", "Doc.tif", "15x20")>
    <InlineData("ExportDocument", ".tif", Document_Format.DOCUMENT_FORMAT_TIFFJPEG, "180 degrees", "Doc.tif", "20x15")>
    <InlineData("ExportDocument", ".tif", Document_Format.DOCUMENT_FORMAT_TIFFLZW, "No rotation", "Doc.tif", "20x15")>
    <InlineData("ExportPages", ".bmp", Document_Format.DOCUMENT_FORMAT_BMP, "270 degrees", "Doc.bmp|Doc, Page 2.bmp", "15x20")>
    <InlineData("ExportPages", ".jpg", Document_Format.DOCUMENT_FORMAT_JPEG, "No rotation", "Doc.jpg|Doc, Page 2.jpg", "20x15")>
    <InlineData("ExportPages", ".png", Document_Format.DOCUMENT_FORMAT_PNG, "90 degrees", "Doc.png|Doc, Page 2.png", "15x20")>
    <InlineData("ExportDocument", ".txt", Document_Format.DOCUMENT_FORMAT_TEXT, "No rotation", "Doc.txt", "")>
    <InlineData("ExportDocument", ".docx", Document_Format.DOCUMENT_FORMAT_ELECTRONICFILE, "No rotation", "Doc.docx", "")>
    Public Sub EachFormatIsExportedAndUploaded(ByVal method As String, ByVal extension As String, ByVal format As Object, ByVal rotation As String, ByVal files As String, ByVal firstPage As String)
        Using server As New FtpServer()
            Directory.CreateDirectory(Path.Combine(server.Root, "out"))
            ' A scale of 10000 keeps page size and 5000 halves it, so the 40x30 first page becomes
            ' 20x15, or 15x20 after a 90 or 270 degree turn, while the PDF keeps 40 30 in its
            ' MediaBox.
            Dim options As New ExportOptions With {.ImageRotation = rotation, .ImageScale = If(method = "ExportPDF", 10000, 5000)}
            Dim args As New List(Of Object) From {NewDocument(), server.Site(), New FtpDestination("\out", "Doc"), extension}
            ' The format argument is added only for methods other than ExportPDF, keeping the
            ' argument order the called method expects.
            If format IsNot Nothing Then args.Add(format)
            Dim results As New ActivityResults()
            args.AddRange({options, results})

            CallModule(method, args.ToArray())

            Assert.Empty(results.ErrorList)
            ' Sorting by length puts "Doc.bmp" ahead of "Doc, Page 2.bmp", matching the order in
            ' the expected list.
            Assert.Equal(files.Split("|"c), Directory.GetFiles(Path.Combine(server.Root, "out")).Select(AddressOf Path.GetFileName).OrderBy(Function(f) f.Length))
            Dim first As String = Path.Combine(server.Root, "out", files.Split("|"c)(0))
            Select Case extension
                Case ".pdf"
                    Dim pdf As String = File.ReadAllText(first)
                    Assert.StartsWith("%PDF-1.4", pdf)
                    ' "/Count 2 " shows that both pages of the document are in the PDF.
                    Assert.Contains("/Count 2 ", pdf)
                    Assert.Contains("/MediaBox [0 0 " & firstPage.Replace("x", " ") & "]", pdf)
                    Assert.EndsWith("%%EOF" & vbLf, pdf)
                Case ".txt"
                    ' The two page texts are joined by CRLF, first page first.
                    Assert.Equal("Tëxt 40" & vbCrLf & "Tëxt 20", File.ReadAllText(first))
                Case ".docx"
                    Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(first))
                Case Else
                    Using picture As Image = Image.FromFile(first)
                        Assert.Equal(firstPage, picture.Width & "x" & picture.Height)
                        ' A TIFF holds both pages as frames; the per-page formats hold one page
                        ' per file.
                        Assert.Equal(If(extension = ".tif", 2, 1), picture.GetFrameCount(FrameDimension.Page))
                    End Using
            End Select
        End Using
    End Sub

    <Fact>
    Public Sub ExportErrorsAreCollected()
        Using server As New FtpServer()
            Dim document As LFSO90Lib.LFDocument = NewDocument()
            ' Without an electronic file, the .docx export has nothing to write.
            document.ElectFile = Nothing
            Dim results As New ActivityResults()

            ' "\missing" is never created on the server, so the upload of each of the two pages
            ' fails and adds one error.
            CallModule("ExportPages", document, server.Site(), New FtpDestination("\missing", "Doc"), ".png", Document_Format.DOCUMENT_FORMAT_PNG, New ExportOptions(), results)
            CallModule("ExportDocument", document, server.Site(), New FtpDestination("\", "Doc"), ".docx", Document_Format.DOCUMENT_FORMAT_ELECTRONICFILE, New ExportOptions(), results)

            Assert.Equal(3, results.ErrorList.Count)
            Assert.All(results.ErrorList.Take(2), Sub(e) Assert.StartsWith("Error in upload function. ", e))
            ' The third error comes from ExportDocument itself rather than from an upload.
            Assert.StartsWith("Error in ExportDocument function. ", results.ErrorList(2))
        End Using
    End Sub

#End Region

End Class
