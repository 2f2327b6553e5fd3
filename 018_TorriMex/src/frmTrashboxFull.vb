Public Class frmTrashboxFull

    Public m_bOK As Boolean
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_bOK = False
    End Sub

    ''' <summary>
    ''' Both buttons only hide the form; m_bOK keeps the choice afterwards.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        m_bOK = True
        Me.Hide()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        m_bOK = False
        Me.Hide()
    End Sub
End Class
