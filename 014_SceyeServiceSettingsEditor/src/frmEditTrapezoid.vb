''' <summary>
''' Dialog of Form1's "Edit Trapezoid Values": DataGridView1 lists each trapezoid setting with its
''' current value (columns 0 and 1, read-only) and the new value to send (column 2). OK sets m_bOK
''' and closes; Cancel closes without it.
''' </summary>
Public Class frmEditTrapezoid
    Inherits Form

    Public m_bOK As Boolean

    Friend WithEvents DataGridView1 As New DataGridView With {
        .Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False}
    Friend WithEvents ButtonOK As New Button With {.Text = "OK"}
    Friend WithEvents ButtonCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Edit Trapezoid Values"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(300, 360)
        DataGridView1.Columns.Add("Setting", "Setting")
        DataGridView1.Columns.Add("Current", "Current")
        DataGridView1.Columns.Add("NewValue", "New")
        DataGridView1.Columns(0).ReadOnly = True
        DataGridView1.Columns(1).ReadOnly = True
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        buttons.Controls.AddRange(New Control() {ButtonCancel, ButtonOK})
        Controls.Add(DataGridView1)
        Controls.Add(buttons)
        CancelButton = ButtonCancel
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        DataGridView1.EndEdit()
        m_bOK = True
        Close()
    End Sub

End Class
