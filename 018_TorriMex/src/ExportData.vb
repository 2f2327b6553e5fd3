''' <summary>
''' Carries one document's identifier, export file name and page count together.
''' </summary>
Public Structure ExportData
    Public strDocIdentifier As String
    Public strExportFilename As String
    Public iPagecount As Integer
End Structure
