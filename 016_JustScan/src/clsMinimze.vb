''' <summary>
''' Who last minimised or restored the window: the program (auto-minimise) or the user. 1 = yes.
''' </summary>
Public Class clsMinimze
    Public progNorm As Integer
    Public progMinimized As Integer
    Public userNorm As Integer
    Public userMinimized As Integer
End Class
