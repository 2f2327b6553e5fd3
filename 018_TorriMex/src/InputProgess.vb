''' <summary>
''' Holds a document's input status for one file path: progress, result and error text.
''' </summary>
Public Structure InputProgess
    Public strDocIdentifier As String
    Public strFilepath As String
    Public iProgress As Integer
    Public iResult As Integer
    Public strError As String
End Structure
