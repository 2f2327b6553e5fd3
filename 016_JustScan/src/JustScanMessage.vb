Namespace JustScanMessage
    ''' <summary>The program's message box: the text and an OK button, modal to the owner.</summary>
    Public Class Message
        Inherits Form

        Private ReadOnly L_TEXT As New Label
        Private ReadOnly BT_OK As New Button

        ''' <summary>
        ''' Private, so the only way to show this form is the shared MsgBox.
        ''' </summary>
        Private Sub New(ByVal text As String)
            Me.Text = "JustScan"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MinimizeBox = False
            MaximizeBox = False
            ShowInTaskbar = False
            ClientSize = New Size(360, 120)
            L_TEXT.SetBounds(12, 12, 336, 60)
            L_TEXT.Text = text
            BT_OK.SetBounds(273, 85, 75, 25)
            BT_OK.Text = "OK"
            BT_OK.DialogResult = DialogResult.OK
            Controls.Add(L_TEXT)
            Controls.Add(BT_OK)
            AcceptButton = BT_OK
        End Sub

        Public Shared Sub MsgBox(ByVal owner As IWin32Window, ByVal text As String)
            ' Using disposes the form once ShowDialog returns, because a dialog-shown form is
            ' hidden on close rather than disposed. The owner makes the box modal to it and
            ' centres it there.
            Using m As New Message(text)
                m.ShowDialog(owner)
            End Using
        End Sub
    End Class
End Namespace
