''' <summary>
''' Form type whose declaration here adds no members or handlers.
''' </summary>
Public Class frmProgress

End Class
