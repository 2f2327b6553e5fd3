''' <summary>
''' Names the store a document belongs to (archive, trash box or clipboard), numbered from 0.
''' </summary>
Public Enum MultiDokType
    Archive = 0
    Trashbox = 1
    Clipboard = 2
End Enum
