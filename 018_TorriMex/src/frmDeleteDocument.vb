''' <summary>
''' How to delete a document: Selection is 0 = move to the trash box, 1 = delete permanently,
''' -1 = cancel.
''' </summary>
Public Class frmDeleteDocument
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starting at -1 means that closing through the title bar counts as cancel.
    ''' </summary>
    Public Selection As Integer = -1

    Friend WithEvents Label1 As Label
    Friend WithEvents Btn_MoveToTrash As Button
    Friend WithEvents Btn_DeletePermanently As Button
    Friend WithEvents Btn_Cancel As Button

    Public Sub New()
        Label1 = New Label With {.Location = New Point(12, 12), .Size = New Size(420, 40)}
        ' The buttons get no captions here, so the caller sets them along with Label1.
        Btn_MoveToTrash = New Button With {.Location = New Point(12, 60), .Size = New Size(136, 30)}
        Btn_DeletePermanently = New Button With {.Location = New Point(154, 60), .Size = New Size(136, 30)}
        Btn_Cancel = New Button With {.Location = New Point(296, 60), .Size = New Size(136, 30)}
        Controls.AddRange(New Control() {Label1, Btn_MoveToTrash, Btn_DeletePermanently, Btn_Cancel})
        ' Escape presses Btn_Cancel, which runs Button_Click and sets Selection to -1.
        CancelButton = Btn_Cancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(444, 102)
    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs) Handles Btn_MoveToTrash.Click, Btn_DeletePermanently.Click, Btn_Cancel.Click
        ' One handler serves all three buttons, and any sender other than the first two maps to
        ' -1. For example, clicking Btn_DeletePermanently gives Selection 1 and DialogResult OK.
        Selection = If(sender Is Btn_MoveToTrash, 0, If(sender Is Btn_DeletePermanently, 1, -1))
        ' Selection and DialogResult always agree, so a caller can test either one.
        DialogResult = If(Selection < 0, DialogResult.Cancel, DialogResult.OK)
    End Sub
End Class
