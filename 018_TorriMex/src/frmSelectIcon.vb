''' <summary>
''' Icon choice for a favourite. The caller fills FlowLayoutPanel1 with one PictureBox per icon
''' (Tag = file path) and marks the clicked one with a FixedSingle border; OK takes that one's path
''' into m_strSelectedPath and sets m_bOK.
''' </summary>
Public Class frmSelectIcon
    Inherits System.Windows.Forms.Form

    Public m_bOK As Boolean = False
    Public m_strSelectedPath As String = ""

    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents Btn_OK As Button
    Friend WithEvents Btn_Cancel As Button

    Public Sub New()
        FlowLayoutPanel1 = New FlowLayoutPanel With {.Location = New Point(12, 12), .Size = New Size(400, 220), .AutoScroll = True, .BorderStyle = BorderStyle.FixedSingle}
        Btn_OK = New Button With {.Text = "OK", .Location = New Point(206, 242), .Size = New Size(100, 28)}
        Btn_Cancel = New Button With {.Text = "Cancel", .Location = New Point(312, 242), .Size = New Size(100, 28)}
        Controls.AddRange(New Control() {FlowLayoutPanel1, Btn_OK, Btn_Cancel})
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(424, 282)
    End Sub

    Private Sub Btn_OK_Click(sender As Object, e As EventArgs) Handles Btn_OK.Click
        For Each c As Control In FlowLayoutPanel1.Controls
            Dim pb = TryCast(c, PictureBox)
            If pb IsNot Nothing AndAlso pb.BorderStyle = BorderStyle.FixedSingle Then m_strSelectedPath = CStr(pb.Tag)
        Next
        m_bOK = True
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Btn_Cancel_Click(sender As Object, e As EventArgs) Handles Btn_Cancel.Click
        m_bOK = False
        DialogResult = DialogResult.Cancel
    End Sub
End Class
