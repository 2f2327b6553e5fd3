''' <summary>
''' Polls the handler of QueryAutoCropCoords every 500 ms with the main form's Ctrl-key flag, shows
''' the returned long side, short side and status, and keeps the sizes only while the status is 0
''' and m_iCalibrationProgress is at least 5. Otherwise m_Longside and m_Shortside are reset to 0
''' and OK is disabled. OK sets the progress to 6. The dialog ends with OK on the first tick after
''' the progress reaches 10, and Cancel ends it at once. Both paths stop and release the timer
''' first.
''' </summary>
Public Class frmSizeCalibration
    Public Event QueryAutoCropCoords(ByRef iLongSide As Integer, ByRef iShortSide As Integer, ByRef iStatus As Integer, bCtrlKeyPressed As Boolean)

    Public WithEvents m_QueryCoordsTimer As Timer

    Public m_bOK As Boolean
    Public m_Longside, m_Shortside As Integer
    Public m_strStatus_OK, m_strStatus_FAIL As String

    Public m_iCalibrationProgress As Integer = 0
    Public m_bCtrlKeyPressedInMainForm As Boolean = False

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Btn_OK.Click
        Me.Cursor = Cursors.WaitCursor
        ' A value of 6 still passes the tick's success check of at least 5, but the dialog does
        ' not close, since closing needs exactly 10.
        m_iCalibrationProgress = 6
        m_bOK = True
    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_Longside = 0
        m_Shortside = 0

    End Sub

    Private Sub frmSizeCalibration_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        m_bOK = False

        m_QueryCoordsTimer = New Timer()
        m_QueryCoordsTimer.Interval = 500
        m_QueryCoordsTimer.Enabled = True

        ' A zero absolute width hides the third column of the layout.
        TableLayoutPanel1.ColumnStyles.Item(2).SizeType = SizeType.Absolute
        TableLayoutPanel1.ColumnStyles.Item(2).Width = 0

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Btn_Cancel.Click

        m_bOK = False

        ' The timer is stopped and released before the dialog ends, so no tick runs against a hidden
        ' form. (Under Mono, Hide leaves the main window disabled.)
        m_QueryCoordsTimer.Enabled = False
        m_QueryCoordsTimer.Dispose()
        m_QueryCoordsTimer = Nothing

        DialogResult = DialogResult.Cancel

    End Sub


    Private Sub m_QueryCoordsTimer_Tick(sender As Object, e As EventArgs) Handles m_QueryCoordsTimer.Tick

        Dim LS, SS, Stat As Integer

        LS = 0
        SS = 0
        ' If no handler changes Stat, the -1 makes the tick treat the result as a failure.
        Stat = -1

        RaiseEvent QueryAutoCropCoords(LS, SS, Stat, m_bCtrlKeyPressedInMainForm)

        Dim sb As New Text.StringBuilder

        sb.AppendLine("long side: " & CStr(LS))
        sb.AppendLine("short side: " & CStr(SS))
        sb.AppendLine("Status: " & CStr(Stat))

        TextBox1.Text = sb.ToString

        ' Example: LS=800, SS=600, Stat=0 and progress 5 store 800 and 600 and enable OK. Stat=2
        ' or progress 4 clears both sizes to 0.
        If ((Stat < 0) Or (Stat > 0) Or m_iCalibrationProgress < 5) Then
            lblStatus.Text = m_strStatus_FAIL
            m_Longside = 0
            m_Shortside = 0
            Btn_OK.Enabled = False
        Else
            lblStatus.Text = m_strStatus_OK
            m_Longside = LS
            m_Shortside = SS
            Btn_OK.Enabled = True
        End If

        If m_iCalibrationProgress = 10 Then

            ' The timer is released before the dialog ends, as on the cancel path.
            m_QueryCoordsTimer.Enabled = False
            m_QueryCoordsTimer.Dispose()
            m_QueryCoordsTimer = Nothing

            DialogResult = DialogResult.OK

        End If

    End Sub

End Class
