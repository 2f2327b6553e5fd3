Public Class Form1

    Private Const g_LicenceName As String = "YOUR_LICENCE_NAME"
    Private Const g_LicenceKey As String = "YOUR_LICENCE_KEY"

    Private WithEvents m_tmrInitScanAndExit As Timer
    Private WithEvents m_tmrInitScanAndExit2 As Timer
    Private m_strFilePath As String = ""

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        m_strFilePath = My.Application.GetEnvironmentVariable("ALLUSERSPROFILE") & "\Telratro\SceyeMonitor"

        'Make sure directory exists
        If Not System.IO.Directory.Exists(m_strFilePath) Then System.IO.Directory.CreateDirectory(m_strFilePath)

        Dim dtNow As DateTime = DateTime.Now
        Dim strDate As String = String.Format("{0:0000}{1:00}{2:00}_{3:00}{4:00}{5:00}", dtNow.Year, dtNow.Month, dtNow.Day, dtNow.Hour, dtNow.Minute, dtNow.Second)
        m_strFilePath = m_strFilePath & "\" & My.User.Name.Replace("\", "_") & "_" & strDate & ".jpg"

        'Create and start timer
        m_tmrInitScanAndExit = New Timer
        m_tmrInitScanAndExit.Interval = 100
        m_tmrInitScanAndExit.Enabled = True

    End Sub


    ''' <summary>
    ''' The timer must be off before the DoEvents loop below, or a further tick could re-enter this
    ''' handler and start the camera again.
    ''' </summary>
    Private Sub m_tmrInitScanAndExit_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_tmrInitScanAndExit.Tick

        'First disable timer
        m_tmrInitScanAndExit.Enabled = False

        'Init camera
        CamControl1.InitCameraExt(g_LicenceName, g_LicenceKey)

        ' Pump messages during the one-second wait so the camera control can process its start-up
        ' and the window stays responsive; Sleep alone would block the UI thread.
        For i As Integer = 1 To 10
            System.Threading.Thread.Sleep(100)
            System.Windows.Forms.Application.DoEvents()
        Next

        'Set brightness, etc.
        CamControl1.SetBrightness(65536)
        CamControl1.SetColorMode(1) '1=color 2=gray 3=bw
        CamControl1.SetSaveColorMode(1)
        CamControl1.SetSaveDPI(200)
        CamControl1.SetSaveAddParam(8)

        'Enable second timer (needed to give camera software the time to fully initialize)
        m_tmrInitScanAndExit2 = New Timer
        m_tmrInitScanAndExit2.Interval = 2000
        m_tmrInitScanAndExit2.Enabled = True

    End Sub


    Private Sub m_tmrInitScanAndExit2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_tmrInitScanAndExit2.Tick

        'First disable timer
        m_tmrInitScanAndExit2.Enabled = False

        'delete image if exists
        If System.IO.File.Exists(m_strFilePath) Then System.IO.File.Delete(m_strFilePath)

        'If scanner is ready
        If CamControl1.GetConnectionStatus = 3 Then
            'Save scan
            CamControl1.GetLastFrameExt(m_strFilePath, 1L)
            CamControl1.ExitControl()
        End If

        ' The file exists only if the save succeeded, so nothing is opened when the camera was not
        ' ready. Where no program can show it (Mono hands no document to the desktop), it stays saved.
        If System.IO.File.Exists(m_strFilePath) Then
            Try
                System.Diagnostics.Process.Start(m_strFilePath)
            Catch ex As System.ComponentModel.Win32Exception
            End Try
        End If

        ' Closing the main form ends the application.
        Me.Close()

    End Sub

End Class
