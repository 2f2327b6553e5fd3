''' <summary>
''' The wizard's tab control: draws its tab headers itself (the designer sets DrawMode OwnerDrawFixed),
''' the selected step raised and bold, a disabled step greyed, and keeps the user from selecting a
''' page that the program has disabled (Form1.SwitchBaseTabPage enables only the current step).
''' </summary>
Public Class BaseTabControl
    Inherits TabControl

    Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
        If e.Index < 0 OrElse e.Index >= TabPages.Count Then Return
        Dim page As TabPage = TabPages(e.Index)
        Dim selected As Boolean = (e.Index = SelectedIndex)
        Dim back As Color = If(selected, SystemColors.Window, SystemColors.Control)
        Using b As New SolidBrush(back)
            e.Graphics.FillRectangle(b, e.Bounds)
        End Using
        Dim fore As Color = If(page.Enabled, SystemColors.ControlText, SystemColors.GrayText)
        Using f As New Font(Font, If(selected, FontStyle.Bold, FontStyle.Regular))
            TextRenderer.DrawText(e.Graphics, page.Text, f, e.Bounds, fore,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Using
        MyBase.OnDrawItem(e)
    End Sub

    ' a page enabled or disabled gets its header redrawn; pages start disabled but the first, the step
    ' selected at start (Form1.SwitchBaseTabPage changes nothing while its step is selected already)
    Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        e.Control.Enabled = (Controls.Count = 1)
        AddHandler e.Control.EnabledChanged, AddressOf PageEnabledChanged
    End Sub

    Protected Overrides Sub OnControlRemoved(e As ControlEventArgs)
        RemoveHandler e.Control.EnabledChanged, AddressOf PageEnabledChanged
        MyBase.OnControlRemoved(e)
    End Sub

    Private Sub PageEnabledChanged(sender As Object, e As EventArgs)
        Invalidate()
    End Sub

    Protected Overrides Sub OnSelecting(e As TabControlCancelEventArgs)
        If e.TabPage IsNot Nothing AndAlso Not e.TabPage.Enabled Then e.Cancel = True
        MyBase.OnSelecting(e)
    End Sub

End Class
