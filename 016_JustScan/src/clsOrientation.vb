''' <summary>
''' Holds a window width and height plus an index as public fields.
''' </summary>
Public Class clsOrientation
    Public window_width As Integer
    Public window_height As Integer
    Public index As Integer
End Class
