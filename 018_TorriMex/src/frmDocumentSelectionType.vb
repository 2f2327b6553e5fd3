''' <summary>
''' The purpose a document selection serves: saving, printing, e-mail, export or Twain, numbered
''' from 0.
''' </summary>
Public Enum FrmDocumentSelectionType
    SaveAs
    Print
    EMail
    ExportTarget
    Twain
End Enum
