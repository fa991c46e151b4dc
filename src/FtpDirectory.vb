Imports System.Collections.Generic
Imports System.Collections

''' <summary>
''' Each entry holds one line of an FTP listing, parsed by FtpDirectoryEntry together with the
''' directory path.
''' </summary>
<Serializable()> _
Public Class FtpDirectory
    Inherits CollectionBase

    Private Const slash As Char = "/"c

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Expects lines ending in CR or CRLF. For example, "a" CRLF "b" CRLF becomes "a", "b" and an
    ''' empty last piece, which is skipped.
    ''' </summary>
    Public Sub New(ByVal ftpResponse As String, ByVal path As String)

        Dim dirEntries As String() = ftpResponse.Replace(Chr(10), "").Split(Chr(13))

        For Each dirEntry As String In dirEntries
            If dirEntry <> String.Empty Then
                List.Add(New FtpDirectoryEntry(dirEntry, path))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns a new list, so adding to or removing from it leaves this collection unchanged. The
    ''' entries themselves are shared with the collection.
    ''' </summary>
    Public Function EnumAllEntries() As List(Of FtpDirectoryEntry)
        Dim entries As New List(Of FtpDirectoryEntry)

        For Each e As FtpDirectoryEntry In List
            entries.Add(e)
        Next e

        Return entries
    End Function

    Public Function EnumFileEntries() As List(Of FtpDirectoryEntry)
        Dim entries As New List(Of FtpDirectoryEntry)

        For Each e As FtpDirectoryEntry In List
            ' Only entries whose FileType is File are kept, so entries of any other type are left
            ' out.
            If e.FileType = FtpDirectoryEntry.DirectoryEntryTypes.File Then
                entries.Add(e)
            End If
        Next e

        Return entries
    End Function

    Public Function EnumFolderEntries() As List(Of FtpDirectoryEntry)
        Dim entries As New List(Of FtpDirectoryEntry)

        For Each e As FtpDirectoryEntry In List
            If e.FileType = FtpDirectoryEntry.DirectoryEntryTypes.Folder Then
                entries.Add(e)
            End If
        Next e

        Return entries
    End Function


End Class
