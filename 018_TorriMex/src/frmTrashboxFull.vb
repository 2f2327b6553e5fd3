Public Class frmTrashboxFull

    Public m_bOK As Boolean
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_bOK = False
    End Sub

    ''' <summary>
    ''' Both buttons only end the dialog (under Mono, hiding it instead leaves the main window
    ''' disabled); m_bOK keeps the choice afterwards.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        m_bOK = True
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        m_bOK = False
        DialogResult = DialogResult.Cancel
    End Sub
End Class
