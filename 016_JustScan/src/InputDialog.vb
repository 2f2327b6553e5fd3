''' <summary>
''' Asks for the file name of a scan; GetFilterdText returns the name without the characters a
''' Windows file name may not hold.
''' </summary>
Public Class InputDialog
    Inherits Form

    Friend L_TEXT As New Label
    Friend TB_NAME As New TextBox
    Friend WithEvents BT_OK As New Button
    Friend WithEvents BT_CANCEL As New Button

    Public Sub New()
        Text = "JustScan"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ClientSize = New Size(320, 110)
        L_TEXT.SetBounds(10, 10, 300, 20)
        L_TEXT.Text = "File name:"
        TB_NAME.SetBounds(10, 35, 300, 22)
        BT_OK.SetBounds(150, 75, 75, 25)
        BT_OK.Text = "OK"
        ' With DialogResult OK, a click closes a dialog opened through ShowDialog and returns OK,
        ' so no click handler is needed.
        BT_OK.DialogResult = DialogResult.OK
        BT_CANCEL.SetBounds(235, 75, 75, 25)
        BT_CANCEL.Text = "Cancel"
        BT_CANCEL.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {L_TEXT, TB_NAME, BT_OK, BT_CANCEL})
        AcceptButton = BT_OK
        CancelButton = BT_CANCEL
    End Sub

    ''' <summary>
    ''' Passing Nothing keeps the texts set in the constructor. Each key is sent with the current
    ''' text as the second argument.
    ''' </summary>
    Public Sub Translate(ByRef lng As Telratro.ClsLanguage)
        If lng Is Nothing Then Return
        L_TEXT.Text = lng.GetText("TextFileName", L_TEXT.Text)
        BT_OK.Text = lng.GetText("TextOk", BT_OK.Text)
        BT_CANCEL.Text = lng.GetText("TextCancel", BT_CANCEL.Text)
    End Sub

    Public Sub SetFileName(ByVal name As String)
        TB_NAME.Text = name
    End Sub

    Public Function GetFilterdText() As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In TB_NAME.Text
            ' Drops control characters (codes below 32) and the characters reserved in Windows
            ' file names. For example, "scan:1?.pdf" becomes "scan1.pdf". Text made only of such
            ' characters gives "".
            If AscW(c) >= 32 AndAlso "<>:""/\|?*".IndexOf(c) < 0 Then sb.Append(c)
        Next
        Return sb.ToString
    End Function
End Class
