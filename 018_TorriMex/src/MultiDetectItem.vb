''' <summary>One snapshot file of a multi-detection: where it was written and where it goes.</summary>
Public Class MultiDetectItem
    Public strSourceFilename As String = ""
    Public strTargetFilename As String = ""
End Class
