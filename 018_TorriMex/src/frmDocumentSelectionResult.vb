''' <summary>
''' Outcome of a document selection; Unknown is -1, so SaveAll is 0, SaveSelected 1 and Cancel 2.
''' </summary>
Public Enum FrmDocumentSelectionResult
    [Unknown] = -1
    SaveAll
    SaveSelected
    [Cancel]
End Enum
