Public Class _7_Sixth_Generation
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Function ButtonClick(ByVal Cmd As String) As Boolean
        Dim res As Boolean = False
        ' Only an empty command moves forward; any other value steps back.
        If Cmd = "" Then
            res = Me.TipsAndTricks.ShowNext()
        Else
            res = Me.TipsAndTricks.ShowPrev()
        End If
        Return res
    End Function
End Class
