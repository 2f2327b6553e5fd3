' Starts up the main form in stages. The Load handler allows one running copy per user profile,
' checks that the application-data and temp folders are writable, runs phase-0 initialisation, and
' restores the auto-scan ribbon state from a config file or from stored settings. It then arms
' one-shot Windows Forms timers whose handlers run on the UI thread after Load returns: one builds
' the sidebar, one initialises the camera and applies licence-dependent features, and one finishes
' layout, styling and camera settings. That last handler may chain a further timer that writes
' first-start defaults. Helpers read the camera's scan format, check a feature licence, fill a
' camera data object and warn about a full trash box.
Option Strict Off
Imports LandatorSphereToolboxNET
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net.Mail
Imports Newtonsoft.Json
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Kept in a field so the named mutex stays referenced and open while the form lives, and, once
    ''' taken, stays held, so a second start under the same profile finds it taken.
    ''' </summary>
    Private m_appInstanceMutex As System.Threading.Mutex

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        gLog.Info("1")

        m_bPhase_0_Completed = False
        Me.Cursor = Cursors.WaitCursor
        m_bLockScanProcessingDuringCalibration = False

        Dim strUserProf As String = System.Environment.GetEnvironmentVariable("USERPROFILE")

        strUserProf = strUserProf.Replace("\", "_")

        Dim appMutex As New System.Threading.Mutex(False, "TorriMex_" & strUserProf)
        m_appInstanceMutex = appMutex

        ' WaitOne with timeout 0 tries to take the mutex without waiting; False means another
        ' process under the same profile holds it, so the form closes and Return skips all
        ' remaining setup.
        If appMutex.WaitOne(0, False) = False Then
            MsgBox("Another instance of Landator Docs&Pages is already running")
            Me.Close()
            Return
        Else
            Me.Text = strUserProf
        End If

        gLog.Info("2")
        Dim strAppDataFolder As String = System.Environment.GetEnvironmentVariable("APPDATA")
        Dim strAppDataLandatorFolder As String = strAppDataFolder & "\TorriMex"
        ' The check only informs: after the notice closes, loading continues whatever the result.
        ' Row 4 of the notice layout is collapsed to height 0 and the notice is widened by 200 px
        ' to fit the folder path.
        If CheckWriteAccess_Filesystem(strAppDataLandatorFolder) = False Then
            Dim frmNotice1 As New frmNotice
            frmNotice1.TableLayoutPanel1.RowStyles(4).Height = 0
            frmNotice1.Text = "Landator Docs&Pages"
            frmNotice1.Label1.Text = "Attention"
            frmNotice1.Label2.Text = "You don't have write access in the appdata folder of the program" & vbCrLf & strAppDataLandatorFolder
            frmNotice1.Label3.Text = "Please contact your administrator or Landator Support"

            frmNotice1.Width = frmNotice1.Width + 200
            frmNotice1.ShowDialog(Me)
            frmNotice1.Hide()
            frmNotice1.Close()
            frmNotice1.Dispose()
        End If
        gLog.Info("3")
        Dim strTempFolder As String = System.Environment.GetEnvironmentVariable("TEMP")
        ' Same notice for the user's temp folder, without a path; loading again continues
        ' afterwards.
        If CheckWriteAccess_Filesystem(strTempFolder) = False Then
            Dim frmNotice1 As New frmNotice
            frmNotice1.TableLayoutPanel1.RowStyles(4).Height = 0
            frmNotice1.Text = "Landator Docs&Pages"
            frmNotice1.Label1.Text = "Attention"
            frmNotice1.Label2.Text = "You don't have write access in the temp folder of the user"
            frmNotice1.Label3.Text = "Please contact your administrator or Landator Support"

            frmNotice1.Width = frmNotice1.Width + 200
            frmNotice1.ShowDialog(Me)
            frmNotice1.Hide()
            frmNotice1.Close()
            frmNotice1.Dispose()
        End If
        gLog.Info("4")
        ' m_bPhase_0_Completed stays False while Init_Phase0 runs and is set right after, with the
        ' wait cursor covering both folder checks and phase 0.
        Init_Phase0()
        gLog.Info("5")
        m_bPhase_0_Completed = True
        Me.Cursor = Cursors.Default

        ' One-shot timer: about 200 ms after the message loop resumes, Handle_TmrInitSideBarTick
        ' builds the sidebar, so it is not built inside Load.
        Dim mytmr As New Windows.Forms.Timer
        mytmr.Interval = 200
        AddHandler mytmr.Tick, AddressOf Handle_TmrInitSideBarTick
        mytmr.Enabled = True
        TableLayoutPanel8.RowStyles(0).Height = 370

        ' Removes leftover LandatorAF* folders in the user's temp folder whose last write is more
        ' than 5 minutes away from now. Math.Abs also catches timestamps in the future. A folder
        ' written 3 minutes ago is kept.
        Dim strAutoscan() As String = System.IO.Directory.GetDirectories(My.Computer.FileSystem.SpecialDirectories.Temp, "LandatorAF*")
        For Each reDirName As String In strAutoscan
            Dim dDateTime As DateTime = System.IO.Directory.GetLastWriteTime(reDirName)
            Dim d2 = DateAndTime.DateDiff(DateInterval.Minute, dDateTime, DateTime.Now)
            If Math.Abs(d2) > 5 Then
                ' A folder that is still in use fails to delete; the error is ignored and the
                ' folder is tried again at the next start.
                Try
                    System.IO.Directory.Delete(reDirName, True)
                Catch ex As Exception
                End Try
            End If
        Next

        gLog.Info("7")


        ' Two sources for the auto-scan ribbon: a config file when m_bUseConfigFile is set, stored
        ' settings otherwise. In the config path AutoCut values 0 to 4 go to SetAutoDetection and
        ' any other value leaves detection unchanged; AutoGroup=1 enables grouping and AutoExport
        ' picks the save toggle, while any other AutoGroup turns group and save off.
        If m_bUseConfigFile = True Then
            If m_configFile.Autoscan = 1 Then
                MyAutoscanRibbon1.ButtonAutoscanEnabled = True
                MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonAutoScan)

                If m_bUseConfigFile = True Then
                    If m_configFile.AutoCut = 0 Then
                        SetAutoDetection(0)
                    ElseIf m_configFile.AutoCut = 1 Then
                        SetAutoDetection(1)
                    ElseIf m_configFile.AutoCut = 2 Then
                        SetAutoDetection(2)
                    ElseIf m_configFile.AutoCut = 3 Then
                        SetAutoDetection(3)
                    ElseIf m_configFile.AutoCut = 4 Then
                        SetAutoDetection(4)
                    End If
                End If

                If m_configFile.AutoGroup = 1 Then
                    MyAutoscanRibbon1.ButtonAutoGroupEnabled = True
                    MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonAutoGroup)

                    If m_configFile.AutoExport = 1 Then
                        MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonAutoSave)
                    Else
                        MyAutoscanRibbon1.SetToggleState(0, MyAutoscanRibbon.ToggleButton.ButtonAutoSave)
                    End If
                Else
                    MyAutoscanRibbon1.ButtonAutoSaveEnabled = False
                    MyAutoscanRibbon1.SetToggleState(0, MyAutoscanRibbon.ToggleButton.ButtonAutoGroup)
                    MyAutoscanRibbon1.SetToggleState(0, MyAutoscanRibbon.ToggleButton.ButtonAutoSave)
                End If
            Else
                MyAutoscanRibbon1.SetToggleState(0, MyAutoscanRibbon.ToggleButton.ButtonAutoSave)
                MyAutoscanRibbon1.SetToggleState(0, MyAutoscanRibbon.ToggleButton.ButtonAutoGroup)
                MyAutoscanRibbon1.SetToggleState(0, MyAutoscanRibbon.ToggleButton.ButtonAutoScan)
                MyAutoscanRibbon1.ButtonAutoSaveEnabled = False
                MyAutoscanRibbon1.ButtonAutoGroupEnabled = False
            End If
        Else
            ' In the settings path save can be on only when group is on, and group only when
            ' AutomaticCapture is "1"; AutoCrop is passed as its stored string and converted under
            ' Option Strict Off.
            SetAutoDetection(m_toolboxHelper.GetSetting("AutoCrop", "0"))
            Select Case m_toolboxHelper.GetSetting("AutomaticCapture", "0")
                Case "1"
                    MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonAutoScan)

                    MyAutoscanRibbon1.ButtonAutoGroupEnabled = True
                    Select Case m_toolboxHelper.GetSetting("AutomaticGroup", "0")
                        Case "1"
                            MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonAutoGroup)
                            MyAutoscanRibbon1.ButtonAutoSaveEnabled = True
                            Select Case m_toolboxHelper.GetSetting("AutomaticSave", "0")
                                Case "1"
                                    MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonAutoSave)
                                Case Else
                                    MyAutoscanRibbon1.SetToggleState(0, MyAutoscanRibbon.ToggleButton.ButtonAutoSave)
                            End Select
                        Case Else
                            MyAutoscanRibbon1.SetToggleState(0, MyAutoscanRibbon.ToggleButton.ButtonAutoGroup)
                            MyAutoscanRibbon1.ButtonAutoSaveEnabled = False
                    End Select
                Case Else
                    MyAutoscanRibbon1.SetToggleState(0, MyAutoscanRibbon.ToggleButton.ButtonAutoScan)
                    MyAutoscanRibbon1.ButtonAutoGroupEnabled = False
            End Select
        End If
        gLog.Info("10")
        Dim lx As Int32 = 0
        Dim ly As Int32 = 0
        ' Both axes must exceed a threshold; e.g. 150 and 100 fail the 144 and 120 tests but pass
        ' 96, giving 7 pt. Larger values give smaller fonts, and if the call returns False the
        ' font is left unchanged.
        If Win32Api.GetScreenResolution(lx, ly) = True Then
            If lx > 144 And ly > 144 Then
                Me.Font = New Drawing.Font("Microsoft Sans Serif", 5)
            ElseIf lx > 120 And ly > 120 Then
                Me.Font = New Drawing.Font("Microsoft Sans Serif", 6)
            ElseIf lx > 96 And ly > 96 Then
                Me.Font = New Drawing.Font("Microsoft Sans Serif", 7)
            ElseIf lx > 75 And ly > 75 Then
                Me.Font = New Drawing.Font("Microsoft Sans Serif", 8)
            Else
                Me.Font = New Drawing.Font("Microsoft Sans Serif", 9)
            End If
        End If


        m_bInitialized = False


        gLog.Info("11")
        ' In the settings path this overrides the group and save toggles restored above: both end
        ' up off and save disabled, and group stays clickable only if the autoscan toggle is on.
        If m_bUseConfigFile = False Then

            MyAutoscanRibbon1.ButtonAutoscanEnabled = True
            MyAutoscanRibbon1.ButtonAutoGroupEnabled = False
            If MyAutoscanRibbon1.GetToggleState_Button_Autoscan() Then
                MyAutoscanRibbon1.ButtonAutoGroupEnabled = True
            End If
            MyAutoscanRibbon1.ButtonAutoSaveEnabled = False

            MyAutoscanRibbon1.SetToggleState(0, MyAutoscanRibbon.ToggleButton.ButtonAutoGroup)
            MyAutoscanRibbon1.SetToggleState(0, MyAutoscanRibbon.ToggleButton.ButtonAutoSave)
        End If

        ' Camera initialisation is deferred to Handle_Timer_Delayed_InitCam, about 100 ms after
        ' Load, so the form can show before the camera is contacted.
        Dim myTmr2 As New Windows.Forms.Timer
        myTmr2.Interval = 100
        AddHandler myTmr2.Tick, AddressOf Handle_Timer_Delayed_InitCam
        myTmr2.Enabled = True
        m_FirstTime = True
        m_bInitialized = True
        gLog.Info("12")


        If m_bUseConfigFile = True Then
            ' The buffer delay is divided by 100 with a floor of 2; e.g. TimeDelayCloseBuffer 1500
            ' gives a count of 15 and stores AutoExportDelay 1.5, while 100 gives 2 and 0.2. The
            ' settings path reverses this by multiplying AutoExportDelay by 10.
            m_iPageTimeoutCount = Math.Max(2, m_configFile.TimeDelayCloseBuffer / 100)
            m_toolboxHelper.SetSetting("AutoExportDelay", Math.Max(2, m_configFile.TimeDelayCloseBuffer / 100) / 10)
        Else
            m_iPageTimeoutCount = m_Options.AutoExportDelay * 10
        End If
        gLog.Info("13")
        SetProgData_DBService()
        gLog.Info("14")

        If m_bUseConfigFile = True Then
            If m_configFile.AutoCut = 0 Then
                SetAutoDetection(0)
            ElseIf m_configFile.AutoCut = 1 Then
                SetAutoDetection(1)
            ElseIf m_configFile.AutoCut = 2 Then
                SetAutoDetection(2)
            ElseIf m_configFile.AutoCut = 3 Then
                SetAutoDetection(3)
            ElseIf m_configFile.AutoCut = 4 Then
                SetAutoDetection(4)
            End If
        End If


        ' The document list stays disabled until TimerPostLoad_Tick calls EnableAllElements.
        m_MultiDok.DisableAllElements()
        m_MultiDok.CreateOrHighlightEmptyDocument(True)
        ' Created here but shown only by TimerPostLoad_Tick, and only on a first start without the
        ' installation marker file.
        m_ApplicationIntroForm = New frmApplicationIntro(m_clsLanguage, m_toolboxHelper)

        gLog.Info("15")

        ' Column 1 is fixed at 55 px, column 2 is 55 px only when ButtonManualWhiteBalance is "1"
        ' and 0 otherwise, column 3 is collapsed, and column 4 takes the remaining 100 percent.
        TLP_Scan_Buttons.ColumnStyles(1).SizeType = SizeType.Absolute
        TLP_Scan_Buttons.ColumnStyles(1).Width = 55
        TLP_Scan_Buttons.ColumnStyles(2).SizeType = SizeType.Absolute
        If m_toolboxHelper.GetSetting("ButtonManualWhiteBalance", "0") = "1" Then
            TLP_Scan_Buttons.ColumnStyles(2).Width = 55
        Else
            TLP_Scan_Buttons.ColumnStyles(2).Width = 0
        End If
        TLP_Scan_Buttons.ColumnStyles(3).SizeType = SizeType.Absolute
        TLP_Scan_Buttons.ColumnStyles(3).Width = 0
        TLP_Scan_Buttons.ColumnStyles(4).SizeType = SizeType.Percent
        TLP_Scan_Buttons.ColumnStyles(4).Width = 100
        Btn_OptimizeBG.Size = New Size(50, 50)

        Btn_ManualWhiteBalance.Size = New Size(50, 50)
        Btn_ManualWhiteBalance.Text = ""
        Btn_ManualWhiteBalance.Padding = New Padding(3, 0, 3, 0)
        Btn_ManualWhiteBalance.TextAlign = ContentAlignment.MiddleCenter
        Btn_ManualWhiteBalance.ForeColor = Color.White
        Btn_ManualWhiteBalance.Font = New Drawing.Font("Segoe UI", 20, FontStyle.Regular)

        Btn_Scan.Dock = DockStyle.Fill

        m_nTimeStampScan = Now
        SplitContainer1.FixedPanel = FixedPanel.Panel2


        ApplyExpertModeSettings()
        ApplyOptimizedWhite()

        gLog.Info("16")
        ' Last one-shot timer, for TimerPostLoad_Tick; the three timers use 200, 100 and 100 ms,
        ' and each handler disables its own timer on its first tick.
        Dim myTmrPost As New Windows.Forms.Timer
        myTmrPost.Interval = 100
        AddHandler myTmrPost.Tick, AddressOf TimerPostLoad_Tick
        myTmrPost.Enabled = True

    End Sub

#Region "NewUpdateAdditions"
    Private Sub Handle_TmrInitSideBarTick(sender As Object, e As EventArgs)

        ' Disabling on the first tick makes this a one-shot step; the timer is never re-enabled.
        CType(sender, Windows.Forms.Timer).Enabled = False
        Init_GUI_Sidebar()
        ' The post-load translation may have run before the sidebar had its entries.
        UpdateTranslation(m_clsLanguage)

    End Sub

    Private Sub Handle_Timer_Delayed_InitCam(sender As Object, e As EventArgs)

        CType(sender, Windows.Forms.Timer).Enabled = False
        InitCam()
        Dim iController_conn_status = CamControl1.GetConnectionStatus()


        ' Only connection status 3 activates the scan buttons; GetSceyeDataObject also treats 3 as
        ' the connected state.
        If iController_conn_status = 3 Then
            SetButtonsActive(True)
        Else
            SetButtonsActive(False)
        End If


        m_strUserLic = ""
        If m_strUserLic <> "" Then
            iController_conn_status = CamControl1.RegisterUserLicence(m_strUserLic)
            HandleUserRegistration_AutoScanAndColCalibCorr(iController_conn_status)

        Else
            ' Without a user licence string, the feature licence for the connected camera's serial
            ' decides whether auto-scan and colour-calibration handling is enabled, passed as 1.
            If CheckSceyeFeature("ASCN", CamControl1.GetSerialNum()) Then
                HandleUserRegistration_AutoScanAndColCalibCorr(1)
            End If

        End If


        ' Book mode is available only when m_bA3Cam is set; the ribbon buttons are reset in both
        ' cases after the flag is applied.
        If m_bA3Cam = False Then
            MyAutoscanRibbon1.RButton_Extras_Bookmode.ButtonDisabled = True
            ResetRibbonButtons()
        Else
            MyAutoscanRibbon1.RButton_Extras_Bookmode.ButtonDisabled = False
            ResetRibbonButtons()
        End If
        ApplyOptimizedWhite()

        Dim strAutistaFile As String = My.Application.Info.DirectoryPath & "\AUTISTA_INSTALLATION"
        If System.IO.File.Exists(strAutistaFile) Then
            ' The flag is written before the dialog is shown, so the calibration hint appears at
            ' most once per settings store, and only when the marker file sits next to the
            ' executable.
            If m_toolboxHelper.GetSetting("AutistaFirstStart", "1") = "1" Then
                m_toolboxHelper.SetSetting("AutistaFirstStart", "0")
                Dim frmSimpleMessage1 As New frmSimpleMessage
                frmSimpleMessage1.Label1.Text = "Um beste Scanergebnisse zu erzielen," & vbCrLf &
                    "sollte Ihr Scanner kalibriert werden." & vbCrLf &
                    "Eine Schritt-für-Schritt Anleitung finden Sie" & vbCrLf & " als PDF-Dokument unter" & vbCrLf &
                    "http://help.docs-vendor.example --> Installationsanleitung.pdf"

                frmSimpleMessage1.LinkLabel1.Text = "Link im Standard-Browser öffnen"
                frmSimpleMessage1.ShowDialog(Me)
                frmSimpleMessage1.Close()
                frmSimpleMessage1.Dispose()
            End If
        End If

        ' Auto white balance is switched on at every camera initialisation, in the camera control
        ' and in the stored setting, whatever was saved before.
        m_bAutoWhiteBalance = True

        CamControl1.SetSpecialFeatures(200, 1)
        m_toolboxHelper.SetSetting("AutoWhiteBalance", "1")

        ' With the auto-feed GUI and TwainParameterPriority "1" (the default), colour-mode clicks
        ' and resolution changes in the ribbon are blocked.
        If m_bAutoFeedGUI = True Then
            If m_toolboxHelper.GetSetting("TwainParameterPriority", "1") = "1" Then
                MyAutoscanRibbon1.DisableColorModeClicksAndResolutionChanges()
            End If

        End If

    End Sub


#End Region
    Private Sub UpdateScanFormatLabel()

        Dim lMainState As Int32 = -1
        Dim lSaveState As Int32 = -1
        Dim lscanFormat As Int32 = -1
        Dim lOpticSquareWidth As Int32 = -1
        Dim lStartX As Int32 = -1
        Dim lStartY As Int32 = -1
        Dim lDimmingX As Int32 = -1
        Dim lDimmingY As Int32 = -1
        Dim strOptinonalText1_Tag As String = ""
        Dim strOptinonalText2_Tag As String = ""
        Dim dXAcceleration As Double = 0.0
        Dim dYAcceleration As Double = 0.0

        ' Query 8 returns many values through ByRef arguments, but only the scan format is used;
        ' it goes to the ribbon and, when negative, marks the format unknown.
        CamControl1.GetInternalState(8, lMainState, lSaveState, lscanFormat, lOpticSquareWidth, lStartX, lStartY, lDimmingX, lDimmingY, strOptinonalText1_Tag, strOptinonalText2_Tag, dXAcceleration, dYAcceleration)
        MyAutoscanRibbon1.SetScanFormat(lscanFormat)


        If lscanFormat < 0 Then m_bScanFormatUnknown = True Else m_bScanFormatUnknown = False


    End Sub


    ''' <summary>
    ''' Builds "LICFILE|&lt;serial&gt;|&lt;feature&gt;", e.g. "LICFILE|S1|ASCN". True if the query
    ''' returns a positive code (error codes are negative) or the first "|" field of the first info string is "OK" or "PENDING".
    ''' </summary>
    Private Function CheckSceyeFeature(ByVal strFeature As String, ByVal strSerialNumber As String) As Boolean

        Dim strQuery As String = "LICFILE" & "|" & strSerialNumber & "|" & strFeature
        Dim bRetVal As Boolean = False
        Dim strLicInfo1 As String = ""
        Dim strLicInfo2 As String = ""
        Dim strLicInfo3 As String = ""

        If m_toolboxHelper.License_Query(strQuery, strLicInfo1, strLicInfo2, strLicInfo3) > 0 Then bRetVal = True


        ' With no "|" the whole string is compared, so "OK" alone counts; "OK|x" counts too, while
        ' any other first field keeps the result of the query code.
        Dim XXX = strLicInfo1.Split("|"c)
        If XXX IsNot Nothing Then
            If XXX.Length > 0 Then
                If XXX(0) = "PENDING" Or XXX(0) = "OK" Then
                    bRetVal = True
                End If
            End If
        End If
        Return bRetVal

    End Function
    Private Sub GetSceyeDataObject(ByRef aLandatorDataObject As clsSceyeDataObject, _conn_status As Int32)

        ' The connection state is always stored; the other fields are read only for status 3 and
        ' are zeroed, with an empty serial, for any other status.
        aLandatorDataObject.ConnectionState = _conn_status

        If _conn_status = 3 Then

            Dim lExternalPowerStatus, lFlashSupport, lSixthGeneration, lAmbient As Int32
            Dim strUSBTargetPath As String
            Dim dXAcceleration As Double
            Dim dYAcceleration As Double
            aLandatorDataObject.SerialNumber = CamControl1.GetLastConnectedSerialNumberString()
            strUSBTargetPath = ""
            ' Query 5 fills the power, flash, generation and ambient values through the first four
            ' ByRef arguments; the remaining outputs are not used here.
            CamControl1.GetInternalState(5, lExternalPowerStatus, lFlashSupport, lSixthGeneration, lAmbient, 0, 0, 0, 0, strUSBTargetPath, "", dXAcceleration, dYAcceleration)
            aLandatorDataObject.ExternalPowerStatus = lExternalPowerStatus
            aLandatorDataObject.FlashSupport = lFlashSupport
            aLandatorDataObject.SixthGeneration = lSixthGeneration
            aLandatorDataObject.AmbientOption = lAmbient
        Else
            aLandatorDataObject.ExternalPowerStatus = 0
            aLandatorDataObject.FlashSupport = 0
            aLandatorDataObject.SixthGeneration = 0
            aLandatorDataObject.SerialNumber = ""
            aLandatorDataObject.AmbientOption = 0
        End If

    End Sub
    Private Sub TimerPostLoad_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        CType(sender, Windows.Forms.Timer).Enabled = False
        gLog.Info("PostLoad 1")

        ' The licence check runs before the document list is enabled and again after the
        ' first-start handling below.
        CheckLicenseAndRefImageRetrieval()


        gLog.Info("PostLoad 2")


        ' Re-enables what Form1_Load disabled, starts the after-resize timer, and makes sure an
        ' empty document exists and is highlighted.
        m_MultiDok.EnableAllElements()
        m_tmrAfterSizeChanged.Enabled = True
        Panel_Multidok.Focus()
        m_MultiDok.CreateOrHighlightEmptyDocument(True)
        ResetRibbonButtons()

        MyAutoscanRibbon1.TogglePagesTab(False, MyAutoscanRibbon.AutoscanRibbonTab.Sceye)
        Btn_Scan.FlatAppearance.BorderSize = 0
        Btn_Scan.FlatStyle = FlatStyle.Flat
        Btn_Scan.BackColor = m_LabelLineColor
        ' The hover colour is the line colour darkened by 10 per channel, floored at 0; e.g. (5,
        ' 120, 200) becomes (0, 110, 190). The same styling is applied to all four scan buttons.
        Btn_Scan.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(Math.Max(0, m_LabelLineColor.R - 10), Math.Max(0, m_LabelLineColor.G - 10), Math.Max(0, m_LabelLineColor.B - 10))
        Btn_Scan.FlatAppearance.MouseDownBackColor = m_FormFrameColor
        Btn_Scan.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)

        Btn_ScannerOrientation.FlatAppearance.BorderSize = 0
        Btn_ScannerOrientation.FlatStyle = FlatStyle.Flat
        Btn_ScannerOrientation.BackColor = m_LabelLineColor
        Btn_ScannerOrientation.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(Math.Max(0, m_LabelLineColor.R - 10), Math.Max(0, m_LabelLineColor.G - 10), Math.Max(0, m_LabelLineColor.B - 10))
        Btn_ScannerOrientation.FlatAppearance.MouseDownBackColor = m_FormFrameColor
        Btn_ScannerOrientation.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)

        Btn_ManualWhiteBalance.FlatAppearance.BorderSize = 0
        Btn_ManualWhiteBalance.FlatStyle = FlatStyle.Flat
        Btn_ManualWhiteBalance.BackColor = m_LabelLineColor
        Btn_ManualWhiteBalance.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(Math.Max(0, m_LabelLineColor.R - 10), Math.Max(0, m_LabelLineColor.G - 10), Math.Max(0, m_LabelLineColor.B - 10))
        Btn_ManualWhiteBalance.FlatAppearance.MouseDownBackColor = m_FormFrameColor
        Btn_ManualWhiteBalance.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)

        Btn_OptimizeBG.FlatAppearance.BorderSize = 0
        Btn_OptimizeBG.FlatStyle = FlatStyle.Flat
        Btn_OptimizeBG.BackColor = m_LabelLineColor
        Btn_OptimizeBG.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(Math.Max(0, m_LabelLineColor.R - 10), Math.Max(0, m_LabelLineColor.G - 10), Math.Max(0, m_LabelLineColor.B - 10))
        Btn_OptimizeBG.FlatAppearance.MouseDownBackColor = m_FormFrameColor
        Btn_OptimizeBG.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)

        gLog.Info("PostLoad 3")

        ' On a first start the intro dialog is shown unless the installation marker file exists,
        ' in which case Contrast is set to 0 instead. A 1 s timer then writes the default camera
        ' settings in TimerPostLoad2_Tick. On later starts only the camera orientation is applied.
        If CheckFirstStart(True) Then
            Dim strAutistaFile As String = My.Application.Info.DirectoryPath & "\AUTISTA_INSTALLATION"
            If System.IO.File.Exists(strAutistaFile) Then
                m_toolboxHelper.SetSetting("Contrast", "0")
            Else
                m_ApplicationIntroForm.ShowDialog()
            End If
            HandleCamTypeChange()

            Dim myTmr2 As New Windows.Forms.Timer
            myTmr2.Interval = 1000
            AddHandler myTmr2.Tick, AddressOf TimerPostLoad2_Tick
            myTmr2.Enabled = True

        Else
            SetCamOrientation()
        End If

        CheckLicenseAndRefImageRetrieval()
        ' Both thumbnail settings are reset to "0" at every start.
        m_toolboxHelper.SetSetting("GenerateThumb2", "0")
        m_toolboxHelper.SetSetting("GenerateThumb4", "0")

        gLog.Info("PostLoad 4")

        gLog.Info("PostLoad 4a")

        gLog.Info("PostLoad 4b")

        ' The split container is made visible here once, with the frame colour on the form and
        ' light grey on the container.
        If SplitContainer1.Visible = False Then
            gLog.Info("PostLoad 4b1")
            SplitContainer1.Visible = True
            gLog.Info("PostLoad 4b2")
            Me.BackColor = m_FormFrameColor
            gLog.Info("PostLoad 4b3")
            Me.SplitContainer1.BackColor = Color.FromArgb(255, 240, 240, 240)
            gLog.Info("PostLoad 4b4")
        End If
        gLog.Info("PostLoad 4c")


        ' Two-stage light mode is on unless IsBoostEnabled holds something other than "0".
        If m_toolboxHelper.GetSetting("IsBoostEnabled", "0") = "0" Then
            MyAutoscanRibbon1.ARTButton_Sceye_Light.TwoStageMode = True
        Else
            MyAutoscanRibbon1.ARTButton_Sceye_Light.TwoStageMode = False
        End If
        gLog.Info("PostLoad 4d")

        ' CCCMode 0, 1 or 2 checks the matching radio button and passes the same value to the
        ' camera; any other number changes nothing, and a non-numeric setting makes CInt throw.
        Select Case CInt(m_toolboxHelper.GetSetting("CCCMode", "0"))
            Case 0
                RB_CCC_0.Checked = True
                CamControl1.SetSpecialFeatures(230, 0)
            Case 1
                RB_CCC_1.Checked = True
                CamControl1.SetSpecialFeatures(230, 1)
            Case 2
                RB_CCC_2.Checked = True
                CamControl1.SetSpecialFeatures(230, 2)
        End Select
        gLog.Info("PostLoad 4e")

        gLog.Info("PostLoad 5")

        ' EasyGUI elements are set by a one-shot timer about 500 ms later.
        Dim mytmrGUI As New Windows.Forms.Timer
        mytmrGUI.Interval = 500

        AddHandler mytmrGUI.Tick, AddressOf Handle_TimerEasyGUI_Tick
        mytmrGUI.Enabled = True

        m_tmrUpdateGUI = New System.Windows.Forms.Timer()
        m_tmrUpdateGUI.Interval = 500
        m_tmrUpdateGUI.Enabled = True
        m_tmrFastUpdateGUI = New System.Windows.Forms.Timer()
        m_tmrFastUpdateGUI.Interval = 500
        m_tmrFastUpdateGUI.Enabled = True
        gLog.Info("PostLoad 6")
        gLog.Info("PostLoad 7")
        ' Load is marked complete before ExecSizeChanged and the translation refresh run.
        m_bFormLoadComplete = True

        ExecSizeChanged()
        gLog.Info("PostLoad 8")


        gLog.Info("PostLoad 9")
        RefreshTranslation(m_clsLanguage.GetCurrentLanguageName)

        gLog.Info("PostLoad 10")
        ' Guarded because setting SelectedIndex 0 on an empty list throws.
        If MyAutoscanRibbon1.CBox_Sceye_AutoWhiteBalance.Items.Count > 0 Then MyAutoscanRibbon1.CBox_Sceye_AutoWhiteBalance.SelectedIndex = 0
        gLog.Info("PostLoad 11")

        ' The camera control is shown last, after layout and translation, and then the scan format
        ' is read into the ribbon.
        CamControl1.Visible = True
        gLog.Info("PostLoad 12")

        UpdateScanFormatLabel()

    End Sub
    Private Sub CheckTrashboxFillStatus()

        Dim lTrashDirs As Int32 = 0
        Dim lTrashFiles As Int32 = 0
        ' A negative result from the statistics call skips the check without a notice.
        If m_toolboxHelper.GetStats_Trashbox(lTrashDirs, lTrashFiles) < 0 Then Return

        ' The notice appears when the trash box holds more than 100 folders or more than 1000
        ' files.
        If lTrashDirs > 100 Or lTrashFiles > 1000 Then

            Dim frmTrashboxFull As New frmTrashboxFull()
            frmTrashboxFull.Label1.Text = "Hinweis"
            frmTrashboxFull.Label2.Text = "Der Papierkorb von Docs&Pages ist recht voll." & vbCrLf &
                "Um die volle Leistungsfähigkeit des Programms zu erhalten, leeren Sie bitte den Papierkorb."

            frmTrashboxFull.Button1.Text = "Jetzt Papierkorb leeren"
            frmTrashboxFull.Button2.Text = "Später"

            frmTrashboxFull.StartPosition = FormStartPosition.Manual
            frmTrashboxFull.ShowInTaskbar = False
            ' Centres the dialog over the form; e.g. a 1200x800 form and a 400x200 dialog give an
            ' offset of (400, 300) from the form's top-left corner.
            frmTrashboxFull.Location = Me.Location + New System.Drawing.Point((Me.Width - frmTrashboxFull.Width) / 2, (Me.Height - frmTrashboxFull.Height) / 2)


            frmTrashboxFull.ShowDialog(Me)
            ' m_bOK is read before the dialog is disposed. Only when it is True are the trash box
            ' cleared and cleanup run, with the wait cursor shown.
            If frmTrashboxFull.m_bOK = True Then
                Try
                    frmTrashboxFull.Close()
                    frmTrashboxFull.Dispose()
                    frmTrashboxFull = Nothing
                Catch ex As Exception
                End Try
                Me.Cursor = Cursors.WaitCursor
                m_toolboxHelper.ClearTrashbox()
                m_toolboxHelper.Cleanup()
                Me.Cursor = Cursors.Default
            Else
                Try
                    frmTrashboxFull.Close()
                    frmTrashboxFull.Dispose()
                    frmTrashboxFull = Nothing
                Catch ex As Exception
                End Try
            End If
            ' Brings the main form back to the front after the modal dialog.
            Me.BringToFront()
            Me.Focus()
        End If
    End Sub


    Private Sub Handle_TimerEasyGUI_Tick(sender As Object, e As EventArgs)

        CType(sender, Windows.Forms.Timer).Enabled = False
        m_EasyGUI.SetElements()

    End Sub

    Private Sub TimerPostLoad2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        CType(sender, Windows.Forms.Timer).Enabled = False
        ' Defaults are written to the settings first and then read back for the camera calls, so
        ' the camera receives the values just stored; e.g. Contrast reads "0" even though its read
        ' default is "10".
        m_toolboxHelper.SetSetting("Laser", "1")
        m_toolboxHelper.SetSetting("Light", "1")
        m_toolboxHelper.SetSetting("Contrast", "0")
        m_toolboxHelper.SetSetting("Colormode", "1")
        m_toolboxHelper.SetSetting("Resolution", "300")
        m_toolboxHelper.SetSetting("Filter", "0")

        CamControl1.LEDSwitch(CInt(m_toolboxHelper.GetSetting("Light", "1")))
        CamControl1.LaserSwitch(CInt(m_toolboxHelper.GetSetting("Laser", "1")))

        CamControl1.SetContrast(CInt(m_toolboxHelper.GetSetting("Contrast", "10")))
        CamControl1.SetColorMode(CInt(m_toolboxHelper.GetSetting("Colormode", "1")))
        CamControl1.SetSaveColorMode(CInt(m_toolboxHelper.GetSetting("Colormode", "1")))

        ' The ribbon is then set to match: light state 2 with LED-flash text, laser active, the
        ' first filter entry, the last resolution entry, and colour mode active with grayscale and
        ' black-and-white off.
        MyAutoscanRibbon1.ARTButton_Sceye_Light.ButtonState = 2
        MyAutoscanRibbon1.ARTButton_Sceye_Light.ToggleButtonText = "LED-Blitz"
        MyAutoscanRibbon1.ARTButton_Sceye_Laser.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated

        If MyAutoscanRibbon1.CBox_Sceye_Filter.Items.Count > 0 Then MyAutoscanRibbon1.CBox_Sceye_Filter.SelectedIndex = 0
        If MyAutoscanRibbon1.CBox_Sceye_Resolution.Items.Count > 0 Then MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = MyAutoscanRibbon1.CBox_Sceye_Resolution.Items.Count - 1


        MyAutoscanRibbon1.ARTButton_Sceye_Colormode_Color.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
        MyAutoscanRibbon1.ARTButton_Sceye_Colormode_Grayscale.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
        MyAutoscanRibbon1.ARTButton_Sceye_Colormode_BlackWhite.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
        MyAutoscanRibbon1.ResetButtonColors()

    End Sub

End Class
