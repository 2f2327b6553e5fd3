''' <summary>
''' Automatic file naming dialog: the name pattern in TB_Dateiname, five help lines (Label1-5).
''' OK accepts a non-empty name without the characters " / \ * ? &lt; &gt; | : and hands it on in
''' Dateiname; otherwise strMessage is shown and the dialog stays open.
''' </summary>
Public Class DateinamenDlg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The caller sets strMessage before showing the dialog. Left at its default, a rejected name
    ''' brings up an empty message box.
    ''' </summary>
    Public strMessage As String = ""
    ''' <summary>
    ''' Dateiname receives the trimmed name only once OK succeeds; on Cancel it keeps whatever it
    ''' held before.
    ''' </summary>
    Public Dateiname As String = ""

    Friend WithEvents TB_Dateiname As TextBox
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label

    Public Sub New()
        ' None of the labels get text here, so the caller fills Label1-5, the text box and the
        ' window title.
        Label1 = New Label With {.Location = New Point(12, 12), .Size = New Size(400, 20)}
        TB_Dateiname = New TextBox With {.Location = New Point(12, 36), .Size = New Size(400, 22)}
        Label2 = New Label With {.Location = New Point(12, 66), .Size = New Size(400, 20)}
        Label3 = New Label With {.Location = New Point(12, 88), .Size = New Size(400, 20)}
        Label4 = New Label With {.Location = New Point(12, 110), .Size = New Size(400, 20)}
        Label5 = New Label With {.Location = New Point(12, 132), .Size = New Size(400, 20)}
        OK_Button = New Button With {.Text = "OK", .Location = New Point(206, 164), .Size = New Size(100, 28)}
        ' Cancel_Button closes a modal dialog through its DialogResult alone. OK_Button has none,
        ' so only OK_Button_Click decides whether the dialog closes.
        Cancel_Button = New Button With {.Text = "Cancel", .Location = New Point(312, 164), .Size = New Size(100, 28), .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {Label1, TB_Dateiname, Label2, Label3, Label4, Label5, OK_Button, Cancel_Button})
        ' AcceptButton makes Enter run the same validation as clicking OK, and CancelButton makes
        ' Escape cancel.
        AcceptButton = OK_Button
        CancelButton = Cancel_Button
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(424, 204)
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim strName As String = TB_Dateiname.Text.Trim()
        ' For example, "  Scan_01 " trims to "Scan_01" and passes, "a:b" fails on the colon, and
        ' input of only spaces trims to empty and is rejected.
        If strName.Length = 0 OrElse strName.IndexOfAny("""/\*?<>|:".ToCharArray()) >= 0 Then
            MsgBox(strMessage, MsgBoxStyle.Exclamation, Text)
            ' Leaving DialogResult unset keeps the dialog open with the typed text untouched.
            Return
        End If
        Dateiname = strName
        DialogResult = DialogResult.OK
    End Sub
End Class
