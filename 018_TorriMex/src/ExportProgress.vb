''' <summary>
''' Reports one document's export state, including which page of how many is currently being
''' exported.
''' </summary>
Public Structure ExportProgress
    Public strDocIdentifier As String
    Public iResult As Integer
    Public iCurrentPageIndex As Integer
    Public iPageCount As Integer
    Public strExportFilename As String
End Structure
