''' <summary>
''' Help window beside the favourite dialog on file naming: a heading (Label1), the explanation
''' of the patterns (Label2) and a close button.
''' </summary>
Public Class frmFilenameGenerationHelp
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Btn_Close As Button

    Public Sub New()
        Label1 = New Label With {.Location = New Point(12, 12), .Size = New Size(360, 40), .Font = New Font(Me.Font, FontStyle.Bold)}
        Label2 = New Label With {.Location = New Point(12, 56), .Size = New Size(360, 300)}
        Btn_Close = New Button With {.Text = "Close", .Location = New Point(272, 364), .Size = New Size(100, 28)}
        Controls.AddRange(New Control() {Label1, Label2, Btn_Close})
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ShowInTaskbar = False
        ClientSize = New Size(384, 404)
    End Sub

    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click
        Close()
    End Sub
End Class
