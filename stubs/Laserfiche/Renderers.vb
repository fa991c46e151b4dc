' Stand-ins of the repository's renderers (DocumentProcessor90, PdfExporter90): their output is
' computed from the stand-in document's pages with System.Drawing; documents here carry no
' annotations, sticky notes or redactions, so those settings are kept and change nothing.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

Namespace DocumentProcessor90

    Public Enum Document_Format
        DOCUMENT_FORMAT_TIFFG4
        DOCUMENT_FORMAT_TIFFJPEG
        DOCUMENT_FORMAT_TIFFLZW
        DOCUMENT_FORMAT_BMP
        DOCUMENT_FORMAT_JPEG
        DOCUMENT_FORMAT_PNG
        DOCUMENT_FORMAT_TEXT
        DOCUMENT_FORMAT_ELECTRONICFILE
    End Enum

    Public Enum Image_Rotation_Amount
        ROTATION_DEGREES_0
        ROTATION_DEGREES_90
        ROTATION_DEGREES_180
        ROTATION_DEGREES_270
    End Enum

    ''' <summary>
    ''' Exports the pages given by AddSourcePages, or else every page of SourceDocument: text as a
    ''' String, the electronic file's bytes, or the pages as one image file (several frames for TIFF).
    ''' </summary>
    Public Class DocumentExporter
        Private _pages As List(Of LFSO90Lib.LFPage)

        Public Property Annotate As Boolean
        Public Property IncludeStickyNotes As Boolean
        Public Property BlackoutRedactions As Boolean
        ''' <summary>Size in hundredths of a percent: 10000 is full size.</summary>
        Public Property Scale As Integer = 10000
        Public Property Rotation As Image_Rotation_Amount
        Public Property Format As Document_Format
        Public Property SourceDocument As LFSO90Lib.LFDocument

        Public Sub AddSourcePages(ByVal pages As LFSO90Lib.LFDocumentPages)
            _pages = pages.MarkedPages()
        End Sub

        Public Function Export() As Object
            Select Case Format
                Case Document_Format.DOCUMENT_FORMAT_ELECTRONICFILE
                    Return SourceDocument.ElectFile.Data
                Case Document_Format.DOCUMENT_FORMAT_TEXT
                    Return String.Join(vbCrLf, SelectedPages().Select(Function(p) p.Text))
                Case Else
                    Return EncodePages()
            End Select
        End Function

        Private Function SelectedPages() As List(Of LFSO90Lib.LFPage)
            If _pages IsNot Nothing Then Return _pages
            Return Enumerable.Range(1, SourceDocument.Pages.Count).Select(Function(i) SourceDocument.Pages(i)).ToList()
        End Function

        Private Function RenderPage(ByVal page As LFSO90Lib.LFPage) As Bitmap
            Dim width As Integer = Math.Max(1, CInt(page.Image.Width * CLng(Scale) \ 10000))
            Dim height As Integer = Math.Max(1, CInt(page.Image.Height * CLng(Scale) \ 10000))
            Dim bitmap As New Bitmap(page.Image, width, height)
            bitmap.RotateFlip(CType(CInt(Rotation), RotateFlipType)) ' the four rotations are RotateFlipType 0 to 3
            Return bitmap
        End Function

        Private Function EncodePages() As Byte()
            Dim imageFormat As ImageFormat
            Select Case Format
                Case Document_Format.DOCUMENT_FORMAT_BMP
                    imageFormat = ImageFormat.Bmp
                Case Document_Format.DOCUMENT_FORMAT_JPEG
                    imageFormat = ImageFormat.Jpeg
                Case Document_Format.DOCUMENT_FORMAT_PNG
                    imageFormat = ImageFormat.Png
                Case Else
                    imageFormat = ImageFormat.Tiff
            End Select
            Dim codec As ImageCodecInfo = ImageCodecInfo.GetImageEncoders().First(Function(c) c.FormatID = imageFormat.Guid)
            Dim pages As List(Of Bitmap) = SelectedPages().Select(AddressOf RenderPage).ToList()
            Using stream As New MemoryStream()
                If imageFormat.Equals(ImageFormat.Tiff) Then
                    WriteTiff(pages, stream)
                Else
                    pages(0).Save(stream, codec, Nothing)
                End If
                pages.ForEach(Sub(p) p.Dispose())
                Return stream.ToArray()
            End Using
        End Function

        ''' <summary>
        ''' Writes a TIFF with one uncompressed 24-bit RGB frame a page, for each TIFF format: libgdiplus,
        ''' System.Drawing under Mono, cannot add frames to a TIFF (SaveAdd is not implemented).
        ''' </summary>
        Private Shared Sub WriteTiff(ByVal pages As List(Of Bitmap), ByVal stream As MemoryStream)
            Dim writer As New BinaryWriter(stream)
            writer.Write(New Byte() {&H49, &H49, 42, 0}) ' little-endian TIFF
            Dim nextIfdOffsetAt As Long = stream.Position
            writer.Write(0)
            For Each page As Bitmap In pages
                Dim dataOffset As Integer = CInt(stream.Position)
                Dim data As BitmapData = page.LockBits(New Rectangle(0, 0, page.Width, page.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
                Dim row(data.Stride - 1) As Byte
                For y As Integer = 0 To page.Height - 1
                    Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, data.Stride)
                    For x As Integer = 0 To page.Width - 1
                        writer.Write(New Byte() {row(3 * x + 2), row(3 * x + 1), row(3 * x)}) ' BGR to RGB
                    Next
                Next
                page.UnlockBits(data)
                Dim bitsPerSampleOffset As Integer = CInt(stream.Position)
                writer.Write(New Short() {8, 8, 8}.SelectMany(AddressOf BitConverter.GetBytes).ToArray())
                Dim ifdOffset As Integer = CInt(stream.Position)
                stream.Position = nextIfdOffsetAt
                writer.Write(ifdOffset)
                stream.Position = ifdOffset
                ' Tag, type (3 short, 4 long), count, value or offset of the values.
                Dim entries As Integer(,) = {{256, 4, 1, page.Width}, {257, 4, 1, page.Height}, {258, 3, 3, bitsPerSampleOffset}, _
                    {259, 3, 1, 1}, {262, 3, 1, 2}, {273, 4, 1, dataOffset}, {277, 3, 1, 3}, {278, 4, 1, page.Height}, _
                    {279, 4, 1, bitsPerSampleOffset - dataOffset}}
                writer.Write(CShort(entries.GetLength(0)))
                For i As Integer = 0 To entries.GetLength(0) - 1
                    writer.Write(CShort(entries(i, 0)))
                    writer.Write(CShort(entries(i, 1)))
                    writer.Write(entries(i, 2))
                    writer.Write(entries(i, 3))
                Next
                nextIfdOffsetAt = stream.Position
                writer.Write(0)
            Next
        End Sub
    End Class

End Namespace

Namespace PdfExporter90

    <Flags()> _
    Public Enum DocumentLayers
        PDF_DOCUMENT_LAYER_IMAGE = 1
        PDF_DOCUMENT_LAYER_ANNOTATIONS = 2
    End Enum

    Public Enum RedactionOptions
        PDF_REDACTION_OPTION_REDACTION_EXCLUDE_ANNOTATIONS = 0
        PDF_REDACTION_OPTION_BLACKOUT_ALL = 1
    End Enum

    Public Enum MetaDataOptions
        PDF_METADATA_NONE = 0
        PDF_METADATA_ALL = 1
    End Enum

    Public Class ExportOptions
        Public Property Layers As DocumentLayers = DocumentLayers.PDF_DOCUMENT_LAYER_IMAGE
        Public Property RedactionOption As Integer
        Public Property MetadataOptions As MetaDataOptions

        Public Sub SetLayers(ByVal layers As DocumentLayers)
            Me.Layers = layers
        End Sub

        Public Sub SetRedactionOption(ByVal value As Integer)
            RedactionOption = value
        End Sub

        Public Sub SetMetadataOptions(ByVal value As MetaDataOptions)
            MetadataOptions = value
        End Sub
    End Class

    ''' <summary>Writes a PDF with one page a document page, each page its image as a JPEG.</summary>
    Public Class PdfExporter
        Private _options As New ExportOptions()

        Public Sub SetOptions(ByVal options As ExportOptions)
            _options = options
        End Sub

        ''' <summary>
        ''' ExportPages never reads the options given to SetOptions, so the chosen layers, redaction
        ''' option and metadata option leave the PDF unchanged in this stub, whereas the library's
        ''' exporter applies them to what it writes.
        ''' </summary>
        Public Function ExportPages(ByVal document As LFSO90Lib.LFDocument) As Byte()
            Dim pageCount As Integer = document.Pages.Count
            Dim offsets As New List(Of Long)
            Using stream As New MemoryStream()
                Dim write As Action(Of String) = Sub(text) stream.Write(System.Text.Encoding.ASCII.GetBytes(text), 0, text.Length)
                Dim startObject As Action = Sub()
                                                offsets.Add(stream.Position)
                                                write(offsets.Count & " 0 obj" & vbLf)
                                            End Sub
                write("%PDF-1.4" & vbLf)
                startObject()
                write("<< /Type /Catalog /Pages 2 0 R >>" & vbLf & "endobj" & vbLf)
                startObject()
                write("<< /Type /Pages /Count " & pageCount & " /Kids [" & String.Join(" ", Enumerable.Range(0, pageCount).Select(Function(i) (3 + 3 * i) & " 0 R")) & "] >>" & vbLf & "endobj" & vbLf)
                For i As Integer = 1 To pageCount
                    Dim image As Image = document.Pages(i).Image
                    Dim jpeg As Byte()
                    Using jpegStream As New MemoryStream()
                        image.Save(jpegStream, ImageFormat.Jpeg)
                        jpeg = jpegStream.ToArray()
                    End Using
                    Dim first As Integer = offsets.Count + 1
                    Dim content As String = "q " & image.Width & " 0 0 " & image.Height & " 0 0 cm /Im0 Do Q"
                    startObject()
                    write("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & image.Width & " " & image.Height & "] /Resources << /XObject << /Im0 " & (first + 2) & " 0 R >> >> /Contents " & (first + 1) & " 0 R >>" & vbLf & "endobj" & vbLf)
                    startObject()
                    write("<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content & vbLf & "endstream" & vbLf & "endobj" & vbLf)
                    startObject()
                    write("<< /Type /XObject /Subtype /Image /Width " & image.Width & " /Height " & image.Height & " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & jpeg.Length & " >>" & vbLf & "stream" & vbLf)
                    stream.Write(jpeg, 0, jpeg.Length)
                    write(vbLf & "endstream" & vbLf & "endobj" & vbLf)
                Next
                Dim xref As Long = stream.Position
                write("xref" & vbLf & "0 " & (offsets.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each offset As Long In offsets
                    write(offset.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                write("trailer" & vbLf & "<< /Size " & (offsets.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
                Return stream.ToArray()
            End Using
        End Function
    End Class

End Namespace
