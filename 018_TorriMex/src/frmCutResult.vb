''' <summary>
''' Preview of a cut region in ImageBox1: Button1 confirms (m_bOK), Button2 cancels.
''' </summary>
Public Class frmCutResult
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' m_bOK stays False when the window is closed through the title bar, because only
    ''' Button1_Click sets it to True.
    ''' </summary>
    Public m_bOK As Boolean = False

    Friend WithEvents ImageBox1 As Cyotek.Windows.Forms.ImageBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button

    Public Sub New()
        ' Anchored on all four sides, the ImageBox grows with the form while both buttons stay at
        ' the lower right.
        ImageBox1 = New Cyotek.Windows.Forms.ImageBox With {.Location = New Point(12, 12), .Size = New Size(560, 400), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        Button1 = New Button With {.Text = "OK", .Location = New Point(366, 422), .Size = New Size(100, 28), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
        Button2 = New Button With {.Text = "Cancel", .Location = New Point(472, 422), .Size = New Size(100, 28), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
        ' No AcceptButton or CancelButton is set, so Enter and Escape press neither button.
        Controls.AddRange(New Control() {ImageBox1, Button1, Button2})
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(584, 462)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        m_bOK = True
        ' ends the modal dialog (under Mono, Hide leaves the main window disabled)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        m_bOK = False
        ' Setting Cancel ends the modal dialog just as the title-bar close does, so both paths
        ' leave m_bOK False.
        DialogResult = DialogResult.Cancel
    End Sub
End Class
