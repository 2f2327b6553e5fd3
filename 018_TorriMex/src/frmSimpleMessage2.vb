''' <summary>
''' Warning window with a picture (PictureBox1), a text (Label1), a "don't show again" box
''' (CheckBox1) and two buttons in TableLayoutPanel2: Button1 sets m_bButton_YES, Button2 not.
''' </summary>
Public Class frmSimpleMessage2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only Button1_Click sets this to True, so closing through the title bar leaves it False.
    ''' </summary>
    Public m_bButton_YES As Boolean = False

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button

    Public Sub New()
        ' Zoom scales the picture to fit 64x64 while keeping its aspect ratio.
        PictureBox1 = New PictureBox With {.Location = New Point(12, 12), .Size = New Size(64, 64), .SizeMode = PictureBoxSizeMode.Zoom}
        Label1 = New Label With {.Location = New Point(88, 12), .Size = New Size(420, 170)}
        ' Checked is never read in this form, so the box's state matters only to code that reads
        ' it after the dialog returns.
        CheckBox1 = New CheckBox With {.Location = New Point(88, 186), .AutoSize = True, .Text = "Diese Meldung nicht mehr anzeigen"}
        ' The two 105-pixel columns exactly fill the 210-pixel width, one docked button per
        ' column.
        TableLayoutPanel2 = New TableLayoutPanel With {.Location = New Point(298, 214), .Size = New Size(210, 34), .ColumnCount = 2, .RowCount = 1}
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 105))
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 105))
        Button1 = New Button With {.Text = "OK", .Dock = DockStyle.Fill}
        Button2 = New Button With {.Text = "Cancel", .Dock = DockStyle.Fill}
        TableLayoutPanel2.Controls.Add(Button1, 0, 0)
        TableLayoutPanel2.Controls.Add(Button2, 1, 0)
        ' No AcceptButton or CancelButton is set, so Enter and Escape press neither button.
        Controls.AddRange(New Control() {PictureBox1, Label1, CheckBox1, TableLayoutPanel2})
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(520, 260)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        m_bButton_YES = True
        ' Button1 closes with OK and Button2 with Cancel, so DialogResult always matches
        ' m_bButton_YES.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        m_bButton_YES = False
        DialogResult = DialogResult.Cancel
    End Sub
End Class
