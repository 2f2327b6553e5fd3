Public Class frmTwainTransferDialog
    ''' <summary>
    ''' -1 means no button was pressed, 0 means all, 1 means selected and 2 means cancel. Only these
    ''' buttons can close the dialog.
    ''' </summary>
    Public m_iButtonSelected As Integer
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_iButtonSelected = -1  'Cancel
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        m_iButtonSelected = 0
        ' ends the modal dialog (under Mono, Hide leaves the main window disabled)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        m_iButtonSelected = 1
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        m_iButtonSelected = 2
        DialogResult = DialogResult.Cancel
    End Sub
End Class
