''' <summary>
''' Dialog of Form1's "Wert hinzufügen": the name (TextBox1) and value (TextBox2) of a setting to add.
''' OK sets m_bOK and closes; Abbrechen closes without it.
''' </summary>
Public Class frmAddValue
    Inherits Form

    Public m_bOK As Boolean

    Friend WithEvents TextBox1 As New TextBox With {.Location = New Point(90, 12), .Width = 280}
    Friend WithEvents TextBox2 As New TextBox With {.Location = New Point(90, 42), .Width = 280}
    Friend WithEvents ButtonOK As New Button With {.Text = "OK", .Location = New Point(214, 76)}
    Friend WithEvents ButtonCancel As New Button With {.Text = "Abbrechen", .Location = New Point(295, 76), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Wert hinzufügen"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(384, 112)
        Controls.AddRange(New Control() {
            New Label With {.Text = "Einstellung", .Location = New Point(12, 15), .AutoSize = True}, TextBox1,
            New Label With {.Text = "Wert", .Location = New Point(12, 45), .AutoSize = True}, TextBox2,
            ButtonOK, ButtonCancel})
        AcceptButton = ButtonOK
        CancelButton = ButtonCancel
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        m_bOK = True
        Close()
    End Sub

End Class
