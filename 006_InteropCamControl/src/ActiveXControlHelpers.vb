''' <summary>
''' Helpers of the ActiveX-style UserControl (Cam): OLE colour conversion for COM hosts, focus
''' tracking inside the control, and the window messages its WndProc watches. Works with the
''' control's own state only (no user32 calls).
''' </summary>
Friend Module ActiveXControlHelpers

    Public Const WM_DESTROY As Integer = &H2
    Public Const WM_SETFOCUS As Integer = &H7
    Public Const WM_LBUTTONDOWN As Integer = &H201
    Public Const WM_RBUTTONDOWN As Integer = &H204
    Public Const WM_PARENTNOTIFY As Integer = &H210

    ''' <summary>The OLE colour (0x00BBGGRR, or a system colour index) that COM hosts use.</summary>
    Public Function GetOleColorFromColor(ByVal c As Color) As Integer
        Return ColorTranslator.ToOle(c)
    End Function

    Public Function GetColorFromOleColor(ByVal oleColor As Integer) As Color
        Return ColorTranslator.FromOle(oleColor)
    End Function

    ''' <summary>
    ''' Called when the control itself loses the focus. A host that is no Windows Forms container
    ''' does not track which child holds the focus; when the focus went to one of the control's
    ''' children, that child becomes the control's ActiveControl, so the control hands the focus back
    ''' to it later (ValidationHandler). When the focus left the control, the host has it: nothing to do.
    ''' </summary>
    Public Sub HandleFocus(ByVal f As UserControl)
        Dim focused As Control = FocusedChild(f)
        If focused IsNot Nothing AndAlso focused IsNot f.ActiveControl Then f.ActiveControl = focused
    End Sub

    Private Function FocusedChild(ByVal parent As Control) As Control
        For Each c As Control In parent.Controls
            If c.Focused Then Return c
            Dim inner As Control = FocusedChild(c)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Joins the handler to the LostFocus of the control and of every control inside it, also of
    ''' controls added to them later, so the UserControl learns when the focus leaves one of its
    ''' children.
    ''' </summary>
    Public Sub WireUpHandlers(ByVal c As Control, ByVal handler As EventHandler)
        AddHandler c.LostFocus, handler
        AddHandler c.ControlAdded, Sub(sender As Object, e As ControlEventArgs) WireUpHandlers(e.Control, handler)
        For Each child As Control In c.Controls
            WireUpHandlers(child, handler)
        Next
    End Sub

End Module
