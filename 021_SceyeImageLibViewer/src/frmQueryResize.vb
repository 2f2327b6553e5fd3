Public Class frmQueryResize

    Public m_bOK As Boolean
    Public m_iResizePercent As Integer

    Public Sub New()
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        m_bOK = False
        ' Closing without pressing a button leaves m_bOK False and the percent at 100.
        m_iResizePercent = 100

    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        m_iResizePercent = 10
        m_bOK = True
        ' Ends the modal dialog rather than closing it, so the form is not disposed and the caller
        ' can still read m_bOK and m_iResizePercent (under Mono, Hide leaves the owner disabled).
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        m_iResizePercent = 30
        m_bOK = True
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        m_iResizePercent = 70
        m_bOK = True
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        m_iResizePercent = 100
        m_bOK = True
        DialogResult = DialogResult.OK
    End Sub
End Class
