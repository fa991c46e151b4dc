''' <summary>
''' Groups the option enums for an existing target file and for a missing path.
''' </summary>
Public Class ProjectEnums

    Public Enum FilenameOptionsEnum
        Overwrite
        OverwriteWarn
        OverwriteNewer
        Rename
        ReportError
    End Enum

    Public Enum PathOptionsEnum
        Create
        CreateWarn
        ReportError
    End Enum
End Class
