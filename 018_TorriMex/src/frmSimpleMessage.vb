''' <summary>
''' One-time hint window: a text (Label1), a link (LinkLabel1) that opens the first web address
''' found in the text, and an OK button.
''' </summary>
Public Class frmSimpleMessage
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As Label
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents Button1 As Button

    Public Sub New()
        Label1 = New Label With {.Location = New Point(12, 12), .Size = New Size(400, 110)}
        ' AutoSize lets the link fit whatever text the caller assigns.
        LinkLabel1 = New LinkLabel With {.Location = New Point(12, 128), .AutoSize = True}
        ' Button1's DialogResult closes the modal form without a handler, and AcceptButton makes
        ' Enter do the same.
        Button1 = New Button With {.Text = "OK", .Location = New Point(312, 160), .Size = New Size(100, 28), .DialogResult = DialogResult.OK}
        Controls.AddRange(New Control() {Label1, LinkLabel1, Button1})
        AcceptButton = Button1
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(424, 200)
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The address is taken from Label1, not from the link's own text. \S+ runs up to the next
        ' whitespace, so punctuation right after the address becomes part of it.
        Dim m = System.Text.RegularExpressions.Regex.Match(Label1.Text, "https?://\S+")
        ' When Label1 holds no address, clicking the link does nothing.
        If m.Success Then
            Try
                ' Process.Start hands the address to the shell's default handler. Any failure is
                ' shown in a message box instead of being raised.
                Process.Start(m.Value)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End If
    End Sub
End Class
