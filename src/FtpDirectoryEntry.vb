Imports System.Text.RegularExpressions

''' <summary>
''' One line of an FTP LIST answer. The site's listing style is not known here, so both forms that
''' servers send are read:
''' MS-DOS "12-15-26  05:37PM       &lt;DIR&gt;          docs" and
''' UNIX "drwxr-xr-x   2 user group  4096 Dec 15 17:37 docs".
''' </summary>
<Serializable()> _
Public Class FtpDirectoryEntry

    Public Enum DirectoryEntryTypes
        File
        Folder
    End Enum

#Region "Private Members"
    Private Shared ReadOnly MsDosListing As New Regex("^\d{1,2}-\d{1,2}-\d{2,4}\s+\d{1,2}:\d{2}\s*(AM|PM)?\s+(?<size><DIR>|\d+)\s+(?<name>.+)$", RegexOptions.IgnoreCase)
    Private Shared ReadOnly UnixListing As New Regex("^(?<type>[-dlbcps])\S{9}\S*\s+\d+\s+\S+\s+\S+\s+\d+\s+\w{3}\s+\d{1,2}\s+(\d{1,2}:\d{2}|\d{4})\s(?<name>.+)$")

    Private _fileType As DirectoryEntryTypes = DirectoryEntryTypes.File
    Private _filename As String = String.Empty
#End Region

#Region "Initialization"
    Public Sub New(ByVal ftpListing As String, ByVal path As String)
        Dim entry As Match = MsDosListing.Match(ftpListing)
        If entry.Success Then
            _fileType = IIf(entry.Groups("size").Value.ToUpper() = "<DIR>", DirectoryEntryTypes.Folder, DirectoryEntryTypes.File)
        Else
            entry = UnixListing.Match(ftpListing)
            If entry.Success Then
                _fileType = IIf(entry.Groups("type").Value = "d", DirectoryEntryTypes.Folder, DirectoryEntryTypes.File)
            End If
        End If

        ' A line in neither form (such as "total 8") is kept as a file named by the whole line.
        _filename = IIf(entry.Success, entry.Groups("name").Value, ftpListing.Trim())
    End Sub
#End Region

#Region "Public Properties"
    Public ReadOnly Property FileType As DirectoryEntryTypes
        Get
            Return _fileType
        End Get
    End Property

    ''' <summary>
    ''' The entry's name as the server has it, without the folder it was listed in.
    ''' </summary>
    Public ReadOnly Property Filename As String
        Get
            Return _filename
        End Get
    End Property

    Public ReadOnly Property NameOnly As String
        Get
            Return _filename
        End Get
    End Property
#End Region

End Class
