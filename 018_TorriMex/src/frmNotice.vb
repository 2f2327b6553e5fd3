''' <summary>
''' Notice window: a title (Label1), a text (Label2), a hint (Label3), an OK row (Button1) and a
''' row of two choices (Button2, Button3). Callers hide rows through TableLayoutPanel1.RowStyles
''' (3 = OK row, 4 = choice row). iButtonIndexPressed tells which button closed it: 0 = Button1,
''' 1 = Button2, 2 = Button3, -1 = closed otherwise.
''' </summary>
Public Class frmNotice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only Button_Click changes this value, so closing through the title bar leaves it at -1.
    ''' </summary>
    Public iButtonIndexPressed As Integer = -1

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    ''' <summary>
    ''' FlowButtons is private, so callers reach Button2 and Button3 only through their own fields.
    ''' </summary>
    Private FlowButtons As FlowLayoutPanel

    Public Sub New()
        TableLayoutPanel1 = New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 5, .Padding = New Padding(10)}
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ' The five absolute heights, one per row (title, text, hint, OK row, choice row), add up
        ' to 220 pixels. With 10 pixels of padding above and below, that gives the 240-pixel
        ' client height.
        For Each h As Single In New Single() {30, 60, 50, 40, 40}
            TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Absolute, h))
        Next
        Label1 = New Label With {.Dock = DockStyle.Fill, .Font = New Font(Me.Font.FontFamily, 11, FontStyle.Bold)}
        Label2 = New Label With {.Dock = DockStyle.Fill}
        Label3 = New Label With {.Dock = DockStyle.Fill}
        ' Anchor None centres Button1 within its cell.
        Button1 = New Button With {.Text = "OK", .Anchor = AnchorStyles.None, .Size = New Size(100, 28)}
        Button2 = New Button With {.Text = "Yes", .Size = New Size(100, 28)}
        Button3 = New Button With {.Text = "No", .Size = New Size(100, 28)}
        FlowButtons = New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.RightToLeft}
        ' With right-to-left flow, the first control added sits furthest right, so "No" ends up to
        ' the right of "Yes".
        FlowButtons.Controls.Add(Button3)
        FlowButtons.Controls.Add(Button2)
        TableLayoutPanel1.Controls.Add(Label1, 0, 0)
        TableLayoutPanel1.Controls.Add(Label2, 0, 1)
        TableLayoutPanel1.Controls.Add(Label3, 0, 2)
        TableLayoutPanel1.Controls.Add(Button1, 0, 3)
        TableLayoutPanel1.Controls.Add(FlowButtons, 0, 4)
        Controls.Add(TableLayoutPanel1)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(420, 240)
    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs) Handles Button1.Click, Button2.Click, Button3.Click
        ' Any sender that is neither Button1 nor Button2 maps to 2, and only the three handled
        ' buttons reach here.
        iButtonIndexPressed = If(sender Is Button1, 0, If(sender Is Button2, 1, 2))
        ' Setting DialogResult ends a modal ShowDialog but does not close a form opened with Show,
        ' which is why the modeless case calls Close.
        If Modal Then DialogResult = DialogResult.OK Else Close()
    End Sub
End Class
