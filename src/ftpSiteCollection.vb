''' <summary>
''' Stores FtpSite objects in the base list and finds or removes them by name, ignoring case by
''' upper-casing both names. Name lookups scan in order and act on the first match, so with
''' duplicate names only the earliest entry is reachable by name.
''' </summary>
<Serializable()> _
Public Class FtpSiteCollection
    Inherits CollectionBase

    Public Function Contains(ByVal item As String) As Boolean
        Dim bFound As Boolean = False

        ' Returns True at the first case-insensitive name match; an empty collection yields False.
        For Each ftpSite As FtpSite In List
            If ftpSite.Name.ToUpper() = item.ToUpper() Then
                bFound = True
                Exit For
            End If
        Next
        Return bFound
    End Function

    Public Sub Add(ByVal site As FtpSite)
        ' No name check here, so duplicate names can be stored.
        List.Add(site)
    End Sub


    Public Overloads Sub Remove(ByVal name As String)

        For Each ftpSite As FtpSite In List
            If ftpSite.Name.ToUpper() = name.ToUpper() Then
                List.Remove(ftpSite)
                ' Leaving at once after removal stops the For Each from continuing over the list
                ' it just changed.
                Exit Sub
            End If
        Next

    End Sub

    Public Overloads Sub Remove(ByVal site As FtpSite)

        For Each ftpSite As FtpSite In List
            ' Matches by name rather than by reference, so a different object with the same name
            ' removes the stored one.
            If ftpSite.Name.ToUpper() = site.Name.ToUpper() Then
                List.Remove(ftpSite)
                Exit Sub
            End If
        Next

    End Sub


    Public Overloads Sub Remove(ByVal index As Integer)

        ' An out-of-range index is ignored rather than raising an error.
        If index >= 0 And index < List.Count Then
            List.RemoveAt(index)
        End If

    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As FtpSite
        Get
            Return DirectCast(List(index), FtpSite)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal name As String) As FtpSite
        Get
            Dim ftpSite As FtpSite = Nothing

            For Each site As FtpSite In List
                If site.Name.ToUpper() = name.ToUpper() Then
                    ftpSite = site
                    Exit For
                End If
            Next

            ' Stays Nothing when no name matches.
            Return ftpSite
        End Get

    End Property
End Class
