''' <summary>
''' Collects a file name in TextBox_Filename. OK and Enter set m_bOK to True, Cancel and Escape set
''' it to False, and each then hides the form rather than closing it.
''' </summary>
Public Class frmRenameDialog
    Public m_bOK As Boolean

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        m_bOK = True
        Me.Hide()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        m_bOK = False
        Me.Hide()
    End Sub

    Public Sub New()
        InitializeComponent()
        m_bOK = False
    End Sub

    Private Sub TextBox_Filename_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox_Filename.KeyUp
        ' Only an unmodified Enter or Escape counts, and the check runs when the key is released.
        If e.KeyCode = Keys.Enter And Not e.Alt And Not e.Shift And Not e.Control Then

            m_bOK = True
            Me.Hide()
        End If
        If e.KeyCode = Keys.Escape And Not e.Alt And Not e.Shift And Not e.Control Then

            m_bOK = False
            Me.Hide()
        End If
    End Sub
End Class
