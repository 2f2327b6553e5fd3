''' <summary>
''' Carries a click on a target tile's name to the main window, which scans into that target.
''' </summary>
Public Class clsSaveTargetEvent
    Public Event TargetNameClicked(ByRef obj As SaveTargetControl)

    Public Sub RaiseTargetNameClicked(ByRef obj As SaveTargetControl)
        RaiseEvent TargetNameClicked(obj)
    End Sub
End Class
