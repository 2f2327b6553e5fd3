' Brings the camera control from a bare licence initialisation to a running live preview whose
' settings and ribbon match either the configuration file or the stored toolbox settings. InitCam
' is the entry point. It applies settings in two passes, one before and one after StartLive, then
' refreshes the camera and reapplies or syncs laser, light, contrast and colour mode. Last it
' derives a serial-based flag, reports status to any open dialogs and sets the brightness level.
' SetAutoDetection, SetLightButtonText and SetAutoCaptureState keep the camera, the ribbon and the
' stored settings in step. The helper at the end prepares an empty folder.
Option Strict Off

Imports TorriMex.Telratro
Imports SceyeSphereToolboxNET
Imports TorriMex.SocketLayer
Imports TorriMex.Sceye_Pages_Applications
Imports LightJson
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Threading
Imports System.Net.NetworkInformation
Imports Newtonsoft.Json
Imports Microsoft.Win32
Imports log4net

''' <summary>
''' The form for a software for scanning preparation
''' </summary>
Partial Public Class Form1

    Inherits System.Windows.Forms.Form

#Region "declarations"

#End Region

#Region "init_cam"
    ''' <summary>
    ''' Initialize Cam
    ''' </summary>

    Public Sub InitCam()

        ' Timing entries nest: 120 spans the whole method and is closed just before the title
        ' check, while 121 and 122 bracket only camera initialisation and live start. Each string
        ' returned by CreateStartEntry must be passed back to the CreateEndEntry call with the
        ' same id.
        Dim strTimingStart3 As String = m_TimingManager.CreateStartEntry(120)
        ' Preview panel layout stays suspended until ResumeLayout after SetProgData_DBService, so
        ' the many control changes in between do not relayout one by one. The two calls must stay
        ' paired.
        Me.TLP_Preview_and_ScanButton.SuspendLayout()

        Dim strTimingStart1 As String = m_TimingManager.CreateStartEntry(121)

        ' The camera must be initialised before any other CamControl1 call below. The licence
        ' strings are passed through unchanged.
        Me.CamControl1.InitCameraExt(
            "<LICENSE_USER>",
            "<LICENSE_KEY>")

        m_TimingManager.CreateEndEntry(121, strTimingStart1)
        '162201
        Me.CamControl1.SetSaveAddParam(m_iSaveAddParam)

        ' The configuration-file branch applies settings that need no live stream. The registry
        ' branch only restores auto-crop from the stored "AutoCrop" string, which Option Strict
        ' Off converts to Integer, so a non-numeric stored value raises a cast exception there.
        If Me.m_bUseConfigFile Then
            'try config file
            gLog.Info("InitCam: use config file: yes")
            'sound
            If Me.m_configFile.Sound() = 1 Then
                ' The same on/off value goes to the camera and to the stored "ScanSound" setting,
                ' so both agree.
                Me.CamControl1.SetSpecialFeatures(11, 1)
                Me.m_toolboxHelper.SetSetting("ScanSound", "1")
            Else
                Me.CamControl1.SetSpecialFeatures(11, 0)
                Me.m_toolboxHelper.SetSetting("ScanSound", "0")
            End If
            'dpi
            gLog.Info("InitCam: SetSaveDPI " & Me.m_iSaveDPI.ToString)
            Me.CamControl1.SetSaveDPI(Me.m_iSaveDPI)
            'colormode
            gLog.Info("InitCam: SetColormode " & Me.m_iColormode.ToString)
            Me.SetColormode(Me.m_iColormode, False)
            'laser
            Me.CamControl1.LaserSwitch(Me.m_configFile.Laser)
            'light
            Me.CamControl1.LEDSwitch(Me.m_configFile.Light)
            ' Config light values map onto ribbon state and SetLightButtonText index: 0 gives off
            ' and text 0, 1 gives flash and text 2, 2 gives boost and text 1. Any other value
            ' leaves the button alone, though LEDSwitch has already received it.
            Select Case Me.m_configFile.Light()
                Case 0
                    Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                    SetLightButtonText(0)
                Case 1
                    Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.FlashFunction
                    SetLightButtonText(2)
                Case 2
                    Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.BoostClickFunction
                    SetLightButtonText(1)
            End Select

            'autocut
            If Me.m_configFile.AutoCut() = 0 Then
                Me.SetAutoDetection(0)
            ElseIf Me.m_configFile.AutoCut() = 1 Then
                Me.SetAutoDetection(1)
            ElseIf Me.m_configFile.AutoCut() = 2 Then
                Me.SetAutoDetection(2)
            ElseIf Me.m_configFile.AutoCut() = 3 Then
                Me.SetAutoDetection(3)
            ElseIf Me.m_configFile.AutoCut() = 4 Then
                Me.SetAutoDetection(4)
            End If

            'compression
            If Me.m_configFile.Filter = 0 Then
                Me.m_iSaveAddParam = Me.m_iDefaultCompression + 0
                Me.CamControl1.SetSaveAddParam(Me.m_iSaveAddParam)
            ElseIf Me.m_configFile.Filter = 1 Then
                Me.m_iSaveAddParam = Me.m_iDefaultCompression + 64
                Me.CamControl1.SetSaveAddParam(Me.m_iSaveAddParam)
            ElseIf Me.m_configFile.Filter = 2 Then
                Me.m_iSaveAddParam = Me.m_iDefaultCompression + 96
                Me.CamControl1.SetSaveAddParam(Me.m_iSaveAddParam)
            End If

        Else
            'try registry, legacy
            Me.SetAutoDetection(Me.m_toolboxHelper.GetSetting("AutoCrop", "0"))
            gLog.Info("InitCam: use config file: no")
        End If

        Dim strTimingStart2 As String = m_TimingManager.CreateStartEntry(122)

        ' Brightness, white balance, contrast and snapshot sensitivity are applied only after
        ' StartLive returns. Moving them above changes the order in which the camera receives
        ' them.
        Me.CamControl1.StartLive()

        m_TimingManager.CreateEndEntry(122, strTimingStart2)
        Me.CamControl1.SetSpecialFeatures(2, 0)

        If Me.m_bUseConfigFile Then 'try config file settings first
            'brightness
            If Me.m_configFile.AutoBrightness() = 1 Then
                ' Auto brightness hands the fixed value 65536 to ChangeBrightness. Manual
                ' brightness goes straight to the camera, and the ribbon gets the same number so
                ' its control matches.
                Me.ChangeBrightness(65536)
            Else
                Me.CamControl1.SetBrightness(Me.m_configFile.Brightness)
                Me.MyAutoscanRibbon1.NotifyBrightness(Me.m_configFile.Brightness)
            End If
            'awb
            If Me.m_configFile.AutoWhiteBalance() = 1 Then
                m_bAutoWhiteBalance = True
                Me.CamControl1.SetSpecialFeatures(200, 1)
            Else
                m_bAutoWhiteBalance = False
                Me.CamControl1.SetSpecialFeatures(200, 0)
            End If
            'color
            Me.m_iColormode = Me.m_configFile.Color
            ' The config Color value overwrites the colour mode applied in the first pass and is
            ' sent to the camera again.
            Me.SetColormode(Me.m_iColormode, False)
            'resolution
            Me.CamControl1.SetSaveDPI(Me.m_iSaveDPI)
            ' SetSelectedIndex on an empty combo box throws ArgumentOutOfRangeException, hence the
            ' count guard. The integer DPI is matched against string cases by implicit conversion.
            ' Indexes 0 to 4 follow the list 100, 150, 200, 300, 400, and an unlisted DPI leaves
            ' the selection unchanged.
            If Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.Items.Count > 0 Then
                Select Case Me.m_iSaveDPI
                    Case "100"
                        Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 0
                    Case "150"
                        Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 1
                    Case "200"
                        Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 2
                    Case "300"
                        Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 3
                    Case "400"
                        Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 4
                End Select
            End If

            'laser
            Me.CamControl1.LaserSwitch(Me.m_configFile.Laser)
            'light
            Me.CamControl1.LEDSwitch(Me.m_configFile.Light)
            'contrast
            Dim iContrast As Integer = Math.Min(100, Math.Max(Me.m_configFile.Contrast, 0))
            'brightness and contrast changes belong together
            Me.CamControl1.SetContrast(iContrast)
            ' The stored contrast is the clamped value: config 150 becomes 100 and -5 becomes 0,
            ' so m_iContrast stays within 0..100.
            Me.m_iContrast = iContrast
            'autosnapshot
            Me.CamControl1.SetAutoDetectionSensibility(Math.Max(2, Me.m_configFile.TimeDelaySnapshot / 500))
            m_toolboxHelper.SetSetting("AutoSnapshotDelay", Math.Max(2, Me.m_configFile.TimeDelaySnapshot / 500))
        Else
            ' Without a config file, brightness is always started in automatic mode.
            Me.ChangeBrightness(65536)
            ' A delay of 1 or more sets sensitivity to delay plus 1 (3 gives 4) and sends 0 for
            ' feature 504. A delay of 0 sends 1 for 504. A negative delay changes neither.
            If Me.m_Options.AutoSnapshotDelay >= 1 Then
                Me.CamControl1.SetAutoDetectionSensibility(Me.m_Options.AutoSnapshotDelay + 1)
                Me.CamControl1.SetSpecialFeatures(504, 0)
            ElseIf Me.m_Options.AutoSnapshotDelay = 0 Then
                Me.CamControl1.SetSpecialFeatures(504, 1)
            End If

            If Me.m_bAutoFeedGUI = False Then
                'autofeed false
                gLog.Info("Autofeed GUI false")
                ' Without the TWAIN GUI, colour mode 3 is forced here. The block after Refresh
                ' later replaces it with the stored "Colormode".
                m_iColormode = 3
                Me.SetColormode(m_iColormode, False)
                ' Offsets &H20, &H40 and &H60 are 32, 64 and 96. m_iSaveAddParam is only computed
                ' here and first reaches the camera at the SetSaveAddParam call after this branch.
                Dim strFilter As String = m_toolboxHelper.GetSetting("Filter", "0")
                Select Case strFilter
                    Case "0"
                        Me.m_iSaveAddParam = Me.m_iDefaultCompression
                        Me.MyAutoscanRibbon1.SetComboBoxSelection(MyAutoscanRibbon.ComboBoxIdentifier.Filter, 0)
                    Case "1"
                        Me.m_iSaveAddParam = Me.m_iDefaultCompression + &H20
                        Me.MyAutoscanRibbon1.SetComboBoxSelection(MyAutoscanRibbon.ComboBoxIdentifier.Filter, 1)
                    Case "2"
                        Me.m_iSaveAddParam = Me.m_iDefaultCompression + &H40
                        Me.MyAutoscanRibbon1.SetComboBoxSelection(MyAutoscanRibbon.ComboBoxIdentifier.Filter, 1)
                    Case "3"
                        Me.m_iSaveAddParam = Me.m_iDefaultCompression + &H60
                        Me.MyAutoscanRibbon1.SetComboBoxSelection(MyAutoscanRibbon.ComboBoxIdentifier.Filter, 2)
                End Select
                ' The default is "300". m_iAutoFeedDPI follows the stored value only when no
                ' explicit autofeed resolution was set. A stored "400" ends as 300 dpi with index
                ' 3 on this path.
                Select Case m_toolboxHelper.GetSetting("Resolution", "300")
                    Case "100"
                        Me.CamControl1.SetSaveDPI(100)
                        m_iSaveDPI = 100
                        If Not m_bAutoFeedResolutionSet Then
                            m_iAutoFeedDPI = 100
                        End If

                        If Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.Items.Count > 0 Then
                            Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 0
                        End If
                    Case "150"
                        Me.CamControl1.SetSaveDPI(150)
                        m_iSaveDPI = 150
                        If Not m_bAutoFeedResolutionSet Then
                            m_iAutoFeedDPI = 150
                        End If
                        If Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.Items.Count > 0 Then
                            Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 1
                        End If
                    Case "200"
                        Me.CamControl1.SetSaveDPI(200)
                        m_iSaveDPI = 200
                        If Not m_bAutoFeedResolutionSet Then
                            m_iAutoFeedDPI = 200
                        End If
                        If Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.Items.Count > 0 Then
                            Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 2
                        End If
                    Case "300"
                        Me.CamControl1.SetSaveDPI(300)
                        m_iSaveDPI = 300
                        If Not m_bAutoFeedResolutionSet Then
                            m_iAutoFeedDPI = 300
                        End If
                        If Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.Items.Count > 0 Then
                            Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 3
                        End If
                    Case "400"
                        Me.CamControl1.SetSaveDPI(300)
                        m_iSaveDPI = 300
                        If Not m_bAutoFeedResolutionSet Then
                            m_iAutoFeedDPI = 300
                        End If
                        If Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.Items.Count > 0 Then
                            Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 3
                        End If
                End Select
            Else
                'autofeed true
                gLog.Info("Autofeed GUI true")
                ' Values flagged as explicitly set for autofeed win over stored settings.
                ' ForceColormode "1" to "3" then overrides both, and any other value leaves the
                ' mode as read.
                If Not m_bAutoFeedColorModeSet Then
                    m_iAutoFeedColorMode = Me.m_toolboxHelper.GetSetting("Colormode", 1)
                End If
                If Not m_bAutoFeedResolutionSet Then
                    m_iAutoFeedDPI = Me.m_toolboxHelper.GetSetting("Resolution", 300)
                End If


                Dim sForceColormode As String = Me.m_toolboxHelper.GetSetting("ForceColormode", "0")
                If sForceColormode = "1" Then
                    m_iAutoFeedColorMode = 1
                ElseIf sForceColormode = "2" Then
                    m_iAutoFeedColorMode = 2
                ElseIf sForceColormode = "3" Then
                    m_iAutoFeedColorMode = 3
                End If
                ' m_iColormode mirrors the autofeed mode so the ribbon toggle and the camera
                ' agree.
                m_iColormode = m_iAutoFeedColorMode
                Select Case m_iColormode
                    Case 1
                        Me.MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonColormodeColor)
                    Case 2
                        Me.MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonColormodeGrayscale)
                    Case 3
                        Me.MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonColormodeBlackWhite)
                End Select
                Me.SetColormode(m_iAutoFeedColorMode, False)

                'dpi
                gLog.Info("Autofeed DPI: " & Me.m_iAutoFeedDPI.ToString)
                ' Same DPI-to-index mapping as above, but here 400 stays 400. An unlisted DPI
                ' keeps the previous save DPI and selection.
                Select Case Me.m_iAutoFeedDPI
                    Case "100"
                        Me.CamControl1.SetSaveDPI(100)
                        m_iSaveDPI = 100
                        If Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.Items.Count > 0 Then
                            Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 0
                        End If
                    Case "150"
                        Me.CamControl1.SetSaveDPI(150)
                        m_iSaveDPI = 150
                        If Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.Items.Count > 0 Then
                            Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 1
                        End If
                    Case "200"
                        Me.CamControl1.SetSaveDPI(200)
                        m_iSaveDPI = 200
                        If Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.Items.Count > 0 Then
                            Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 2
                        End If
                    Case "300"
                        Me.CamControl1.SetSaveDPI(300)
                        m_iSaveDPI = 300
                        If Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.Items.Count > 0 Then
                            Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 3
                        End If
                    Case "400"
                        Me.CamControl1.SetSaveDPI(400)
                        m_iSaveDPI = 400
                        If Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.Items.Count > 0 Then
                            Me.MyAutoscanRibbon1.CBox_Sceye_Resolution.SelectedIndex = 4
                        End If
                End Select

                Dim strFilter As String = Me.m_toolboxHelper.GetSetting("Filter", "0")
                Select Case strFilter
                    Case "0"
                        Me.m_iSaveAddParam = Me.m_iDefaultCompression
                        Me.MyAutoscanRibbon1.SetComboBoxSelection(MyAutoscanRibbon.ComboBoxIdentifier.Filter, 0)
                    Case "1"
                        Me.m_iSaveAddParam = Me.m_iDefaultCompression + &H20
                        Me.MyAutoscanRibbon1.SetComboBoxSelection(MyAutoscanRibbon.ComboBoxIdentifier.Filter, 1)
                    Case "2"
                        Me.m_iSaveAddParam = Me.m_iDefaultCompression + &H40
                        Me.MyAutoscanRibbon1.SetComboBoxSelection(MyAutoscanRibbon.ComboBoxIdentifier.Filter, 1)
                    Case "3"
                        Me.m_iSaveAddParam = Me.m_iDefaultCompression + &H60
                        Me.MyAutoscanRibbon1.SetComboBoxSelection(MyAutoscanRibbon.ComboBoxIdentifier.Filter, 2)
                End Select

                ' Contrast falls back to 10 when no value is stored.
                Me.CamControl1.SetContrast(Me.m_toolboxHelper.GetSetting("Contrast", 10))
                If Me.m_toolboxHelper.GetSetting("Laser", "1") = "0" Then
                    Me.CamControl1.LaserSwitch(0)
                    Me.MyAutoscanRibbon1.ARTButton_Sceye_Laser.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                Else
                    Me.CamControl1.LaserSwitch(1)
                    MyAutoscanRibbon1.ARTButton_Sceye_Laser.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                End If

                ' With light on, BoostMode "1" selects boost with text 1 and anything else selects
                ' flash with text 2. Light off selects text 0.
                If Me.m_toolboxHelper.GetSetting("Light", "1") = "1" Then
                    Me.CamControl1.LEDSwitch(1)
                    If m_toolboxHelper.GetSetting("BoostMode", "0") = "1" Then
                        Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.BoostClickFunction
                        SetLightButtonText(1)
                    Else
                        Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.FlashFunction
                        SetLightButtonText(2)
                    End If
                Else
                    Me.CamControl1.LEDSwitch(0)
                    Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                    SetLightButtonText(0)
                End If
            End If
        End If

        ' For the registry path this is where the filter parameter computed above reaches the
        ' camera. The config path receives it a second time.
        Me.CamControl1.SetSaveAddParam(m_iSaveAddParam)
        Me.CamControl1.SetSpecialFeatures(6, 1)
        Me.CamControl1.SetSpecialFeatures(9, 1)
        Me.CamControl1.SetSpecialFeatures(16, 1)
        ' Only 50 and 60 change feature 14. Any other frequency leaves the camera's current value.
        If Me.m_Options.PowerFrequency = 50 Then
            Me.CamControl1.SetSpecialFeatures(14, 0)
        ElseIf Me.m_Options.PowerFrequency = 60 Then
            Me.CamControl1.SetSpecialFeatures(14, 1)
        End If

        Me.CamControl1.Refresh()
        ' With a config file, only the colour toggle is synced after Refresh.
        If Me.m_bUseConfigFile Then
            Select Case Me.m_configFile.Color
                Case 1
                    Me.MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonColormodeColor)
                Case 2
                    Me.MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonColormodeGrayscale)
                Case 3
                    Me.MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonColormodeBlackWhite)
            End Select
        Else
            ' The non-TWAIN registry path reapplies contrast, laser and light after Refresh. It
            ' then replaces the forced mode 3 with the stored "Colormode" (default 1), and
            ' m_iAutoFeedColorMode copies it unless it was set explicitly.
            If Not Me.m_bAutoFeedGUI Then
                Me.CamControl1.SetContrast(Me.m_toolboxHelper.GetSetting("Contrast", 10))
                If Me.m_toolboxHelper.GetSetting("Laser", "1") = "0" Then
                    Me.CamControl1.LaserSwitch(0)
                    Me.MyAutoscanRibbon1.ARTButton_Sceye_Laser.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                Else
                    Me.CamControl1.LaserSwitch(1)
                    MyAutoscanRibbon1.ARTButton_Sceye_Laser.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                End If
                If Me.m_toolboxHelper.GetSetting("Light", "1") = "1" Then
                    Me.CamControl1.LEDSwitch(1)
                    If Me.m_toolboxHelper.GetSetting("BoostMode", "0") = "0" Then
                        Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.FlashFunction
                        SetLightButtonText(2)
                    Else
                        Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.BoostClickFunction
                        SetLightButtonText(1)
                    End If
                Else
                    Me.CamControl1.LEDSwitch(0)
                    Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                    SetLightButtonText(0)
                End If

                Me.m_iColormode = Me.m_toolboxHelper.GetSetting("Colormode", 1)
                Me.SetColormode(m_iColormode, False)
                If Not m_bAutoFeedColorModeSet Then
                    m_iAutoFeedColorMode = Me.m_iColormode
                End If

                Select Case Me.m_iColormode
                    Case 1
                        Me.MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonColormodeColor)
                    Case 2
                        Me.MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonColormodeGrayscale)
                    Case 3
                        Me.MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonColormodeBlackWhite)
                End Select
            Else
                ' An explicit autofeed laser choice wins and also updates the ribbon. The fallback
                ' to stored "Laser" only switches the camera, leaving the ribbon state set in the
                ' autofeed block above.
                If m_bAutoFeedLaserSet Then
                    If m_bAutoFeedLaserOn Then
                        Me.CamControl1.LaserSwitch(1)
                        Me.MyAutoscanRibbon1.ARTButton_Sceye_Laser.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                    Else
                        Me.CamControl1.LaserSwitch(0)
                        Me.MyAutoscanRibbon1.ARTButton_Sceye_Laser.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                    End If
                Else
                    If Me.m_toolboxHelper.GetSetting("Laser", "1") = "0" Then
                        Me.CamControl1.LaserSwitch(0)
                    Else
                        Me.CamControl1.LaserSwitch(1)
                    End If
                End If
            End If
        End If

        ' Runs after all branches, so stored AutomaticCapture and ForceAutoCrop settings override
        ' whatever auto-crop mode was chosen above.
        SetAutoCaptureState()

        SetProgData_DBService()
        'get cam serial, set "A3" mode flag
        Me.TLP_Preview_and_ScanButton.ResumeLayout()

        ' The serial is left-padded to 8 digits and characters 3 and 4 are tested. For example,
        ' 1702345 becomes "01702345", which gives "70" and sets m_bA3Cam True. A serial of 0 or
        ' below gives False.
        If Me.CamControl1.GetSerialNum() > 0 Then
            Dim serial8 As String = Me.CamControl1.GetSerialNum().ToString.PadLeft(8, "0"c)
            If serial8.Substring(2, 2) = "70" Or serial8.Substring(2, 2) = "71" Or serial8.Substring(2, 2) = "72" Then
                Me.m_bA3Cam = True
            Else
                Me.m_bA3Cam = False
            End If
        Else
            Me.m_bA3Cam = False
        End If


        ' The timer is created once and reused on later InitCam calls, with a fixed 500 ms
        ' interval. It is only enabled here, never disabled.
        If Me.m_bAutoFeedGUI = True Then
            If Me.m_tmrAutoFeedGUITransferButton Is Nothing Then
                Me.m_tmrAutoFeedGUITransferButton = New System.Windows.Forms.Timer
                Me.m_tmrAutoFeedGUITransferButton.Interval = 500
            End If
            Me.m_tmrAutoFeedGUITransferButton.Enabled = True

        End If

        ' Fill SceyeDataObject
        Dim cSceyeDataObject As New clsSceyeDataObject
        ' A status snapshot built from the connection state is sent only to the options dialog and
        ' intro form that currently exist. The local reference is dropped afterwards.
        GetSceyeDataObject(cSceyeDataObject, Me.CamControl1.GetConnectionStatus())
        If Me.m_frmOptionsDialog IsNot Nothing Then
            Me.m_frmOptionsDialog.NotifySceye(cSceyeDataObject)
        End If
        If Me.m_ApplicationIntroForm IsNot Nothing Then
            Me.m_ApplicationIntroForm.NotifySceye(cSceyeDataObject)
        End If
        cSceyeDataObject = Nothing

        m_TimingManager.CreateEndEntry(120, strTimingStart3)

        ' The title is replaced only when it lacks "TWAIN", so repeated calls leave it as it is.
        If Me.m_bAutoFeedGUI And Me.Text.Contains("TWAIN") = False Then
            Me.Text = "Sceye Docs & Pages TWAIN"
        End If

        Dim strBrightnessLevel As String = m_toolboxHelper.GetSetting("BrightnessLevel", "10")
        ' Under Option Strict Off the string is compared numerically with 10. The default "10"
        ' returned for an unset value is rewritten to "1" and stored, so a first start ends at the
        ' medium level.
        If strBrightnessLevel = 10 Then
            strBrightnessLevel = "1"
            m_toolboxHelper.SetSetting("BrightnessLevel", "1")
        End If

        ' Any level other than "-1" zeroes contrast, checks one radio button, records the time and
        ' sends feature 900 with level 0 to 3. Unrecognised values act as medium but are not saved
        ' back. "-1" hides all four radio buttons and leaves contrast untouched.
        If strBrightnessLevel <> "-1" Then
            Me.CamControl1.SetContrast(0)
            Select Case strBrightnessLevel
                Case "0" 'LOW
                    Me.RB_Bright_1.Checked = True
                    Me.m_dateAutoBrightnessDefaultChangedTImestamp = DateTime.Now
                    Me.CamControl1.SetSpecialFeatures(900, 0)
                Case "1" 'MEDIUM
                    Me.RB_Bright_2.Checked = True
                    Me.m_dateAutoBrightnessDefaultChangedTImestamp = DateTime.Now
                    Me.CamControl1.SetSpecialFeatures(900, 1)
                Case "2" 'HIGH
                    Me.RB_Bright_3.Checked = True
                    Me.m_dateAutoBrightnessDefaultChangedTImestamp = DateTime.Now
                    Me.CamControl1.SetSpecialFeatures(900, 2)
                Case "3" 'VERY HIGH
                    Me.RB_Bright_4.Checked = True
                    Me.m_dateAutoBrightnessDefaultChangedTImestamp = DateTime.Now
                    Me.CamControl1.SetSpecialFeatures(900, 3)
                Case Else 'alle anderen merkwürdigen Einstellungen führen zu level 2
                    Me.RB_Bright_2.Checked = True
                    Me.m_dateAutoBrightnessDefaultChangedTImestamp = DateTime.Now
                    Me.CamControl1.SetSpecialFeatures(900, 1)

            End Select
            Me.RB_Bright_1.Visible = True
            Me.RB_Bright_2.Visible = True
            Me.RB_Bright_3.Visible = True
            Me.RB_Bright_4.Visible = True
        Else 'OFF / MANUAL
            Me.RB_Bright_1.Visible = False
            Me.RB_Bright_2.Visible = False
            Me.RB_Bright_3.Visible = False
            Me.RB_Bright_4.Visible = False

        End If
        SetCamOrientation()
    End Sub
#End Region

    ''' <summary>
    ''' Sets the ribbon light button caption from the language texts, falling back to English
    ''' defaults when a key has no translation.
    ''' </summary>
    Private Sub SetLightButtonText(ByVal iButtonIndex As Integer)
        Dim sDefault As String
        Dim sBoost As String
        Dim sFlash As String

        sDefault = Me.m_clsLanguage.GetText("sceye_light_button_off", "Light off")
        sBoost = Me.m_clsLanguage.GetText("sceye_light_button_boost", "LED-Light")
        sFlash = Me.m_clsLanguage.GetText("sceye_light_button_flash", "LED-Flash")

        ' Index 0 is off, 1 boost and 2 flash, matching the state chosen by each caller. Any other
        ' index leaves the caption unchanged.
        Select Case iButtonIndex
            Case 0
                Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ToggleButtonText = sDefault
                Exit Sub
            Case 1
                Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ToggleButtonText = sBoost
                Exit Sub
            Case 2
                Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ToggleButtonText = sFlash
                Exit Sub
        End Select
    End Sub


    ''' <summary>
    ''' Sets Autodetection state.
    ''' Locally saves the setting.
    ''' Notifies UI.
    ''' Notifies camera.
    ''' </summary>
    ''' <param name="iMode"></param>
    ''' <remarks></remarks>
    Private Sub SetAutoDetection(ByVal iMode As Integer)

        ' Values outside 0 to 4 do nothing at all. Only modes 0, 1 and 2 write "AutoCrop", so
        ' modes 3 and 4 reach the camera without being stored. Only mode 4 sets the multi-crop
        ' flag to 1.
        Select Case iMode
            Case 0  'off
                Me.m_iAutoCropMultiMode = 0
                Me.MyAutoscanRibbon1.SetToggleState(0, MyAutoscanRibbon.ToggleButton.ButtonAutoCrop)
                Me.CamControl1.SetAutoDetection(iMode)
                Me.m_toolboxHelper.SetSetting("AutoCrop", "0")
            Case 1  'on
                Me.m_iAutoCropMultiMode = 0
                Me.MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonAutoCrop)
                ' With the ribbon's autoscan toggle on, the nested call sends mode 2 to the camera
                ' first. Execution then continues, so the camera receives 2 then 1, and "AutoCrop"
                ' ends as "1".
                If Me.MyAutoscanRibbon1.GetToggleState_Button_Autoscan() Then
                    'automatic capture
                    SetAutoDetection(2)
                End If
                Me.CamControl1.SetAutoDetection(iMode)
                Me.m_toolboxHelper.SetSetting("AutoCrop", "1")
            Case 2  'auto
                Me.m_iAutoCropMultiMode = 0
                Me.CamControl1.SetAutoDetection(iMode)
                Me.m_toolboxHelper.SetSetting("AutoCrop", "1")
            Case 3  'auto off
                Me.m_iAutoCropMultiMode = 0
                Me.CamControl1.SetAutoDetection(iMode)
            Case 4  'multi crop
                Me.m_iAutoCropMultiMode = 1
                Me.CamControl1.SetAutoDetection(iMode)

        End Select
    End Sub

    ''' <summary>
    ''' Applies stored capture overrides only when no config file is in use. Both settings default
    ''' to "-1", which changes nothing. ForceAutoCrop counts only with the TWAIN GUI and takes
    ''' precedence over AutomaticCapture.
    ''' </summary>
    Private Sub SetAutoCaptureState()
        If Not Me.m_bUseConfigFile Then
            Dim strAutomaticCapture As String = Me.m_toolboxHelper.GetSetting("AutomaticCapture", "-1")
            Dim strForceAutoCrop As String = Me.m_toolboxHelper.GetSetting("ForceAutoCrop", "-1")
            If strForceAutoCrop = "0" And Me.m_bAutoFeedGUI Then
                'if strForceAutoCrop = 0 then automatic capture cannot be on with TWAIN GUI
                Me.SetAutoDetection(0)
            ElseIf strForceAutoCrop = "1" And Me.m_bAutoFeedGUI Then
                'if strForceAutoCrop = 1 then automatic capture cannot be auto with TWAIN GUI
                Me.SetAutoDetection(1)
            ElseIf strForceAutoCrop = "2" And Me.m_bAutoFeedGUI Then
                Me.SetAutoDetection(2)
            ElseIf strAutomaticCapture = "1" Then
                Me.SetAutoDetection(2)
            ElseIf strAutomaticCapture = "0" Then
                ' AutomaticCapture "0" restores the stored "AutoCrop" mode, converted implicitly
                ' to Integer.
                Me.SetAutoDetection(Me.m_toolboxHelper.GetSetting("AutoCrop", "0"))

            End If
        End If
    End Sub

#Region "ShowDTS"

    ''' <summary>
    ''' Leaves an existing folder with no top-level files, creating it when missing. A failed
    ''' creation is swallowed, so callers get no signal when the folder does not exist afterwards.
    ''' </summary>
    Private Sub CreateFolderWithCleanupOnExistingFiles(ByVal strFolderPath As String)
        If Not System.IO.Directory.Exists(strFolderPath) Then
            Try
                System.IO.Directory.CreateDirectory(strFolderPath)
            Catch ex As Exception
            End Try

        Else
            'delete all files in folder
            Dim strFile As String
            ' GetFiles lists only the top level, so subfolders and their files remain. Each delete
            ' is caught on its own, so one locked file does not stop removal of the rest.
            For Each strFile In System.IO.Directory.GetFiles(strFolderPath, "*.*")
                Try
                    System.IO.File.Delete(strFile)
                Catch ex As Exception
                End Try
            Next strFile
        End If
    End Sub

#End Region

End Class
