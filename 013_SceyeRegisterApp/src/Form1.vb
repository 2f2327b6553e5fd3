Imports Microsoft.Win32
Imports System.IO

Public Class Form1

    ''' <summary>
    ''' Native routine that writes a serial string to the connected device: the bytes are marshaled
    ''' in only, the length is passed separately, and ErrorCode is filled by the callee.
    ''' Activate_DLic passes ASCII bytes of the serial text and a random multiple of 1901 as the
    ''' security code.
    ''' </summary>
    Private Declare Sub WriteSerialNumber Lib "SCSerNum.dll" ( _
                    ByVal iSecurityCode As Integer, _
                    <System.Runtime.InteropServices.In()> ByVal strSerialnumber As Byte(), _
                    ByVal iLength As Integer, _
                    ByRef ErrorCode As Integer)


    ''' <summary>
    ''' Name/key pair handed to InitCameraExt in Form1_Load before live video starts.
    ''' </summary>
    Const g_LicenceName As String = "sceye-explorer-3rd"
    Const g_LicenceKey As String = "<licence key>"

    ''' <summary>
    ''' Activation mode picked from the first command-line argument in Form1_Load: 0 for no argument
    ''' or /Ready2Real (DLic camera activation), 1 /Autoscan, 2 /Presenter, 3 /PdfPlus (ULic
    ''' application activation). Most UI, verification and registry choices branch on it.
    ''' </summary>
    Dim m_iRegisterType As Integer


    Dim m_iShowVideo As Integer
    Dim m_iShowVideoOld As Integer

    ''' <summary>
    ''' Numeric serial reported by GetCameraDetails on the last monitor tick, reset to 0 at the
    ''' start of each tick; 0 means no serial is known and disables ULic validation in
    ''' Activate_Ulic.
    ''' </summary>
    Dim m_iSerialNumber As Integer

    ''''''''''''''''''''''''''''''''''''''''''
    ' Disconnect                           '
    ''''''''''''''''''''''''''''''''''''''''''
    Private WithEvents m_tmrMonitorDisconnect As Timer
    Private WithEvents m_tmrMonitorConnect As Timer

    ''' <summary>
    ''' Runs the Detect7750 polling loop off the UI thread while the user is asked to unplug and
    ''' replug the camera.
    ''' </summary>
    Private WithEvents m_BackgroundWorker As ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Loop condition of the background scan; while True the half-second monitor timer also
    ''' switches itself off so it cannot move the tab pages back.
    ''' </summary>
    Private m_bBG_ScanForDevice As Boolean
    ''' <summary>
    ''' Latest result of Detect7750, written by the worker thread and read by the disconnect and
    ''' connect timers on the UI thread.
    ''' </summary>
    Private m_bBG_DeviceConnected As Boolean

    '' this timer closes the prog automaticly
    Private WithEvents m_tmrCloseProg As Timer

    Private WithEvents m_MonitorDevice As System.Windows.Forms.Timer
    Private WithEvents m_CheckLicence As System.Windows.Forms.Timer

    Private m_StoredTabPage As TabPage
    Private m_clsLanguage As Telratro.ClsLanguage

    ''' <summary>
    ''' The picture box is first loaded and then emptied again, so the form starts with no image;
    ''' DisplayMsg_ConnectCamera reloads the animation later because it only assigns when Image is
    ''' Nothing.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Randomize()

        '' no language at startup
        m_clsLanguage = Nothing

        '' start with video
        ShowVideo_Connect()
        m_iShowVideo = 10
        m_iShowVideoOld = -1

        '' Show Video Connect screen
        ShowVideo_Null()

        '' start with invisible form
        m_StoredTabPage = Nothing
    End Sub

    ''' <summary>
    ''' Shuts down the camera control, stops every timer and tells the background loop to finish
    ''' before the form goes away.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '' must be in FormClosing event!
        ''
        AxSC_MVCam11.ExitControl()

        ' m_MonitorDevice and m_CheckLicence are created in Form1_Load, so this handler relies on
        ' Load having run that far.
        m_MonitorDevice.Enabled = False
        m_MonitorDevice = Nothing

        If Not m_tmrMonitorConnect Is Nothing Then
            m_tmrMonitorConnect.Enabled = False
            m_tmrMonitorConnect.Dispose()
            m_tmrMonitorConnect = Nothing
        End If

        If Not m_tmrMonitorDisconnect Is Nothing Then
            m_tmrMonitorDisconnect.Enabled = False
            m_tmrMonitorDisconnect.Dispose()
            m_tmrMonitorDisconnect = Nothing
        End If

        m_CheckLicence.Enabled = False
        m_CheckLicence = Nothing

        ' Clearing the flag makes the While loop in m_BackgroundWorker_DoWork end after its
        ' current Detect7750 pass and half-second sleep.
        If m_bBG_ScanForDevice Then
            If m_BackgroundWorker.IsBusy Then
                m_bBG_ScanForDevice = False
            End If
        End If

        ' Short pause plus message pumping gives the worker and pending timer events a chance to
        ' finish before the form is destroyed.
        System.Threading.Thread.Sleep(100)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Fires every 500 ms after Form1_Load; polls the camera and picks tab page 0 (connect camera)
    ''' or 1 (enter licence) from the connected flag.
    ''' </summary>
    Private Sub m_MonitorDevice_Tick(sender As Object, e As System.EventArgs) Handles m_MonitorDevice.Tick
        ' During the unplug/replug scan this timer disables itself for good; only Form1_Load
        ' enables it.
        If m_bBG_ScanForDevice Then
            m_MonitorDevice.Enabled = False
            Exit Sub
        End If

        Dim iCamConnected As Integer = 0
        Dim iSerialAvailable As Integer = 0
        Dim iSerial As Integer = 0

        Dim iServiceConnected As Integer = 0
        Dim iScheduleBusy As Integer = 0
        Dim iSceye2Running As Integer = 0
        Dim iSpeakerConnected As Integer = 0

        Dim iBaudrate As Integer = 0
        Dim iHandle As Integer = 0

        ' Reset first so a failed query leaves 0 rather than a stale serial from an earlier tick.
        m_iSerialNumber = 0

        ' The third output of GetCameraDetails is taken as the serial number; GetServiceStatus
        ' results are read but only kept in locals.
        AxSC_MVCam11.GetCameraDetails(iCamConnected, iSerialAvailable, iSerial)
        AxSC_MVCam11.GetServiceStatus(iServiceConnected, iScheduleBusy, iSpeakerConnected, iSceye2Running, iBaudrate, iHandle)

        m_iSerialNumber = iSerial

        SetTextboxSerialNumber()

        ' Because DisplayMsg_* only act when SwitchBaseTabPage reports a change, calling them on
        ' every tick does work only on a connect or disconnect transition.
        If iCamConnected = 0 Then
            DisplayMsg_ConnectCamera()
        Else
            DisplayMsg_ActivateCamera()
        End If
    End Sub

    ''' <summary>
    ''' Shows page 0 with the plug-in animation; in DLic mode the final page stays disabled so the
    ''' user cannot jump ahead.
    ''' </summary>
    Private Sub DisplayMsg_ConnectCamera()

        ' SwitchBaseTabPage returns True only when the selected page actually changed.
        If SwitchBaseTabPage(0) Then

            '' abort is not allowed in step 3
            If m_iRegisterType = 0 Then
                BaseTabControl1.TabPages(3).Enabled = False
            End If
        End If

        ' Loads the animation only when the box is empty, so repeated calls do not replace a
        ' running image.
        If PictureBox1.Image Is Nothing Then
            PictureBox1.Image = My.Resources.connect_all_loop_in
            PictureBox1.Visible = True
            PictureBox1.Dock = DockStyle.Fill
        End If
    End Sub

    ''' <summary>
    ''' Moves to page 2 (replug the camera) and starts the USB scan; the scan is started only on the
    ''' transition, so a second call on the same page starts nothing.
    ''' </summary>
    Private Sub DisplayMsg_DisconnectCamera()
        If SwitchBaseTabPage(2) Then

            '' abort is not allowed in step 3
            If m_iRegisterType = 0 Then
                BaseTabControl1.TabPages(3).Enabled = False
            End If

            If PictureBox2.Image Is Nothing Then
                PictureBox2.Image = My.Resources.connect_all_loop_out
            End If

            ' Starts the worker and the disconnect timer that drive the replug sequence to page 3.
            StartUSBScanFor7750()
        End If
    End Sub

    ''' <summary>
    ''' Page 1: enables online licence retrieval and refreshes the serial display once per
    ''' transition to this page.
    ''' </summary>
    Private Sub DisplayMsg_ActivateCamera()

        If SwitchBaseTabPage(1) Then

            Button_GetLicence.Enabled = True

            SetTextboxSerialNumber()

            SetLabelULicDlic()
        End If
    End Sub

    Private Sub DisplayMsg_CloseAllOtherPrograms()

        Button_GetLicence.Enabled = True

    End Sub


    ''' <summary>
    ''' Startup order matters: language before any text setter, camera init before the monitor timer
    ''' polls it, register type before the UI setters that branch on it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '' hide main window
        Me.WindowState = FormWindowState.Minimized

        ' Page 0 is selected first so SwitchBaseTabPage disables every other page from the start.
        SwitchBaseTabPage(0)

        '' set language BEFORE all update functions !!!
        SetLanguage()

        '' connect to dll and start live
        AxSC_MVCam11.InitCameraExt(g_LicenceName, g_LicenceKey)
        ' The live stream must run before the monitor tick's GetCameraDetails calls are
        ' meaningful.
        AxSC_MVCam11.StartLive()

        '' working
        m_MonitorDevice = New System.Windows.Forms.Timer()
        ' Half-second polling of camera state; see m_MonitorDevice_Tick.
        m_MonitorDevice.Interval = 500
        m_MonitorDevice.Enabled = True

        '' this timer checks the format of the entered licence key
        m_CheckLicence = New Timer
        ' Same 500 ms rhythm for checking the typed licence format and showing or hiding the
        ' activate button.
        m_CheckLicence.Interval = 500
        m_CheckLicence.Enabled = True

        ' Created once here and reused by StartUSBScanFor7750, which only starts it when it is not
        ' already busy.
        m_BackgroundWorker = New ComponentModel.BackgroundWorker

        '''''''''''''''''''''''''''''''
        ' what kind of registration is running
        '''''''''''''''''''''''''''''''
        If My.Application.CommandLineArgs.Count > 0 Then
            ' Only the first argument is inspected; the ULic modes remove TabPage3, so the control
            ' has one page fewer and the last page is renamed as step 3; an unknown argument
            ' closes the form and End stops the process immediately.
            If My.Application.CommandLineArgs(0).Equals("/Ready2Real") Then
                m_iRegisterType = 0
            ElseIf My.Application.CommandLineArgs(0).Equals("/Autoscan") Then
                m_iRegisterType = 1
                BaseTabControl1.Controls.Remove(TabPage3)
                TabPage4.Text = "3. Enjoy"
            ElseIf My.Application.CommandLineArgs(0).Equals("/Presenter") Then
                m_iRegisterType = 2
                BaseTabControl1.Controls.Remove(TabPage3)
                TabPage4.Text = "3. Enjoy"
            ElseIf My.Application.CommandLineArgs(0).Equals("/PdfPlus") Then
                m_iRegisterType = 3
                BaseTabControl1.Controls.Remove(TabPage3)
                TabPage4.Text = "3. Enjoy"
            Else
                '' end this file without any action to prevent further actions
                Me.Close()
                End
            End If
        Else
            ' No argument means camera activation with DLic.
            m_iRegisterType = 0
        End If

        ' These setters read m_iRegisterType and m_clsLanguage, so they must follow both the
        ' argument parsing and SetLanguage.
        SetProgTitle()
        SetButtonGetLicence()
        SetTextBoxLicence()

        SetLabelRegisterType()

        '' hide LicenceKey button if no LicenceActivate is allowed
        Button_ActivateLicence.Enabled = False
        ' Stays hidden until m_CheckLicence_Tick sees a well-formed licence string.
        Button_ActivateLicence.Visible = False

        '' set window flags
        Me.TopMost = True

        ''''''''''''''''''''''''''''''''''''''''
        If IsInternalMode() Then

            ' Internal mode runs unattended: the form stays hidden, the device serial is compared
            ' with what the web service expects, rewritten if different, and a close timer ends
            ' the program afterwards.
            Me.Visible = False
            Me.WindowState = FormWindowState.Minimized
            Dim bRet As String = ""
            Try
                Dim strWsIstTyp As String = ""
                Dim strWsSollTyp As String = ""

                Dim strSerialnumber As Object = Nothing
                ' The serial comes back as an Object; a Nothing result aborts the whole Load
                ' handler after the message.
                AxSC_MVCam11.GetSerialNumberString(strSerialnumber)
                If strSerialnumber Is Nothing Then
                    MsgBox("Fehler beim Abrufen der Serienummer über MVCam")
                    Exit Sub
                End If

                ' The first five characters are kept as prefix for the rebuilt serial; a shorter
                ' serial throws here and lands in the outer Catch.
                Dim strSerialnumberStart As String = strSerialnumber.ToString.Substring(0, 5)

                Dim handle As Integer
                Dim baud As Integer
                Dim devclass As Integer

                ' Despite the local names, devclass receives the third GetCameraDetails output,
                ' the same slot the monitor tick treats as the numeric serial.
                AxSC_MVCam11.GetCameraDetails(handle, baud, devclass)
                Dim camTypEx As New XmlRpcNet.XmlRpcNet

                Dim strTempExError As String = ""

                ' One retry after a two second pause if the first web service call throws; a
                ' second failure propagates to the outer Catch, and the first exception text is
                ' kept for the diagnostic message.
                Try
                    bRet = camTypEx.GetCamTyp("sceye", "<password>", devclass, strWsSollTyp, strWsIstTyp)
                Catch ex As Exception
                    System.Threading.Thread.Sleep(2000)
                    strTempExError = ex.Message
                    bRet = camTypEx.GetCamTyp("sceye", "<password>", devclass, strWsSollTyp, strWsIstTyp)
                End Try

                strTempExError = strTempExError & vbCr & " ret: " & bRet & " serial: " & devclass & " sollTyp: " & strWsSollTyp & " istTyp: " & strWsIstTyp & " strSerial: " & strSerialnumber

                ' A False result raises an exception carrying the collected details, which the
                ' outer Catch shows in a message box.
                If bRet = False Then
                    Throw New Exception("Fehler beim Abrufen des CamTyp über den Webservice: ex: " & strTempExError)
                End If

                ' The six-character prefix of the live serial (e.g. SC_52X) tells the service the
                ' current type letter; prefixes not listed are not reported.
                If devclass > 0 Then

                    Select Case strSerialnumber.Substring(0, 6)
                        Case "SC_51R", "SC_52R", "SC_53R"
                            camTypEx.SetCamIstTyp("sceye", "<password>", devclass, "10R")
                        Case "SC_51X", "SC_52X", "SC_53X"
                            camTypEx.SetCamIstTyp("sceye", "<password>", devclass, "10X")
                        Case "SC_51S", "SC_52S", "SC_53S"
                            camTypEx.SetCamIstTyp("sceye", "<password>", devclass, "10S")
                        Case "SC_51M", "SC_52M", "SC_53M"
                            camTypEx.SetCamIstTyp("sceye", "<password>", devclass, "10M")
                        Case "SC_51G", "SC_52G", "SC_53G"
                            camTypEx.SetCamIstTyp("sceye", "<password>", devclass, "10G")
                    End Select

                    ' Rebuilds the expected serial: devclass 1234567 becomes "01234567", then
                    ' "0123_4567", then with live prefix SC_52 and target type 10X
                    ' "SC_52X_0123_4567".
                    Dim strTempSerialNumber As String = devclass.ToString("D8")
                    strTempSerialNumber = strTempSerialNumber.Substring(0, 4) & "_" & strTempSerialNumber.Substring(4)
                    ' An unlisted target type leaves only the digit part, which then fails the
                    ' prefix check below.
                    Select Case strWsSollTyp
                        Case "10X" : strTempSerialNumber = strSerialnumberStart & "X_" & strTempSerialNumber
                        Case "10S" : strTempSerialNumber = strSerialnumberStart & "S_" & strTempSerialNumber
                        Case "10R" : strTempSerialNumber = strSerialnumberStart & "R_" & strTempSerialNumber
                        Case "10G" : strTempSerialNumber = strSerialnumberStart & "G_" & strTempSerialNumber
                        Case "10M" : strTempSerialNumber = strSerialnumberStart & "M_" & strTempSerialNumber
                    End Select

                    ' Only SC_51, SC_52 or SC_53 prefixes are written to the device.
                    If strTempSerialNumber.StartsWith("SC_51") Or strTempSerialNumber.StartsWith("SC_52") Or strTempSerialNumber.StartsWith("SC_53") Then

                        ' Rewriting happens only when the expected serial differs from the live
                        ' one; the optional wav file next to the executable gives an audible cue.
                        If strTempSerialNumber <> strSerialnumber Then
                            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\seriennummer.wav") Then
                                My.Computer.Audio.Play(My.Application.Info.DirectoryPath & "\seriennummer.wav", AudioPlayMode.Background)
                            End If
                            ' Passing the serial makes Activate_DLic skip DLic verification and
                            ' write this text directly.
                            Activate_DLic(strTempSerialNumber)
                        End If
                    Else
                        MsgBox("strTempSerialNumber dont start with 51 52 or 53")
                    End If

                Else
                    MsgBox("Error iSerial <= 0")
                End If

            Catch ex As Exception
                MsgBox("Error during serial number check: " & ex.Message)
            End Try

            ' Closes the form half a second later whether the check above succeeded or not.
            m_tmrCloseProg = New Timer
            m_tmrCloseProg.Interval = 500
            m_tmrCloseProg.Enabled = True

        Else
            '' no minimized startup
            Me.Visible = True
            Me.WindowState = FormWindowState.Normal
            Me.Refresh()
        End If

        '''''''''''''''''''''''''''''''''
        ' hard coded:
        '''''''''''''''''''''''''''''''''

        Label_RegisterType.Text = "Ihr Sceye Scanner" + vbCrLf + "muß aktiviert werden"
        ' These fixed German texts run after SetLabelRegisterType and the other setters, so they
        ' overwrite the translated texts, including the "3. Enjoy" page title set for the ULic
        ' modes.
        Label_EnterULicDlic.Text = "Geben Sie hier Ihre" + vbCrLf + "DLic Nummer ein:"
        Label_or1.Text = "oder:"
        Label_or2.Text = "oder:"

        Button_GetLicence.Text = "Lizenz" + vbCrLf + "online abrufen"
        LinkLabel_Activation.Text = "Webseite mit den Geräte-Informationen aufrufen"

        Button_ActivateLicence.Text = "Lizenz aktivieren"
        Button_OK.Text = "OK"
        Label_ActivationSucceeded.Text = "Aktivierung erfolgreich."

        TabPage1.Text = "1. Anschliessen"
        TabPage2.Text = "2. Lizenz eingeben"
        TabPage3.Text = "3. Kamera neu verbinden"
        TabPage4.Text = "4. Fertig"

    End Sub


    Private Sub ShowVideo()

        If m_iShowVideo <> m_iShowVideoOld Then

            m_iShowVideoOld = m_iShowVideo
            Select Case m_iShowVideo

                Case 0 : ShowVideo_Connect()
                Case Else : ShowVideo_Null()
            End Select

        End If
    End Sub

    Private Sub ShowVideo_Null()
        If Not PictureBox1.Image Is Nothing Then
            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
        End If
    End Sub

    Private Sub ShowVideo_Connect()
        PictureBox1.Image = My.Resources.connect_all_loop_in
    End Sub

    ''' <summary>
    ''' Asks the licence web service for a licence matching the device serial and register type and
    ''' puts the reply into the licence box, where m_CheckLicence_Tick then validates its format.
    ''' </summary>
    Private Sub QueryLicence()
        Dim strTempSerial As String = ""
        Dim strTempLicence As String = ""

        Dim objSerial As Object = Nothing

        AxSC_MVCam11.GetSerialNumberString(objSerial)

        ' Serials starting with SC_30X are sent to a registration web page instead of the web
        ' service.
        If objSerial.StartsWith("SC_30X") Then
            Process.Start("http://registration.example")
            Exit Sub
        End If

        Dim iRegisterType As Integer = m_iRegisterType

        Dim iJavaRand1 As Random = New Random()
        Dim iRandom1 As Integer = iJavaRand1.Next(1, 1024)
        ' Random factor 1..1023 times 1901 is passed to the service as its first argument.
        Dim iRandom2 As Integer = 1901 * iJavaRand1.Next(1, 1024)

        ' The box is cleared first, so an empty service reply leaves it empty; only an exception
        ' restores the placeholder.
        TextBox_Licence.Text = ""
        Try
            Dim camTyp As New XmlRpcNet.XmlRpcNet
            Dim iSerial As Integer
            Dim strSerial As String = objSerial

            iSerial = 0
            ' Only 16-character serials are converted: "SC_51S_1234_5678" takes characters 7-10
            ' and 12-15, giving "12345678" and the number 12345678; any other length sends 0.
            If strSerial.Length = 16 Then
                strSerial = strSerial.Substring(7, 4) & strSerial.Substring(12, 4)
                iSerial = CLng(strSerial)
            End If


            Dim strHash As Integer = 3000
            strTempLicence = camTyp.GetLicence(iRandom2, iRegisterType, iSerial, strHash)

        Catch ex As Exception
            ShowErrorMsgInternet()
            SetTextBoxLicence()
        End Try

        ' Whitespace-only replies are ignored.
        If strTempLicence.Trim.Length > 0 Then
            TextBox_Licence.Text = strTempLicence.Trim
        End If
    End Sub

    Private Sub Button_GetLicence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_GetLicence.Click
        QueryLicence()
    End Sub

    ''' <summary>
    ''' Compares the entered DLic with the three DLic strings computed for this serial and returns
    ''' the type code Activate_DLic uses: 0 for the "activate_sceye" key, 1 for "activate_sceyeX", 2
    ''' for "activate_sceyeG", -1 for no match.
    ''' </summary>
    Private Function VerifyDLic(ByVal iSerialNumber As Integer, ByVal strDLic As String) As Integer
        Dim strSceye As String = CreateLicence4Account("activate_sceyeX", iSerialNumber)
        Dim strSceyeX As String = CreateLicence4Account("activate_sceye", iSerialNumber)
        Dim strSceyeG As String = CreateLicence4Account("activate_sceyeG", iSerialNumber)
        ' Note the local names are crossed: strSceye holds the "activate_sceyeX" key and maps to
        ' 1.
        If strDLic.Equals(strSceye) Then
            '' Sceye X
            Return 1
        ElseIf strDLic.Equals(strSceyeX) Then
            '' Sceye
            Return 0
        ElseIf strDLic.Equals(strSceyeG) Then
            '' Sceye G
            Return 2
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Routes ULic validation by register type; mode 0 has no ULic and returns True.
    ''' </summary>
    Private Function VerifyULic(ByVal iSerialNumber As Integer, ByVal strULic As String) As Boolean

        If m_iRegisterType = 1 Then
            Return VerifyULic_Autoscan(iSerialNumber, strULic)
        ElseIf m_iRegisterType = 2 Then
            Return VerifyULic_Presenter(iSerialNumber, strULic)
        ElseIf m_iRegisterType = 3 Then
            Return VerifyULic_PdfPlus(iSerialNumber, strULic)
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Each product check recomputes the expected ULic from the serial and compares with an exact,
    ''' case-sensitive string match.
    ''' </summary>
    Private Function VerifyULic_PdfPlus(ByVal iSerialNumber As Integer, ByVal strULic As String) As Boolean
        Dim strTempULic As String = CreateLicence4Account("pdfplus", iSerialNumber)

        If strULic.Equals(strTempULic) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function VerifyULic_Autoscan(ByVal iSerialNumber As Integer, ByVal strULic As String) As Boolean
        Dim strTempULic As String = CreateLicence4Account("autoscan", iSerialNumber)

        If strULic.Equals(strTempULic) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function VerifyULic_Presenter(ByVal iSerialNumber As Integer, ByVal strULic As String) As Boolean
        Dim strTempULic As String = CreateLicence4Account("presenter", iSerialNumber)

        If strULic.Equals(strTempULic) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Format check only (prefix plus digit groups), not a check against the serial; that happens
    ''' in Activate_DLic or Activate_Ulic.
    ''' </summary>
    Private Function CheckLicFormat() As Boolean

        If m_iRegisterType = 0 Then
            Return CheckDLic()
        Else
            Return CheckULic()
        End If
    End Function

    ''' <summary>
    ''' Accepts "DLic" followed by three digits, a dash and five digits; e.g. "DLic016-30431" leaves
    ''' "016-30431", split at the last dash into "016" and "30431", which passes.
    ''' </summary>
    Private Function CheckDLic() As Boolean
        Dim bSuccess As Boolean = False
        ' Replace removes every occurrence of "DLic", not only the leading one.
        If TextBox_Licence.Text.StartsWith("DLic") Then
            '' new style!!!!
            Dim strTempLicence As String = TextBox_Licence.Text.Replace("DLic", "")
            ' The length test guards against a trailing dash with nothing after it.
            If strTempLicence.Contains("-") Then
                Dim iLast As Integer = strTempLicence.LastIndexOf("-")
                If strTempLicence.Length > iLast + 1 Then
                    Dim str1 As String = strTempLicence.Substring(0, iLast)
                    Dim str2 As String = strTempLicence.Substring(iLast + 1)

                    ' The 3/5 split matches what Calc_Sceye_User_Lic produces: three lock digits,
                    ' then three lock digits plus two checksum digits. The placeholder
                    ' "DLicXXX-XXXXX" fails IsNumeric.
                    If str1.Length = 3 And str2.Length = 5 Then
                        If IsNumeric(str1) And IsNumeric(str2) Then
                            bSuccess = True
                        End If
                    End If
                End If
            End If
        End If

        Return bSuccess
    End Function
    ''' <summary>
    ''' Same rules as CheckDLic with the "ULic" prefix.
    ''' </summary>
    Private Function CheckULic() As Boolean
        Dim bSuccess As Boolean = False
        If TextBox_Licence.Text.StartsWith("ULic") Then
            Dim strTempLicence As String = TextBox_Licence.Text.Replace("ULic", "")
            If strTempLicence.Contains("-") Then
                Dim iLast As Integer = strTempLicence.LastIndexOf("-")
                If strTempLicence.Length > iLast + 1 Then
                    Dim str1 As String = strTempLicence.Substring(0, iLast)
                    Dim str2 As String = strTempLicence.Substring(iLast + 1)

                    If str1.Length = 3 And str2.Length = 5 Then
                        If IsNumeric(str1) And IsNumeric(str2) Then
                            bSuccess = True
                        End If
                    End If
                End If
            End If
        End If

        Return bSuccess
    End Function

    ''' <summary>
    ''' Polled every 500 ms rather than on TextChanged; the activate button is visible only while
    ''' the text has a valid shape for the current mode.
    ''' </summary>
    Private Sub m_CheckLicence_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_CheckLicence.Tick
        If CheckLicFormat() Then
            Button_ActivateLicence.Enabled = True
            Button_ActivateLicence.Visible = True
        Else
            Button_ActivateLicence.Enabled = False
            Button_ActivateLicence.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the expected licence for a serial: base number from Calc_Sceye_Basiszahl times a
    ''' fixed multiplier per licence type, turned into a DLic or ULic string.
    ''' </summary>
    Private Function CreateLicence4Account(ByVal LicenceTyp As String, ByVal SerialNumber As Integer) As String
        Dim lBasis As Long = Calc_Sceye_Basiszahl(SerialNumber)

        Dim isDLic As Boolean
        Dim lTempLock As Long
        Dim lLockNumber As Long

        isDLic = False
        ' An unrecognised type keeps the default multiplier 0 and produces a ULic; "pdfplus" also
        ' multiplies by 0, so its key does not depend on the serial.
        Select Case LicenceTyp
            Case "autoscan" : lTempLock = 1681
            Case "presenter" : lTempLock = 2248
            Case "pdfplus" : lTempLock = 0
            Case "activate_sceye"
                isDLic = True
                lTempLock = 1327
            Case "activate_sceyeX"
                isDLic = True
                lTempLock = 2153
            Case "activate_sceyeG"
                isDLic = True
                lTempLock = 2741
        End Select
        ' E.g. serial 12345678 gives base 39952; with "activate_sceye" the lock number is 1327 *
        ' 39952 = 53016304.
        lLockNumber = lTempLock * lBasis

        ' The Long lock number is converted to a string for the String parameter.
        Return Calc_Sceye_User_Lic(lLockNumber, isDLic)

    End Function

    ''' <summary>
    ''' Splits the zero-padded 8-digit serial into fields and weights them; 12345678 gives fields
    ''' 12, 34 and 5678, so 12*3 + 34*5 + 5678*7 = 36 + 170 + 39746 = 39952.
    ''' </summary>
    Private Function Calc_Sceye_Basiszahl(ByVal SNo As Integer) As Integer

        Dim lTempSerial As Long
        ' Padding to eight digits makes the two-digit substrings below line up for short serials,
        ' e.g. 5678 becomes "00005678" with fields 0, 0 and 5678.
        Dim strTempSerial As String = String.Format("{0:00000000}", SNo)

        lTempSerial = CLng(strTempSerial)
        Dim lOberstesFeld As Long = CLng(strTempSerial.Substring(0, 2))
        Dim lSNo As Long = CLng(strTempSerial.Substring(2, 2))
        ' Removes the first two fields from the full number to leave the last four digits as a
        ' value.
        Dim lUnterstesFeld As Long = lTempSerial - (lOberstesFeld * 1000000) - (lSNo * 10000)
        Dim lSenkung As Long = (lOberstesFeld * 3) + (lSNo * 5) + (lUnterstesFeld * 7)

        Return lSenkung
    End Function

    ''' <summary>
    ''' Reduces the lock number to six digits, appends a two-digit digit-sum checksum and formats it
    ''' as "DLic" or "ULic" + ddd + "-" + ddd + cc.
    ''' </summary>
    Private Function Calc_Sceye_User_Lic(ByVal StrLockNumber As String, ByVal isDelic As Boolean) As String
        '6 Ziffern
        If StrLockNumber.Trim.Length > 6 Then

            ' Longer numbers keep their last six digits: "53016304" becomes "016304".
            StrLockNumber = StrLockNumber.Substring(StrLockNumber.Length - 6)

        ElseIf StrLockNumber.Trim.Length < 6 Then
            ' Shorter numbers are zero-padded, so a lock of 0 becomes "000000".
            StrLockNumber = String.Format("{0:000000}", CInt(StrLockNumber))
        End If

        Dim StrQuer As String
        ' Digit sum plus 17; for "016304" that is 14 + 17 = 31. With six digits the result lies
        ' between 17 and 71, so it always has two digits.
        StrQuer = Quersumme(StrLockNumber, 17)
        StrQuer = String.Format("{0:00}", StrQuer)
        ' Keeps exactly two characters for the checksum part.
        StrQuer = StrQuer.Substring(StrQuer.Length - 2) 'Take last two digits ...
        Dim strTempLic As String

        strTempLic = ""
        Try
            If isDelic Then
                ' For "016304" and checksum 31 this yields "DLic016-30431": first three digits,
                ' dash, last three digits, checksum.
                strTempLic = "DLic" + StrLockNumber.Substring(0, 3) + "-" + StrLockNumber.Substring(StrLockNumber.Length - 3) + StrQuer
            Else
                strTempLic = "ULic" + StrLockNumber.Substring(0, 3) + "-" + StrLockNumber.Substring(StrLockNumber.Length - 3) + StrQuer
            End If

        Catch ex As Exception
            strTempLic = "Fehlerhafte Berechnung."
        End Try

        Return strTempLic
    End Function

    ''' <summary>
    ''' Adds the digit values of the string and then the offset; characters that fail the numeric
    ''' addition are skipped by the empty Catch.
    ''' </summary>
    Private Function Quersumme(ByVal Zahl As String, ByVal QuerSummenOffset As Integer) As String
        Dim lQuerSumme As Integer
        lQuerSumme = 0
        For Each Ziffer As Char In Zahl.ToCharArray()
            Try
                lQuerSumme = lQuerSumme + Ziffer.ToString()
            Catch ex As Exception
            End Try
        Next
        ' The sum is returned as a String because of the declared return type.
        Return lQuerSumme + QuerSummenOffset
    End Function

    ''' <summary>
    ''' DLic mode writes the serial to the device and then walks the user through replugging; ULic
    ''' modes only validate and store the key.
    ''' </summary>
    Private Sub Button_ActivateLicence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ActivateLicence.Click

        If m_iRegisterType = 0 Then
            If Activate_DLic() Then

                '' first disconnct camera
                DisplayMsg_DisconnectCamera()
            End If
        Else
            Activate_Ulic()
        End If
    End Sub

    ''' <summary>
    ''' Writes a new serial to the device: either the given text (internal mode) or one built from
    ''' the entered DLic and the current serial; returns True only when something was written.
    ''' </summary>
    Private Function Activate_DLic(Optional ByVal strSerial As String = "") As Boolean
        Dim strLicText As String = ""
        Dim iRegisterType As Integer = 0

        Activate_DLic = False

        ' A non-empty argument bypasses DLic verification entirely.
        If strSerial.Trim.Length > 0 Then
            strLicText = strSerial

        ElseIf strLicText.Trim.Length = 0 Then
            '' get the lic from Textbox
            Dim strDLic As String = TextBox_Licence.Text
            ' Uses the serial from the last monitor tick; with 0 no DLic can match the computed
            ' keys.
            iRegisterType = VerifyDLic(m_iSerialNumber, strDLic)
            ' The serial 12345678 splits into "1234" and "5678"; shorter values are zero-padded to
            ' 8 digits first.
            Dim strToMake As String = m_iSerialNumber
            strToMake = strToMake.PadLeft(8, "0"c)
            Dim strToMakeStart As String = strToMake.Substring(0, 4)
            Dim strToMakeEnd As String = strToMake.Substring(4)

            Dim strLiveStart As String = ""
            Dim objSerialNumber As Object = Nothing
            AxSC_MVCam11.GetSerialNumberString(objSerialNumber)

            ' A live serial shorter than five characters makes Substring throw; the message is
            ' shown and the empty prefix selects the SC_51 default below.
            Try
                strLiveStart = objSerialNumber.ToString.Substring(0, 5)
            Catch ex As Exception
                MsgBox("Activate_DLic" & ex.Message)
            End Try

            ' A 3 s delay precedes the mismatch message before aborting with False.
            If iRegisterType = -1 Then
                '' fehlerhafte DLic / Serialnumer kombination
                '' break process
                System.Threading.Thread.Sleep(3000)
                ShowLicMismatchError()
                Exit Function
            ElseIf strLiveStart.Trim.Length = 0 Then
                ' Without a live prefix the serial starts with SC_51; the letter S, X or G follows
                ' the matched DLic type.
                Select Case iRegisterType
                    Case 0 : strLicText = "SC_51S_" & strToMakeStart & "_" & strToMakeEnd
                    Case 1 : strLicText = "SC_51X_" & strToMakeStart & "_" & strToMakeEnd
                    Case 2 : strLicText = "SC_51G_" & strToMakeStart & "_" & strToMakeEnd
                End Select

            Else
                ' E.g. live prefix SC_52, type 1 and serial 12345678 give "SC_52X_1234_5678".
                Select Case iRegisterType
                    Case 0 : strLicText = strLiveStart & "S_" & strToMakeStart & "_" & strToMakeEnd
                    Case 1 : strLicText = strLiveStart & "X_" & strToMakeStart & "_" & strToMakeEnd
                    Case 2 : strLicText = strLiveStart & "G_" & strToMakeStart & "_" & strToMakeEnd
                End Select
            End If
        End If

        ' The monitor timer is stopped first and a 1 s pause with message pumping precedes the
        ' native write, so no camera polling runs alongside it.
        If strLicText.Trim.Length > 0 Then
            Dim encByte As System.Text.Encoding = System.Text.Encoding.ASCII
            Dim iJavaRand1 As Random = New Random()

            ' ASCII bytes plus the character count are what the native routine receives.
            Dim strByte As Byte() = encByte.GetBytes(strLicText)
            Dim strErrorCode As Integer

            strErrorCode = 0

            ' Random security code: 1901 times a value from 1 to 1023.
            Dim iRandom2 As Integer = 1901 * iJavaRand1.Next(1, 1024)

            '' disable background timer
            m_MonitorDevice.Enabled = False

            ' Pause for 1 second
            System.Threading.Thread.Sleep(1000)
            Application.DoEvents()

            '' write to sceytron
            WriteSerialNumber(iRandom2, strByte, strLicText.Length, strErrorCode)
            Application.DoEvents()

            ' When a serial is passed in, iRegisterType stays 0 and the label shows the plain
            ' type.
            Select Case iRegisterType
                Case 0 : LabelSceyeTyp.Text = "Sceye"
                Case 1 : LabelSceyeTyp.Text = "SceyeX"
                Case 2 : LabelSceyeTyp.Text = "SceyeG"
            End Select

            '' special usb switch command
            '' no msgBox if
            If IsInternalMode() Then
                ' In internal mode the external switch tool is called with "1" and later "0", with
                ' the reconnect delay in between, instead of asking the user to replug; without
                ' the tool the user gets the replug prompt.
                If File.Exists(My.Application.Info.DirectoryPath & "\USBSwitchCmd.exe") Then
                    Dim p As Process = Process.Start(My.Application.Info.DirectoryPath & "\USBSwitchCmd.exe", "1")
                    p.WaitForExit()

                    ' Registry-tunable delay, 3000 ms by default, split into three sleeps with
                    ' message pumping so the window keeps responding.
                    Dim iExtraSleep As Integer = GetSleepCycleReconnect()

                    System.Threading.Thread.Sleep(iExtraSleep / 3)
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(iExtraSleep / 3)
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(iExtraSleep / 3)
                    Application.DoEvents()

                    Dim p1 As Process = Process.Start(My.Application.Info.DirectoryPath & "\USBSwitchCmd.exe", "0")
                    p1.WaitForExit()

                Else
                    MsgBox("Verbindung zwischen Kamera und Computer trennen." & vbCrLf & "Danach auf <OK> klicken und Kamera neu verbinden", MsgBoxStyle.Information, "Hinweis")
                End If
            Else
                MsgBox("Verbindung zwischen Kamera und Computer trennen." & vbCrLf & "Danach auf <OK> klicken und Kamera neu verbinden", MsgBoxStyle.Information, "Hinweis")
            End If

            ' True here lets Button_ActivateLicence_Click continue to the disconnect page.
            Activate_DLic = True
        End If
    End Function

    ''' <summary>
    ''' Validates the ULic against the current serial, stores it in the registry and moves to page
    ''' 2.
    ''' </summary>
    Private Sub Activate_Ulic()

        '' we must verify the ULic first
        '' if serialnumber = 0 no serialnumber validation is possible
        Dim strULic As String = TextBox_Licence.Text
        Dim bValidationSuccessful As Boolean = False

        ' With serial 0 any well-formed ULic is accepted.
        If m_iSerialNumber > 0 Then
            bValidationSuccessful = VerifyULic(m_iSerialNumber, strULic)
        Else
            bValidationSuccessful = True
        End If

        If bValidationSuccessful Then
            ' The key is stored before the UI moves on.
            WriteRegistry(strULic)

            Select Case m_iRegisterType
                Case 1 : LabelSceyeTyp.Text = "Autoscan"
                Case 2 : LabelSceyeTyp.Text = "Presenter"
                Case 3 : LabelSceyeTyp.Text = "PDFPlus"
            End Select


            ' Stops camera polling so the monitor tick cannot switch the page back.
            m_MonitorDevice.Enabled = False

            '' activate Something
            SwitchBaseTabPage(2)

            ' After Form1_Load removes TabPage3 for the ULic modes there may be no page at index
            ' 3; the empty Catch absorbs that.
            Try
                '' abort is allowed in step 3
                BaseTabControl1.TabPages(3).Enabled = True
            Catch ex As Exception
            End Try

        Else
            ShowLicMismatchError()
        End If
    End Sub

    ''' <summary>
    ''' Stores the ULic under a per-application subkey beneath Software in HKEY_CURRENT_USER,
    ''' creating each missing level first.
    ''' </summary>
    Private Sub WriteRegistry(ByVal strULic As String)
        '' write UserLic

        Dim regTelratro As RegistryKey
        regTelratro = Nothing

        ' Each level is opened writable and reopened after CreateSubKey when it did not exist yet.
        regTelratro = Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Telratro", True)

        If regTelratro Is Nothing Then
            Registry.CurrentUser.CreateSubKey("Software\Telratro")
            regTelratro = Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Telratro", True)
        End If

        Dim regSceye6 As RegistryKey
        regSceye6 = Nothing
        regSceye6 = regTelratro.OpenSubKey("sceye6", True)
        If regSceye6 Is Nothing Then
            regTelratro.CreateSubKey("sceye6")
            regSceye6 = regTelratro.OpenSubKey("sceye6", True)
        End If

        Dim regSceye6App As RegistryKey
        regSceye6App = Nothing
        ' Only Autoscan and Presenter map to a subkey; for other modes regSceye6App stays Nothing
        ' and no value is written.
        If m_iRegisterType = 1 Then
            regSceye6App = regSceye6.OpenSubKey("sceye-autoscan", True)
            If regSceye6App Is Nothing Then
                regSceye6.CreateSubKey("sceye-autoscan")
                regSceye6App = regSceye6.OpenSubKey("sceye-autoscan", True)
            End If
        ElseIf m_iRegisterType = 2 Then
            regSceye6App = regSceye6.OpenSubKey("sceye-presenter", True)
            If regSceye6App Is Nothing Then
                regSceye6.CreateSubKey("sceye-presenter")
                regSceye6App = regSceye6.OpenSubKey("sceye-presenter", True)
            End If
        End If


        If (regSceye6App IsNot Nothing) Then
            If m_iRegisterType = 3 Then
                regSceye6App.SetValue("UserLic2", strULic, RegistryValueKind.String)
            Else
                regSceye6App.SetValue("UserLic", strULic, RegistryValueKind.String)
            End If
        End If


        If (regSceye6App IsNot Nothing) Then
            regSceye6App.Close()
        End If

        If (regSceye6 IsNot Nothing) Then
            regSceye6.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns True when any USB-attached Plug and Play device has "7750" in its description; runs
    ''' on the background worker thread.
    ''' </summary>
    Private Function Detect7750() As Boolean
        Detect7750 = False

        Dim searcher As Management.ManagementObjectSearcher
        Dim collection As Management.ManagementObjectCollection
        ' Get collection of devices that Win XP thinks are currently plugged into the USB bus
        searcher = New Management.ManagementObjectSearcher("Select * from Win32_USBControllerDevice")
        ' Each Win32_USBControllerDevice association holds a reference to the device in its
        ' Dependent property.
        collection = searcher.Get()


        Dim colDevice As Management.ManagementObject
        ' Iterate through collection and check details

        For Each colDevice In collection
            With colDevice
                Dim tempDevice As String = ""
                ' Dropping the quotes and taking everything after the first "=" leaves the
                ' DeviceID of the dependent device.
                tempDevice = .Item("Dependent").ToString.Replace("""", "")
                tempDevice = tempDevice.Substring(tempDevice.IndexOf("=") + 1)


                Dim anotherSearcher As Management.ManagementObjectSearcher
                Dim anotherCollection As Management.ManagementObjectCollection
                ' Single quotes in the id are escaped so the WQL string literal stays intact.
                anotherSearcher = New Management.ManagementObjectSearcher("Select * From Win32_PnPEntity Where DeviceID = '" & tempDevice.Replace("'", "\'") & "'")
                anotherCollection = anotherSearcher.Get()
                Dim anotherDevice As Management.ManagementObject
                For Each anotherDevice In anotherCollection
                    Using anotherDevice
                        If anotherDevice.Item("Description").ToString.Contains("7750") Then
                            '' DIT IS DE FUNKY KAMERA
                            Detect7750 = True
                            ' Exit For leaves only the inner loop; the outer loop still visits the
                            ' remaining controllers.
                            Exit For
                        End If
                    End Using
                Next
                anotherCollection.Dispose()
                anotherSearcher.Dispose()
            End With
            ' Every WMI object and searcher is disposed explicitly, since this runs every half
            ' second during the scan.
            colDevice.Dispose()
        Next
        collection.Dispose()
        searcher.Dispose()

    End Function


    ''' <summary>
    ''' Starts the replug detection: the worker polls for the device while a 200 ms timer waits for
    ''' it to vanish.
    ''' </summary>
    Private Sub StartUSBScanFor7750()

        '' start background scan for disconnected sceye one
        m_bBG_DeviceConnected = True
        ' The connected flag is preset to True so the disconnect timer does not fire on the
        ' default False before the first scan finishes.
        m_bBG_ScanForDevice = True
        ' The worker may still be busy from an earlier scan; then it is left running and keeps
        ' updating the flags.
        If Not m_BackgroundWorker.IsBusy Then
            m_BackgroundWorker.RunWorkerAsync()
        End If

        '' start timer to monitor disconnection
        m_tmrMonitorDisconnect = New Timer
        ' A new timer object is created on each call to this method.
        m_tmrMonitorDisconnect.Interval = 200
        m_tmrMonitorDisconnect.Enabled = True

    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread; its only output is the shared m_bBG_DeviceConnected flag.
    ''' </summary>
    Private Sub m_BackgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_BackgroundWorker.DoWork
        While m_bBG_ScanForDevice
            If Detect7750() Then
                m_bBG_DeviceConnected = True
            Else
                m_bBG_DeviceConnected = False
            End If
            ' Half-second pause between WMI scans.
            System.Threading.Thread.Sleep(500)
        End While
    End Sub

    ''' <summary>
    ''' First stage of the replug sequence: once the device is gone, stop this timer and start
    ''' watching for its return.
    ''' </summary>
    Private Sub m_tmrMonitorDisconnect_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_tmrMonitorDisconnect.Tick
        If Not m_bBG_DeviceConnected Then
            m_tmrMonitorDisconnect.Enabled = False

            '' start timer to monitor reconnection
            m_tmrMonitorConnect = New Timer
            m_tmrMonitorConnect.Interval = 200
            m_tmrMonitorConnect.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Second stage: when the device reappears the scan loop is ended and the final page is shown;
    ''' in DLic mode it is explicitly re-enabled.
    ''' </summary>
    Private Sub m_tmrMonitorConnect_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_tmrMonitorConnect.Tick
        If m_bBG_DeviceConnected Then
            m_tmrMonitorConnect.Enabled = False
            ' Ends the worker loop; m_MonitorDevice stays off because its tick disabled itself
            ' while scanning.
            m_bBG_ScanForDevice = False

            SwitchBaseTabPage(3)
            If m_iRegisterType = 0 Then
                BaseTabControl1.TabPages(3).Enabled = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens the device-information page for the serial from the last monitor tick; TopMost is
    ''' dropped so the browser window can come to the front.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_Activation.LinkClicked
        Dim objSerialnumber As Object = Nothing

        AxSC_MVCam11.GetSerialNumberString(objSerialnumber)

        Dim strTempLink As String = "www.device-info.example/extras/device-information?serial=" & m_iSerialNumber

        '' no focus controll while showing the website
        Me.TopMost = False
        '' launch
        Process.Start(strTempLink)
    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        '' end now
        Me.Close()
    End Sub

    Private Function ReadTimeLimitFromRegistry() As String
        Dim strTimeLimitFromRegistry As String = ""

        Dim RegKey As RegistryKey
        RegKey = Registry.CurrentUser.OpenSubKey("Software\Telratro\Sceye6\sceye_service", False)
        If RegKey IsNot Nothing Then
            Dim strValueRead As String = RegKey.GetValue("TimeLimit", "")
            If strValueRead IsNot Nothing Then
                If strValueRead.Trim.Length > 0 Then
                    strTimeLimitFromRegistry = strValueRead
                End If
            End If
            RegKey.Close()
        End If
        Return strTimeLimitFromRegistry
    End Function


    ''' <summary>
    ''' Forces black text whenever the licence text changes.
    ''' </summary>
    Private Sub TextBox_Licence_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_Licence.TextChanged
        If Not TextBox_Licence.ForeColor = System.Drawing.Color.Black Then
            TextBox_Licence.ForeColor = System.Drawing.Color.Black
        End If
    End Sub


    Private Function DemoAvailableForSerialNumber(ByVal iSerialNumber As Integer, ByRef aTimeLimit As Date) As Boolean
        Dim bSuccess As Boolean = False

        Dim bLicExist As Boolean = False
        Dim bAppLicExist As Boolean = False
        Dim bAppRegMatch As Boolean = False


        Dim iJavaRand1 As Random = New Random()
        Dim iRandom1 As Integer = iJavaRand1.Next(1, 1024)
        Dim iRandom2 As Integer = 1901 * iJavaRand1.Next(1, 1024)
        Dim strAppRegMatch As String = ""

        Try
            Dim camTyp As New XmlRpcNet.XmlRpcNet
        Catch ex As Exception
        End Try

        If bLicExist Then
            If bAppLicExist Then
                If bAppRegMatch Then
                    bSuccess = True
                    '' return Value
                    Dim aTempLimit As Date = Nothing
                    Try
                        aTempLimit = New Date(CInt(strAppRegMatch.Substring(6, 4)), CInt(strAppRegMatch.Substring(3, 2)), CInt(strAppRegMatch.Substring(0, 2)))
                        aTimeLimit = aTempLimit
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If

        Return bSuccess

    End Function

#Region "setGUI"
    ''' <summary>
    ''' Only writes when the text differs, so the half-second tick does not rewrite an unchanged
    ''' box; serial 0 clears it.
    ''' </summary>
    Private Sub SetTextboxSerialNumber()
        If m_iSerialNumber <> 0 Then
            If Not TextBox_SerialNumber.Text.Equals("Sceye S-Nr. " & m_iSerialNumber) Then
                TextBox_SerialNumber.Text = "Sceye S-Nr. " & m_iSerialNumber
            End If
        Else
            If TextBox_SerialNumber.Text.Trim.Length <> 0 Then
                TextBox_SerialNumber.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' m_clsLanguage must already be loaded by SetLanguage, otherwise these GetText calls have no
    ''' object to call.
    ''' </summary>
    Private Sub SetLabelRegisterType()
        Select Case m_iRegisterType
            Case 0 : Label_RegisterType.Text = m_clsLanguage.GetText("SceyeRegApp_RegisterTypeCam_Text", "Your sceye must be activated")
            Case 1 : Label_RegisterType.Text = m_clsLanguage.GetText("SceyeRegApp_RegisterTypeAutoscan_Text", "Sceye autoscan must be activated")
            Case 2 : Label_RegisterType.Text = m_clsLanguage.GetText("SceyeRegApp_RegisterTypePresenter_Text", "Sceye presenter must be activated")
            Case 3 : Label_RegisterType.Text = m_clsLanguage.GetText("SceyeRegApp_RegisterTypePdfPlus_Text", "Sceye PDFPlus must be activated")
        End Select

    End Sub

    Private Sub SetProgTitle()
        Me.Text = "Aktivierung einer Demo-Kamera"
    End Sub

    Private Sub SetLabelULicDlic()
        Select Case m_iRegisterType
            Case 0
            Case 1
            Case 2
            Case 3
        End Select
    End Sub

    ''' <summary>
    ''' All four modes use the same text key and fallback.
    ''' </summary>
    Private Sub SetButtonGetLicence()
        Select Case m_iRegisterType
            Case 0
                Button_GetLicence.Text = m_clsLanguage.GetText("SceyeRegApp_ButtonGetLicence_Text", "get licence online")
            Case 1
                Button_GetLicence.Text = m_clsLanguage.GetText("SceyeRegApp_ButtonGetLicence_Text", "get licence online")
            Case 2
                Button_GetLicence.Text = m_clsLanguage.GetText("SceyeRegApp_ButtonGetLicence_Text", "get licence online")
            Case 3
                Button_GetLicence.Text = m_clsLanguage.GetText("SceyeRegApp_ButtonGetLicence_Text", "get licence online")
        End Select
    End Sub

    ''' <summary>
    ''' Placeholder shaped like the expected key; its X characters fail CheckDLic and CheckULic, so
    ''' the activate button stays hidden until real digits are entered.
    ''' </summary>
    Private Sub SetTextBoxLicence()
        Select Case m_iRegisterType
            Case 0
                TextBox_Licence.Text = "DLicXXX-XXXXX"
            Case 1
                TextBox_Licence.Text = "ULicXXX-XXXXX"
            Case 2
                TextBox_Licence.Text = "ULicXXX-XXXXX"
            Case 3
                TextBox_Licence.Text = "ULicXXX-XXXXX"
        End Select
        TextBox_Licence.ForeColor = System.Drawing.Color.Black
    End Sub

#End Region


    ''' <summary>
    ''' Tells the user online retrieval failed and to type the DLic or ULic by hand, depending on
    ''' the mode.
    ''' </summary>
    Private Sub ShowErrorMsgInternet()

        Dim strErr As String = m_clsLanguage.GetText("SceyeRegApp_MsgBoxErrorInternet_Text", "Error accessing internet.")
        Dim strCap As String = m_clsLanguage.GetText("SceyeRegApp_MsgBoxErrorTitle_Text", "Error")

        Dim strMore As String = ""
        Select Case m_iRegisterType
            Case 0 : strMore = m_clsLanguage.GetText("SceyeRegApp_MsgBoxErrorDLicManually_Text", "Please enter DLic manually.")
            Case 1, 2, 3 : strMore = m_clsLanguage.GetText("SceyeRegApp_MsgBoxErrorULicManually_Text", "Please enter ULic manually.")
        End Select

        MsgBox(strErr & vbCrLf & strMore, MsgBoxStyle.OkOnly, strCap)
    End Sub

    ''' <summary>
    ''' Shown when an entered licence does not match the key computed for the current serial.
    ''' </summary>
    Private Sub ShowLicMismatchError()
        Dim strCaption As String = m_clsLanguage.GetText("SceyeRegApp_MsgBoxLicMismatchTitle_Text", "Error")
        Dim strError As String = ""
        Select Case m_iRegisterType
            Case 0 : strError = m_clsLanguage.GetText("SceyeRegApp_MsgBoxLicMismatchDLic_Text", "Wrong DLic for this serial number.")
            Case 1, 2, 3 : strError = m_clsLanguage.GetText("SceyeRegApp_MsgBoxLicMismatchULic_Text", "Wrong ULic for Application.")
        End Select

        MsgBox(strError, MsgBoxStyle.OkOnly, strCaption)
    End Sub

    ''' <summary>
    ''' Makes the target page the only enabled one so the user cannot click to other steps; returns
    ''' True only when the selection actually changed, which callers use to act once per transition.
    ''' </summary>
    Private Function SwitchBaseTabPage(ByVal iTabIndex As Integer) As Boolean
        Dim bChanged As Boolean = False

        With BaseTabControl1
            If .SelectedIndex <> iTabIndex Then
                bChanged = True
                Dim i As Integer
                ' Pages are disabled by index, so removing TabPage3 shifts the later page to a
                ' lower index.
                For i = 0 To .TabPages.Count - 1
                    If i <> iTabIndex Then
                        .TabPages(i).Enabled = False
                    Else
                        .TabPages(i).Enabled = True
                    End If
                Next
                .SelectedIndex = iTabIndex
            End If
        End With

        Return bChanged
    End Function

    ''' <summary>
    ''' Creates the language object from the app folder one level above the executable and loads the
    ''' language named in the registry, English by default.
    ''' </summary>
    Private Sub SetLanguage()
        If Not m_clsLanguage Is Nothing Then
            m_clsLanguage = Nothing
        End If

        m_clsLanguage = New Telratro.ClsLanguage(My.Application.Info.DirectoryPath & "\..\app")

        '' read language from registry
        Dim regSceye6App As RegistryKey
        regSceye6App = Registry.CurrentUser.OpenSubKey("Software\Telratro\Sceye6\Sceye-Explorer\Language", False)

        Dim strLanguageToLoad As String = "English"

        If regSceye6App IsNot Nothing Then
            Try
                ' An empty value or any read error falls back to English.
                Dim strValueRead As String = regSceye6App.GetValue("Value", "English")
                If strValueRead.Trim.Length <> 0 Then
                    strLanguageToLoad = strValueRead
                End If
            Catch ex As Exception
                strLanguageToLoad = "English"
            End Try
        End If

        m_clsLanguage.LoadLanguage(strLanguageToLoad)
    End Sub

    Private Sub Button_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' True only when the InternalMode registry value parses as the integer 1; a missing key or any
    ''' other value means normal interactive mode.
    ''' </summary>
    Private Function IsInternalMode() As Boolean

        '' read internal mode flag from registry
        Dim regSceye6 As RegistryKey
        regSceye6 = Registry.CurrentUser.OpenSubKey("Software\Telratro\Sceye6", False)

        Dim bRet As Boolean = False

        If regSceye6 IsNot Nothing Then
            Dim strValueRead As String = regSceye6.GetValue("InternalMode", "0")
            Dim iValueRead As Integer = 0

            If strValueRead.Trim.Length > 0 Then
                If Integer.TryParse(strValueRead, iValueRead) Then
                    If iValueRead = 1 Then
                        bRet = True
                    End If
                End If
            End If
            regSceye6.Close()

        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Reconnect delay in milliseconds for the USB switch in Activate_DLic; missing, unparsable or
    ''' non-positive values keep 3000.
    ''' </summary>
    Private Function GetSleepCycleReconnect() As Integer
        '' read reconnect sleep from registry
        Dim regSceye6 As RegistryKey
        regSceye6 = Registry.CurrentUser.OpenSubKey("Software\Telratro\Sceye6", False)

        Dim iRet As Integer = 3000

        If regSceye6 IsNot Nothing Then
            Dim strValueRead As String = regSceye6.GetValue("ReconnectSleep", "0")
            Dim iValueRead As Integer = 0

            If strValueRead.Trim.Length > 0 Then
                If Integer.TryParse(strValueRead, iValueRead) Then
                    If iValueRead > 0 Then
                        iRet = iValueRead
                    End If
                End If
            End If
            regSceye6.Close()

        End If

        Return iRet
    End Function

    ''' <summary>
    ''' One-shot timer: disabling it first keeps a second tick from closing the form again.
    ''' </summary>
    Private Sub m_tmrCloseProg_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_tmrCloseProg.Tick
        m_tmrCloseProg.Enabled = False
        '' end App
        Me.Close()
    End Sub
End Class
