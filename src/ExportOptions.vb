''' <summary>
''' Holds the settings for one export as serializable properties, each with a default: the "TIFF-LZW
''' (color/grayscale)" format, no annotations, sticky notes or blacked-out redactions, "No
''' rotation", and a scale of 10000. Each setter stores its value unchanged, with no checking or
''' conversion.
''' </summary>
<Serializable()> _
Public Class ExportOptions
    ''' <summary>
    ''' Format is free text rather than an enum, so any string is accepted exactly as given.
    ''' </summary>
    Private _format As String = "TIFF-LZW (color/grayscale)"
    Private _includeAnnotations As Boolean = False
    Private _includeStickyNotes As Boolean = False
    Private _blackoutRedactions As Boolean = False
    ''' <summary>
    ''' Rotation is also free text, so any string is stored as given.
    ''' </summary>
    Private _imageRotation As String = "No rotation"
    ''' <summary>
    ''' Every integer is accepted, including zero and negative values.
    ''' </summary>
    Private _imageScale As Integer = 10000

    Public Property Format() As String
        Get
            Return _format
        End Get
        Set(ByVal value As String)
            _format = value
        End Set
    End Property

    Public Property IncludeAnnotations() As Boolean
        Get
            Return _includeAnnotations
        End Get
        Set(ByVal value As Boolean)
            _includeAnnotations = value
        End Set
    End Property

    Public Property IncludeStickyNotes() As Boolean
        Get
            Return _includeStickyNotes
        End Get
        Set(ByVal value As Boolean)
            _includeStickyNotes = value
        End Set
    End Property

    Public Property BlackoutRedactions() As Boolean
        Get
            Return _blackoutRedactions
        End Get
        Set(ByVal value As Boolean)
            _blackoutRedactions = value
        End Set
    End Property

    Public Property ImageRotation() As String
        Get
            Return _imageRotation
        End Get
        Set(ByVal value As String)
            _imageRotation = value
        End Set
    End Property

    Public Property ImageScale() As Integer
        Get
            Return _imageScale
        End Get
        Set(ByVal value As Integer)
            _imageScale = value
        End Set
    End Property
End Class
