' Stand-in of the repository's object library (LFSO90Lib): a repository kept in memory, with
' folders and documents whose pages are images with their text, and an electronic file.
Imports System.Drawing

Namespace LFSO90Lib

    Public Enum Entry_Type
        ENTRY_TYPE_FOLDER = 0
        ENTRY_TYPE_DOCUMENT = 1
    End Enum

    Public Interface ILFDatabase
        Function GetEntryByID(ByVal id As Integer) As LFEntry
    End Interface

    Public MustInherit Class LFEntry
        Implements IDisposable

        Public Property Id As Integer
        Public Property Name As String
        Public MustOverride ReadOnly Property EntryType As Entry_Type

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class LFFolder
        Inherits LFEntry

        Public Overrides ReadOnly Property EntryType As Entry_Type
            Get
                Return Entry_Type.ENTRY_TYPE_FOLDER
            End Get
        End Property
    End Class

    Public Class LFElectronicFile
        Public Property Extension As String
        Public Property Data As Byte()
    End Class

    Public Class LFPage
        Public Property Image As Image
        Public Property Text As String
    End Class

    ''' <summary>A document's pages, numbered from 1, with the marks that choose pages for export.</summary>
    Public Class LFDocumentPages
        Private ReadOnly _pages As New List(Of LFPage)
        Private ReadOnly _marked As New HashSet(Of Integer)

        Public ReadOnly Property Count As Integer
            Get
                Return _pages.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As LFPage
            Get
                Return _pages(index - 1)
            End Get
        End Property

        Public Sub Add(ByVal page As LFPage)
            _pages.Add(page)
        End Sub

        Public Sub UnmarkAllPages()
            _marked.Clear()
        End Sub

        Public Sub MarkPageByIndex(ByVal index As Integer)
            If index < 1 OrElse index > _pages.Count Then Throw New ArgumentOutOfRangeException(NameOf(index))
            _marked.Add(index)
        End Sub

        Public Function MarkedPages() As List(Of LFPage)
            Return _marked.OrderBy(Function(i) i).Select(Function(i) _pages(i - 1)).ToList()
        End Function
    End Class

    Public Class LFDocument
        Inherits LFEntry

        Public Overrides ReadOnly Property EntryType As Entry_Type
            Get
                Return Entry_Type.ENTRY_TYPE_DOCUMENT
            End Get
        End Property

        Public ReadOnly Property Pages As New LFDocumentPages()
        Public Property ElectFile As LFElectronicFile

        Public ReadOnly Property ElectFileSize As Long
            Get
                Return If(ElectFile Is Nothing OrElse ElectFile.Data Is Nothing, 0, ElectFile.Data.LongLength)
            End Get
        End Property
    End Class

    Public Class LFDatabase
        Implements ILFDatabase

        Private ReadOnly _entries As New Dictionary(Of Integer, LFEntry)

        Public Function CreateDocument(ByVal name As String) As LFDocument
            Return Add(New LFDocument With {.Name = name})
        End Function

        Public Function CreateFolder(ByVal name As String) As LFFolder
            Return Add(New LFFolder With {.Name = name})
        End Function

        Private Function Add(Of T As LFEntry)(ByVal entry As T) As T
            entry.Id = _entries.Count + 1
            _entries.Add(entry.Id, entry)
            Return entry
        End Function

        Public Function GetEntryByID(ByVal id As Integer) As LFEntry Implements ILFDatabase.GetEntryByID
            If Not _entries.ContainsKey(id) Then Throw New ArgumentException("Entry " & id & " not found.")
            Return _entries(id)
        End Function
    End Class

End Namespace
