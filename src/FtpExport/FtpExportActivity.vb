Imports FtpExport.FtpExport
Imports Laserfiche.Custom.Activities
Imports Laserfiche.Custom.Activities.Outputs


#Region " Assembly Resolver"
Imports System.Reflection
Imports System.IO
Imports System.Workflow.ComponentModel
Imports System.Workflow.Runtime
Imports Laserfiche.Workflow.Activities.Custom
Imports Laserfiche.Workflow.Activity.Base
Imports Laserfiche.Workflow.Designer.Base
#End Region

Namespace FtpExport

    ' EXPORTER BEGIN ' --- DO NOT MODIFY THIS LINE ---
    Public Class FtpExportActivity
        Inherits CustomSingleEntryTaskActivity

#Region "Assembly Resolver"
        ''' <summary>
        ''' Runs once when the type is initialized and hooks AssemblyResolve, so that when the
        ''' runtime cannot locate an assembly it asks CurrentDomain_AssemblyResolve for it.
        ''' </summary>
        Shared Sub New()
            Dim currentDomain As AppDomain
            currentDomain = AppDomain.CurrentDomain
            AddHandler currentDomain.AssemblyResolve, AddressOf CurrentDomain_AssemblyResolve
        End Sub

        ''' <summary>
        ''' Serves the licensing assembly from this assembly's own embedded resources. It looks for
        ''' a manifest resource whose name ends with the DLL file name, reads the stream into a byte
        ''' array, and loads the assembly from those bytes instead of from disk.
        ''' </summary>
        Public Shared Function CurrentDomain_AssemblyResolve(ByVal sender As [Object], ByVal args As System.ResolveEventArgs) As Assembly
            ' The requested name is a full display name with version and key details appended, so
            ' a substring test is used instead of an equality test; requests for any other
            ' assembly fall through.
            If args.Name.Contains("LogicNP.CryptoLicensing") Then

                Dim resourceStr As String = Nothing
                For Each resourceStr In Assembly.GetExecutingAssembly().GetManifestResourceNames()
                    If resourceStr.EndsWith("LogicNP.CryptoLicensing.dll") Then
                        Dim input As Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceStr)
                        Dim assemblyData As Byte() = New [Byte](input.Length) {}
                        input.Read(assemblyData, 0, assemblyData.Length)
                        Return Reflection.Assembly.Load(assemblyData)
                    End If

                Next
            End If

            ' Nothing tells the runtime this handler could not supply the assembly, leaving
            ' resolution to other handlers or to fail.
            Return Nothing
        End Function
#End Region

#Region "Public Variables"
        ''' <summary>
        ''' These keys link SetTaskOptions on the designer side to options.GetProperty in the
        ''' module; renaming a key on one side only leaves the module reading nothing for it. The
        ''' values also equal the PropertyName strings in the argument attributes below.
        ''' </summary>
        Protected Const FtpSitePropertyName As String = "FtpSite"
        Protected Const DestinationPropertyName As String = "Destination"
        Protected Const ExportOptionsPropertyName As String = "ExportOptions"
        Protected Const LicenseDialogPropertyName As String = "LicenseDialog"
        Protected Const SuccessPropertyName As String = "Success"
#End Region

#Region "Output Arguments"
        ''' <summary>
        ''' Holds a serialized FtpSite as text; it is forwarded unchanged and deserialized only in
        ''' the module.
        ''' </summary>
        <CustomActivityInputArgument(Name:="FTP Site", _
        Description:="The destination ftp site.", _
        PropertyName:="FtpSite")> _
        Public Property FtpSite() As Object = String.Empty

        ''' <summary>
        ''' Holds a serialized FtpDestination; SetTaskOptions resolves its tokens and writes the
        ''' result back into this property before forwarding it.
        ''' </summary>
        <CustomActivityInputArgument(Name:="Export Destination", _
        Description:="The export destination information.", _
        PropertyName:="Destination")> _
         Public Property Destination() As Object = String.Empty

        ''' <summary>
        ''' Holds serialized ExportOptions, whose Format, rotation and layer settings steer which
        ''' export routine the module calls.
        ''' </summary>
        <CustomActivityInputArgument(Name:="Export Options", _
        Description:="The export options.", _
        PropertyName:="ExportOptions")> _
        Public Property ExportOptions() As Object = String.Empty

        ''' <summary>
        ''' Set in ProcessResults; true only when the module recorded no errors.
        ''' </summary>
        <CustomActivityOutputArgument(Name:="Success", _
        Description:="The indication whether the activity has succeeded or failed.", _
        PropertyName:="Success")> _
        Public Property Success() As Boolean = False

#End Region

#Region "Hidden Input Arguments"

        ''' <summary>
        ''' Has no display name or description, and SetTaskOptions does not forward it to the
        ''' module.
        ''' </summary>
        <CustomActivityInputArgument(PropertyName:="LicenseDialog")>
        Public Property LicenseDialog() As Object = Nothing

#End Region

#Region "Overloaded Methods and Properties"

        ''' <summary>
        ''' Tells the workflow runtime which module class to run for this task; OnExecute there
        ''' receives the options built in SetTaskOptions.
        ''' </summary>
        Public Overrides ReadOnly Property TaskModuleType As Type
            Get
                Return GetType(FtpExportActivityModule)
            End Get
        End Property

        Protected Overrides ReadOnly Property IsLongRunning As Boolean
            Get
                Return MyBase.IsLongRunning
            End Get
        End Property

        ''' <summary>
        ''' Runs before the module and builds its input. Destination tokens are resolved here
        ''' because OnExecute gets no execution context, only the options; the three serialized
        ''' arguments are then copied into options under the shared keys.
        ''' </summary>
        Protected Overrides Sub SetTaskOptions(ByVal executionContext As System.Workflow.ComponentModel.ActivityExecutionContext, _
                                               ByVal options As Laserfiche.Custom.Activities.CustomTaskOptions)
            ' Resolve any field tokens in the destination folder and file name
            '-----------------------------------------------------------------------------------------------------
            Dim deserializedDestination As FtpDestination = ObjectSerializer.Deserialize(Of FtpDestination)(CStr(Destination))
            ' Only text containing '%' is sent to ResolveTokensInText, so for example a folder
            ' 'exports' passes through unchanged.
            If deserializedDestination.FtpFolder.Contains( _
               "%") Then
                deserializedDestination.FtpFolder = Me.ResolveTokensInText(executionContext, deserializedDestination.FtpFolder)
            End If

            If deserializedDestination.Filename.Contains( _
                "%") Then
                deserializedDestination.Filename = Me.ResolveTokensInText(executionContext, deserializedDestination.Filename)
            End If

            ' The activity's own Destination is overwritten with the resolved copy, and that copy
            ' is what gets forwarded just below.
            Destination = ObjectSerializer.Serialize(deserializedDestination)

            '-----------------------------------------------------------------------------------------------------
            ' Add properties for the module (server side) to process. Each activity property should be added
            ' using the code below.
            options.SetProperty(FtpSitePropertyName, Me.FtpSite)
            options.SetProperty(DestinationPropertyName, Me.Destination)
            options.SetProperty(ExportOptionsPropertyName, Me.ExportOptions)
            '-----------------------------------------------------------------------------------------------------
        End Sub

        ''' <summary>
        ''' Reads the ActivityResults the module added and replays it into the workflow: Success
        ''' first, then every information, warning and error message, each through its own tracking
        ''' call.
        ''' </summary>
        Protected Overrides Sub ProcessResults(ByVal executionContext As System.Workflow.ComponentModel.ActivityExecutionContext, _
                                               ByVal results As Laserfiche.Custom.Activities.CustomTaskResults)
            '-----------------------------------------------------------------------------------------------------
            ' The following code handles the "results" object from the module (server side) and sets the value
            ' on the activity's output property. Remember to set each output property on the activity.
            Dim activityResults As ActivityResults = results.GetFirstResult(Of ActivityResults)()
            ' Mirrors the module's rule that success means an empty ErrorList; warnings do not
            ' make it false.
            Me.Success = activityResults.Success

            Dim information As String
            For Each information In activityResults.InformationList
                Me.TrackInformation(information)
            Next

            Dim warning As String
            For Each warning In activityResults.WarningList
                Me.TrackWarning(warning)
            Next

            For Each [error] As String In activityResults.ErrorList
                Me.TrackError([error])
            Next
            '-----------------------------------------------------------------------------------------------------
        End Sub
#End Region

#Region "Activity Module"
        ''' <summary>
        ''' Server-side half of the activity. OnExecute wraps its work in one Try, so an
        ''' ActivityResults is added to results on both the success and failure paths. The export
        ''' helpers catch their own exceptions and record them in it instead of throwing.
        ''' </summary>
        Public Class FtpExportActivityModule
            Inherits CustomTaskModuleBase

            ''' <summary>
            ''' Order matters: the connection and license are created and the three arguments
            ''' deserialized, then the license and entry type are checked before any FTP call. Only
            ''' after the folder is confirmed or created is the file name cleaned and the format
            ''' dispatched. Any exception thrown along the way lands in the Catch, which turns it
            ''' into a single error message.
            ''' </summary>
            Protected Overrides Sub OnExecute(ByVal options As Laserfiche.Custom.Activities.CustomTaskOptions, _
                                              ByVal results As System.Collections.Generic.List(Of Object))
                Dim activityResult As New ActivityResults()
                Try
                    ' Open Connection to Laserfiche Repository in WF 9.x (ConnectionWrapper class inherits from LFSO90Lib.LFConnection to use in WF 9.x)
                    '--------------------------------------------------------------------------
                    Using connection As ConnectionWrapper = MyBase.OpenConnection90(options.AuthenticationInformation)
                        '----------------------------------------------------------------------
                        ' Validate license here using Crypto Licensing
                        Dim license As LogicNP.CryptoLicensing.CryptoLicense = ActivityLicense.CreateLicense()
                        ' The connection's database is cast to the interface used for looking up
                        ' entries by ID.
                        Dim repo As LFSO90Lib.ILFDatabase = CType(connection.Database, LFSO90Lib.ILFDatabase)
                        Dim startDoc As LFSO90Lib.LFDocument

                        ' Get properties passed into the activity
                        Dim selectedSite As FtpSite = ObjectSerializer.Deserialize(Of FtpSite)(CStr(options.GetProperty(FtpExportActivity.FtpSitePropertyName)))
                        Dim destination As FtpDestination = ObjectSerializer.Deserialize(Of FtpDestination)(options.GetProperty(Of String)(FtpExportActivity.DestinationPropertyName))
                        Dim exportOptions As ExportOptions = ObjectSerializer.Deserialize(Of ExportOptions)(CStr(options.GetProperty(FtpExportActivity.ExportOptionsPropertyName)))

                        ' Thrown rather than returned, so the Catch below records the message and
                        ' no export happens.
                        If license.Status <> LogicNP.CryptoLicensing.LicenseStatus.Valid Then
                            Throw New System.Exception("This activity is not licensed or the evaluation period is over.")
                        End If

                        ' Rejects folders and other entry types before the starting entry is cast
                        ' to LFDocument.
                        If repo.GetEntryByID(options.PrimaryEntry.Id).EntryType <> LFSO90Lib.Entry_Type.ENTRY_TYPE_DOCUMENT Then
                            Throw New System.Exception("Starting entry must be a document.")
                        End If

                        ' Check that destination directory exists and create or report error per current path settings
                        '--------------------------------------------------------------------------

                        startDoc = CType(repo.GetEntryByID(options.PrimaryEntry.Id), LFSO90Lib.LFDocument)

                        ' ValidatePath may already have added its own warning or error. When it
                        ' returns false, this adds a second error naming the folder, e.g. "Export
                        ' destination path 'out' does not exist."
                        If Not ValidatePath(selectedSite, destination, activityResults:=activityResult) Then
                            Throw New System.Exception("Export destination path '" & destination.FtpFolder & "' does not exist.")
                        End If

                        ' Trim invalid charaters out of the filename
                        '--------------------------------------------------------------------------
                        For Each myChar As Char In System.IO.Path.GetInvalidFileNameChars
                            ' Runs after token resolution, so characters coming from field values
                            ' are removed too; on Windows a name 'Invoice 12/3: A' becomes
                            ' 'Invoice 123 A'. Path separators are among the removed characters,
                            ' so the name cannot point into a subfolder. The folder is not
                            ' cleaned.
                            destination.Filename = destination.Filename.Replace(myChar, "")
                        Next

                        ' Matches the exact display string from the options. A Format that matches
                        ' none of these cases exports nothing and adds no error, so the run still
                        ' reports success.
                        Select Case exportOptions.Format
                            Case "PDF (color/grayscale)"
                                ' PDF goes through its own exporter. TIFF, text and electronic
                                ' formats produce one file per document, while BMP, JPEG and PNG
                                ' produce one file per page.
                                ExportPDF(startDoc, selectedSite, destination, ".pdf", exportOptions, activityResult)
                            Case "TIFF Group IV (B&W only)"
                                ExportDocument(startDoc, selectedSite, destination, ".tif", DocumentProcessor90.Document_Format.DOCUMENT_FORMAT_TIFFG4, exportOptions, activityResult)
                            Case "TIFF JPEG (color/grayscale)"
                                ExportDocument(startDoc, selectedSite, destination, ".tif", DocumentProcessor90.Document_Format.DOCUMENT_FORMAT_TIFFJPEG, exportOptions, activityResult)
                            Case "TIFF-LZW (color/grayscale)"
                                ExportDocument(startDoc, selectedSite, destination, ".tif", DocumentProcessor90.Document_Format.DOCUMENT_FORMAT_TIFFLZW, exportOptions, activityResult)
                            Case "BMP (color/grayscale)"
                                ExportPages(startDoc, selectedSite, destination, ".bmp", DocumentProcessor90.Document_Format.DOCUMENT_FORMAT_BMP, exportOptions, activityResult)
                            Case "JPEG (color/grayscale)"
                                ExportPages(startDoc, selectedSite, destination, ".jpg", DocumentProcessor90.Document_Format.DOCUMENT_FORMAT_JPEG, exportOptions, activityResult)
                            Case "PNG (color/grayscale)"
                                ExportPages(startDoc, selectedSite, destination, ".png", DocumentProcessor90.Document_Format.DOCUMENT_FORMAT_PNG, exportOptions, activityResult)
                            Case "Text"
                                ExportDocument(startDoc, selectedSite, destination, ".txt", DocumentProcessor90.Document_Format.DOCUMENT_FORMAT_TEXT, exportOptions, activityResult)
                            Case "Electronic Document"
                                ' A document with no electronic file records an error instead of
                                ' exporting. Otherwise the extension comes from the stored
                                ' electronic file, e.g. 'docx' becomes '.docx'.
                                If startDoc.ElectFileSize = 0 Then
                                    activityResult.ErrorList.Add("Document '" & startDoc.Name & "' does not have a electronic document associated with it.")
                                Else
                                    ExportDocument(startDoc, selectedSite, destination, "." & startDoc.ElectFile.Extension, DocumentProcessor90.Document_Format.DOCUMENT_FORMAT_ELECTRONICFILE, exportOptions, activityResult)
                                End If
                        End Select

                        license.Dispose()
                        startDoc.Dispose()

                    End Using

                    '--------------------------------------------------------------------------
                Catch ex As System.Exception
                    ' Flattens the exception and all its inner exceptions into one error entry.
                    activityResult.ErrorList.Add(GetInnerException(ex:=ex))
                End Try
                ' Only errors decide success; warnings from path creation leave it true.
                activityResult.Success = activityResult.ErrorList.Count = 0
                results.Add(activityResult)
            End Sub

            ''' <summary>
            ''' Returns True when the folder already exists. Otherwise PathOptions decides: Create
            ''' makes the folder silently, CreateWarn makes it and adds a warning, and ReportError
            ''' leaves it missing. If creation returns False the result is False, and any other
            ''' PathOptions value also yields False.
            ''' </summary>
            Private Function ValidatePath(selectedSite As FtpSite, destination As FtpDestination, ByRef activityResults As ActivityResults) As Boolean

                Dim isValid As Boolean = False
                Try

                    If (selectedSite.DirectoryExists(destination.FtpFolder)) Then

                        isValid = True

                    Else
                        ' Select Case True takes the first Case whose condition is True, so at
                        ' most one option branch runs.
                        Select Case True

                            Case destination.PathOptions = ProjectEnums.PathOptionsEnum.Create

                                'Create option was chosen
                                If selectedSite.CreateDirectory(destination.FtpFolder) Then
                                    isValid = True
                                End If

                            Case destination.PathOptions = ProjectEnums.PathOptionsEnum.CreateWarn

                                'create warn option was chosen
                                If selectedSite.CreateDirectory(destination.FtpFolder) Then
                                    activityResults.WarningList.Add("Export destination directory '" & destination.FtpFolder & "' was created.")
                                    isValid = True
                                End If

                            Case destination.PathOptions = ProjectEnums.PathOptionsEnum.ReportError
                                'report error option was selected
                                isValid = False


                        End Select

                    End If

                Catch ex As Exception
                    ' Failures from the directory calls become an error here and a False result,
                    ' so OnExecute then adds its own path error as well.
                    activityResults.ErrorList.Add("Error in ValidatePath function. " & ex.Message)
                    isValid = False
                End Try

                Return isValid

            End Function

            ''' <summary>
            ''' Walks the InnerException chain from outer to inner; an outer 'A' wrapping 'B' gives
            ''' 'A', newline, 'B', newline, so the text ends with a trailing newline.
            ''' </summary>
            Private Function GetInnerException(ByVal ex As System.Exception) As String
                Dim msg As String = String.Empty

                While Not ex Is Nothing
                    msg += ex.Message & System.Environment.NewLine
                    ex = ex.InnerException
                End While

                Return msg
            End Function

            ''' <summary>
            ''' Exports the whole document as one file: the exporter is configured from the options,
            ''' the extension is appended to the destination's Filename, and the output is uploaded
            ''' to Fullname.
            ''' </summary>
            Private Sub ExportDocument(document As LFSO90Lib.LFDocument, selectedSite As FtpSite, destination As FtpDestination, ByVal extension As String, format As DocumentProcessor90.Document_Format, exportOptions As ExportOptions, ByRef activityResults As ActivityResults)
                Try


                    Dim docExporter As New DocumentProcessor90.DocumentExporter
                    docExporter.Annotate = exportOptions.IncludeAnnotations
                    docExporter.IncludeStickyNotes = exportOptions.IncludeStickyNotes
                    docExporter.BlackoutRedactions = exportOptions.BlackoutRedactions
                    docExporter.Scale = exportOptions.ImageScale
                    ' Rotation arrives as display text; any text not listed falls back to no
                    ' rotation.
                    Select Case exportOptions.ImageRotation
                        Case "No rotation"
                            docExporter.Rotation = DocumentProcessor90.Image_Rotation_Amount.ROTATION_DEGREES_0
                        Case "90 degrees"
                            docExporter.Rotation = DocumentProcessor90.Image_Rotation_Amount.ROTATION_DEGREES_90
                        Case "180 degrees"
                            docExporter.Rotation = DocumentProcessor90.Image_Rotation_Amount.ROTATION_DEGREES_180
                        Case "270 degrees"
                            docExporter.Rotation = DocumentProcessor90.Image_Rotation_Amount.ROTATION_DEGREES_270
                        Case Else
                            docExporter.Rotation = DocumentProcessor90.Image_Rotation_Amount.ROTATION_DEGREES_0
                    End Select
                    docExporter.Format = format
                    docExporter.SourceDocument = document

                    ' Changes the caller's FtpDestination in place; e.g. 'Invoice' becomes
                    ' 'Invoice.tif', so Fullname in the upload below ends with the extension.
                    destination.Filename += extension

                    If format = DocumentProcessor90.Document_Format.DOCUMENT_FORMAT_TEXT Then
                        ' Text output is encoded as UTF-8 bytes before upload; for other formats
                        ' the exporter's result goes to Upload directly.
                        selectedSite.Upload(System.Text.Encoding.UTF8.GetBytes(docExporter.Export), destination.Fullname, activityResults)
                    Else
                        selectedSite.Upload(docExporter.Export, destination.Fullname, activityResults)
                    End If

                    docExporter = Nothing

                Catch ex As Exception
                    activityResults.ErrorList.Add("Error in ExportDocument function. " & ex.Message)
                End Try
            End Sub

            ''' <summary>
            ''' Builds the PDF with a separate exporter whose options come only from
            ''' IncludeAnnotations and BlackoutRedactions; sticky notes, scale and rotation are not
            ''' applied in this path. All metadata is included, and the extension is appended to the
            ''' destination's Filename before uploading to Fullname.
            ''' </summary>
            Private Sub ExportPDF(document As LFSO90Lib.LFDocument, selectedSite As FtpSite, destination As FtpDestination, extension As String, exportOptions As ExportOptions, ByRef activityResults As ActivityResults)
                Try
                    Dim pdfExporter As New PdfExporter90.PdfExporter
                    Dim opts As New PdfExporter90.ExportOptions

                    ' The image layer is always exported; the annotation layer is added to it only
                    ' when IncludeAnnotations is set, and otherwise zero is added.
                    Dim layers As Integer = PdfExporter90.DocumentLayers.PDF_DOCUMENT_LAYER_IMAGE + IIf(exportOptions.IncludeAnnotations, PdfExporter90.DocumentLayers.PDF_DOCUMENT_LAYER_ANNOTATIONS, 0)
                    opts.SetLayers(CType(layers, PdfExporter90.DocumentLayers))
                    opts.SetRedactionOption(CInt(IIf(exportOptions.BlackoutRedactions, PdfExporter90.RedactionOptions.PDF_REDACTION_OPTION_BLACKOUT_ALL, PdfExporter90.RedactionOptions.PDF_REDACTION_OPTION_REDACTION_EXCLUDE_ANNOTATIONS)))
                    opts.SetMetadataOptions(PdfExporter90.MetaDataOptions.PDF_METADATA_ALL)
                    pdfExporter.SetOptions(opts)
                    destination.Filename += extension
                    selectedSite.Upload(pdfExporter.ExportPages(document), destination.Fullname, activityResults)
                Catch ex As Exception
                    activityResults.ErrorList.Add("Error in ExportPdf function. " & ex.Message)
                End Try
            End Sub

            ''' <summary>
            ''' Writes one file per page, using 1-based page indexes from 1 to Count. The first page
            ''' keeps the plain name and later pages get ', Page n', e.g. 'Scan' with three pages as
            ''' PNG gives 'Scan.png', 'Scan, Page 2.png' and 'Scan, Page 3.png'. Unlike
            ''' ExportDocument, this leaves destination.Filename unchanged. A document with no pages
            ''' uploads nothing and records no error.
            ''' </summary>
            Private Sub ExportPages(document As LFSO90Lib.LFDocument, selectedSite As FtpSite, destination As FtpDestination, ByVal extension As String, format As DocumentProcessor90.Document_Format, exportOptions As ExportOptions, ByRef activityResults As ActivityResults)
                Try

                    Dim docPages As LFSO90Lib.LFDocumentPages = document.Pages
                    For i As Integer = 1 To docPages.Count
                        Dim docExporter As New DocumentProcessor90.DocumentExporter
                        Dim page As FtpDestination
                        If i = 1 Then
                            page = New FtpDestination(destination.FtpFolder, destination.Filename + extension)
                        Else
                            page = New FtpDestination(destination.FtpFolder, destination.Filename + ", Page " + i.ToString + extension)
                        End If

                        docExporter.Annotate = exportOptions.IncludeAnnotations
                        docExporter.IncludeStickyNotes = exportOptions.IncludeStickyNotes
                        docExporter.BlackoutRedactions = exportOptions.BlackoutRedactions
                        docExporter.Scale = exportOptions.ImageScale
                        Select Case exportOptions.ImageRotation
                            Case "No rotation"
                                docExporter.Rotation = DocumentProcessor90.Image_Rotation_Amount.ROTATION_DEGREES_0
                            Case "90 degrees"
                                docExporter.Rotation = DocumentProcessor90.Image_Rotation_Amount.ROTATION_DEGREES_90
                            Case "180 degrees"
                                docExporter.Rotation = DocumentProcessor90.Image_Rotation_Amount.ROTATION_DEGREES_180
                            Case "270 degrees"
                                docExporter.Rotation = DocumentProcessor90.Image_Rotation_Amount.ROTATION_DEGREES_270
                            Case Else
                                docExporter.Rotation = DocumentProcessor90.Image_Rotation_Amount.ROTATION_DEGREES_0
                        End Select
                        docExporter.Format = format

                        ' Unmarking first leaves only page i marked on the shared pages collection
                        ' before it is passed to AddSourcePages.
                        docPages.UnmarkAllPages()
                        docPages.MarkPageByIndex(i)
                        docExporter.AddSourcePages(docPages)

                        ' An exception on any page jumps to the Catch outside the loop, so the
                        ' remaining pages are not uploaded and one error is recorded.
                        selectedSite.Upload(docExporter.Export, page.Fullname, activityResults)
                        page = Nothing
                        docExporter = Nothing
                    Next
                Catch ex As Exception
                    activityResults.ErrorList.Add("Error in ExportPages function. " & ex.Message)
                End Try
            End Sub
        End Class
#End Region

    End Class
End Namespace
' EXPORTER END ' --- DO NOT MODIFY THIS LINE ---
