''' <summary>
''' Holds one scan target's settings: path, name, guid, file type, quality and integer options.
''' </summary>
Public Class clsScanTargetConfig
    Public scan_path As String '@path
    Public name As String
    Public guid As String
    Public filetype As String
    Public quality As Integer
    Public autoscan As Integer
    Public spacetarget As Integer
    Public folderbutton As Integer
    Public autoname As Integer
End Class
