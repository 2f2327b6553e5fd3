' Window-level support for licensing, camera events and scan capture. Registry values under the
' current user hold the last run version, a stored user licence and the last connected serial
' number. The stored licence is checked against a key computed from the camera serial number.
' Camera and connection events set the camera flags and ribbon layout. Captured images are read
' from shared memory into m_ScanBuffer or m_PrintImage. Several one-shot WinForms timers put
' follow-up work onto later ticks of the UI message loop.
Imports Newtonsoft.Json
Imports System.Text
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Collections.Concurrent
Imports SceyeSphereToolboxNET
Imports log4net

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Variables"


#End Region



#Region "Licensing"


    ''' <summary>
    ''' Returns True only when the key exists and holds a non-empty CurrentVersion that differs from
    ''' the running assembly version. A missing key or an empty value gives False, so a first run
    ''' does not count as newer. Unlike CheckFirstStart, it never writes.
    ''' </summary>
    Private Function IsCurrentVersionNewer() As Boolean

        Dim bReturnValue As Boolean
        bReturnValue = False

        Dim regKey As Microsoft.Win32.RegistryKey
        Dim regPath As String
        Dim regValue As String

        regPath = "Software\Telratro\Sceye6\sceye-DocsAndPages"


        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(regPath, False)


        If Not regKey Is Nothing Then
            regValue = regKey.GetValue("CurrentVersion", "")
            If regValue.Trim.Length <> 0 Then
                If regValue <> My.Application.Info.Version.ToString Then
                    'Change
                    bReturnValue = True

                Else
                    bReturnValue = False
                End If
            End If

            regKey.Close()
            regKey = Nothing
        End If


        Return bReturnValue
    End Function

    ''' <summary>
    ''' Returns True when CurrentVersion is empty, missing or differs from the running version. When
    ''' bSetVersion is True it also stores the running version, so the next call returns False. If
    ''' the key does not exist it is created first; the re-read value is then empty, so the result
    ''' is True.
    ''' </summary>
    Private Function CheckFirstStart(Optional ByVal bSetVersion As Boolean = False) As Boolean

        Dim bReturnValue As Boolean
        bReturnValue = False

        Dim regKey As Microsoft.Win32.RegistryKey
        Dim regPath As String
        Dim regValue As String


        regPath = "Software\Telratro\Sceye6\sceye-DocsAndPages"

        ' Get a registry subkey (true= editable, false=read-only)
        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(regPath, True)


        ' The same compare-and-update logic appears again below for the newly created key.
        If Not regKey Is Nothing Then

            regValue = regKey.GetValue("CurrentVersion", "")
            If regValue.Trim.Length <> 0 Then
                If regValue <> My.Application.Info.Version.ToString Then
                    'Change
                    bReturnValue = True
                    If Not bSetVersion = False Then
                        regKey.SetValue("CurrentVersion", My.Application.Info.Version.ToString, Microsoft.Win32.RegistryValueKind.String)
                    End If

                End If

            Else
                'create
                bReturnValue = True
                If Not bSetVersion = False Then
                    regKey.SetValue("CurrentVersion", My.Application.Info.Version.ToString, Microsoft.Win32.RegistryValueKind.String)
                End If

            End If

            regKey.Close()

        Else
            'create
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey(regPath)


            ' Get a registry subkey (true= editable, false=read-only)
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(regPath, True)
            ' A freshly created key has no CurrentVersion, so this normally takes the "create"
            ' branch.
            If Not regKey Is Nothing Then
                regValue = regKey.GetValue("CurrentVersion", "")
                If regValue.Trim.Length <> 0 Then
                    If regValue <> My.Application.Info.Version.ToString Then
                        'Change
                        bReturnValue = True
                        If Not bSetVersion = False Then
                            regKey.SetValue("CurrentVersion", My.Application.Info.Version.ToString, Microsoft.Win32.RegistryValueKind.String)
                        End If

                    End If

                Else
                    'create
                    bReturnValue = True
                    If Not bSetVersion = False Then
                        regKey.SetValue("CurrentVersion", My.Application.Info.Version.ToString, Microsoft.Win32.RegistryValueKind.String)
                    End If

                End If

                regKey.Close()
            End If

        End If


        ' regKey still holds the closed key from either branch, so this is a second Close before
        ' the reference is cleared.
        If Not regKey Is Nothing Then
            regKey.Close()

            regKey = Nothing
        End If

        Return bReturnValue


    End Function
    ''' <summary>
    ''' Builds a query-string fragment, each part starting with "&amp;", for appending to a URL that
    ''' already has parameters.
    ''' </summary>
    Private Function GetAdditionalURLInfos(ByVal bFirstStart As Boolean) As String
        Dim sbReturnValue As New StringBuilder
        With sbReturnValue
            .Append("&app=")
            .Append("Autoscan")
            .Append("&lang=")
            .Append(m_clsLanguage.GetCurrentLanguageName)
            .Append("&sversion=")
            .Append(My.Application.Info.Version.ToString.Replace(".", ""))
            If bFirstStart Then
                .Append("&firststart=1")
            Else
                .Append("&firststart=0")
            End If
            .Append("&snr=")
            ' Empty when the service key is absent, "0" when the key exists without LastConnected.
            .Append(GetLastConnectedSerialnumber)

        End With

        Return sbReturnValue.ToString

    End Function
    ''' <summary>
    ''' Reads another key, not the one used for version and licence values. The default "0" only
    ''' applies when the key exists but the value does not.
    ''' </summary>
    Private Function GetLastConnectedSerialnumber() As String

        Dim strReturnValue As String = ""

        Dim regKey As Microsoft.Win32.RegistryKey
        Dim regPath As String
        Dim regValue As String

        regPath = "Software\Telratro\Sceye6\Sceye_Service"

        ' Get a registry subkey (true= editable, false=read-only)
        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(regPath, False)

        If Not regKey Is Nothing Then
            regValue = regKey.GetValue("LastConnected", "0")

            strReturnValue = regValue.Trim
            regKey.Close()
        End If

        Return strReturnValue

    End Function
    ''' <summary>
    ''' Returns a new random GUID in the default hyphenated 32-hex-digit form.
    ''' </summary>
    Private Function GenerateGUID() As String
        Dim g As Guid
        g = Guid.NewGuid()
        Dim strReturnValue As String = g.ToString()


        g = Nothing

        Return strReturnValue


    End Function

#End Region

#Region "User-License"


    ''' <summary>
    ''' True only if a licence is stored and equals the key recomputed from the connected camera's
    ''' serial number. With no stored licence or a serial of 0 or less, the result stays False.
    ''' </summary>
    Private Function VerifyULic() As Boolean

        Dim bReturnValue As Boolean
        bReturnValue = False

        Dim strSerialnum As String
        Dim strULicFromRegistry As String
        Dim strULicVerified As String
        Dim iSerialnum As Integer


        strSerialnum = CamControl1.GetSerialNum


        strULicFromRegistry = GetULic2FromRegistry()

        If strULicFromRegistry.Trim.Length > 0 Then

            ' Implicit String-to-Integer conversion; a non-numeric serial string throws here.
            iSerialnum = strSerialnum

            If iSerialnum > 0 Then

                ' Regenerates the expected key with the same algorithm used to issue it, so a
                ' plain string compare is enough.
                strULicVerified = CreateLicence4Account(iSerialnum)

                If strULicFromRegistry.Equals(strULicVerified) Then
                    bReturnValue = True
                Else
                    bReturnValue = False
                End If
            End If

        End If

        Return bReturnValue
    End Function
    Private Function GetULic2FromRegistry() As String

        Dim strReturnValue As String = ""
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim regPath As String = ""
        Dim regValue As String = ""


        '1. open the key of this application under HKEY_CURRENT_USER
        'and see if value UserLic2 is found 
        regPath = "Software\Telratro\sceye6\sceye-DocsAndPages"

        ' This path differs from the one above only in letter case. Registry key names are
        ' case-insensitive, so the same key opens.
        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(regPath, False)

        If Not regKey Is Nothing Then
            regValue = regKey.GetValue("UserLic2", "")
            If Not regValue Is Nothing Then
                If regValue.Trim.Length > 0 Then
                    strReturnValue = regValue
                End If
            End If

            regKey.Close()

        End If

        Return strReturnValue

    End Function

    ''' <summary>
    ''' bIsDelic is fixed to False here, so this routine produces only the "ULic" form.
    ''' </summary>
    Private Function CreateLicence4Account(SerialNumber As Integer) As String
        Dim strReturnValue As String
        Dim intBasiszahl As Long

        Dim lQuer As Long
        Dim Constant1 As Long = 2543
        Dim bIsDelic As Boolean = False 'set to true for a DLic license-key

        'calc Basiszahl with serial
        intBasiszahl = Calc_Sceye_Basiszahl(SerialNumber)

        ' Worked example: serial 12345678 gives a base of 39952, and 2543 * 39952 = 101597936.
        lQuer = Constant1 * intBasiszahl

        ' The Long converts implicitly to the String parameter, e.g. "101597936".
        strReturnValue = Calc_Sceye_User_Lic(lQuer, bIsDelic)

        Return strReturnValue
    End Function
    ''' <summary>
    ''' Splits the serial's decimal digits, assuming an eight-digit layout: left is digits 1-2,
    ''' middle is 3-4, right is the last four. Example: 12345678 gives left 12, middle 34, right
    ''' 12345678 - 12000000 - 340000 = 5678.
    ''' </summary>
    Private Function Calc_Sceye_Basiszahl(SNo As Integer) As Integer
        Dim X As String
        Dim lTemp As Long
        Dim left As Long
        Dim middle As Long
        Dim right As Long
        X = SNo

        lTemp = X
        ' Fewer than four digits make Substring throw; there is no handler here.
        left = X.Substring(0, 2)
        middle = X.Substring(2, 2)
        right = lTemp - (left * 1000000) - (middle * 10000)

        ' Weighted sum, e.g. 12*3 + 34*5 + 5678*7 = 36 + 170 + 39746 = 39952.
        Return (left * 3) + (middle * 5) + (right * 7)

    End Function
    ''' <summary>
    ''' Normalizes the lock number to six digits, appends a two-digit checksum and formats it as
    ''' prefix + 3 digits + "-" + 3 digits + checksum.
    ''' </summary>
    Private Function Calc_Sceye_User_Lic(StrLockNumber As String, isDelic As Boolean) As String

        ' Longer input keeps its last six characters, e.g. "101597936" becomes "597936". Shorter
        ' input is zero-padded, e.g. "1234" becomes "001234".
        If StrLockNumber.Trim.Length > 6 Then
            StrLockNumber = StrLockNumber.Substring(StrLockNumber.Length - 6)
        ElseIf StrLockNumber.Trim.Length < 6 Then
            StrLockNumber = String.Format("{0:000000}", CInt(StrLockNumber))
        End If
        Dim Check As String

        ' Digit sum plus 17, e.g. 5+9+7+9+3+6 = 39, giving 56. Six digits sum to 0..54, so the
        ' result is 17..71, always two digits.
        Check = Quersumme(StrLockNumber, 17)
        Check = String.Format("{0:00}", Check)
        ' Check is a String, so the "{0:00}" format has no effect; taking the last two characters
        ' still yields the two-digit checksum.
        Check = Check.Substring(Check.Length - 2)

        Dim Temp As String = ""
        Try


            ' Example result: "ULic" & "597" & "-" & "936" & "56" = "ULic597-93656".
            If isDelic = True Then
                Temp = "DLic" & StrLockNumber.Substring(0, 3) & "-" & StrLockNumber.Substring(StrLockNumber.Length - 3) & Check
            Else
                Temp = "ULic" & StrLockNumber.Substring(0, 3) & "-" & StrLockNumber.Substring(StrLockNumber.Length - 3) & Check
            End If


        Catch ex As Exception
            Temp = "Fehlerhafte Berechnung."
        End Try

        Return Temp
    End Function
    ''' <summary>
    ''' Adds the numeric value of each character and then adds the offset; returns the total as a
    ''' String.
    ''' </summary>
    Private Function Quersumme(Zahl As String, QuerSummenOffset As Integer) As String
        Dim X As Integer = 0
        For Each C As Char In Zahl.ToCharArray
            Try
                ' Each one-character string converts implicitly to a number. Characters that fail
                ' to convert throw and are skipped by the empty Catch, so only digits count.
                X = X + C.ToString
            Catch ex As Exception

            End Try
        Next

        Return X + QuerSummenOffset
    End Function
#End Region


#Region "Camera"


#End Region

#Region "CamControl Events"
    ''' <summary>
    ''' Acts only when the time-scan timer exists and is running. The ribbon scan mode is reset
    ''' before the timer is stopped.
    ''' </summary>
    Private Sub CheckAndDisableTimeScan()
        If Not m_tmrTimeScan Is Nothing Then
            If m_tmrTimeScan.Enabled = True Then

                MyAutoscanRibbon1.SetScanMode(MyAutoscanRibbon.Scanmode.NotSet)

                DisableTimeScan()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks the camera closed, disables the buttons, stops any running time scan and resizes the
    ''' camera view.
    ''' </summary>
    Private Sub CamControl1_CamClosed() Handles CamControl1.CamClosed

        gLog.Info("CamClosed event")


        m_bCamClosed = True


        ' m_iCamArmStatus is 1 here and 0 in CamOpen.
        m_iCamArmStatus = 1


        SetButtonsActive(False)

        CheckAndDisableTimeScan()

        ResizeCamControl()
    End Sub
    Private Sub CamControl1_CamOpen() Handles CamControl1.CamOpen

        gLog.Info("CamOpen event")

        m_bCamClosed = False


        SetButtonsActive(True)

        m_iCamArmStatus = 0

        ' Time scan resumes only if its ribbon toggle is still on, mirroring
        ' CheckAndDisableTimeScan on close.
        If MyAutoscanRibbon1.RButton_Extras_Timescan.ToggleState = True Then

            EnableTimeScan()
        End If

    End Sub
    Private Sub CamControl1_CaptureProgress() Handles CamControl1.CaptureProgress
        IncrementScanTimer()

    End Sub
    ''' <summary>
    ''' Runs once per start of the connection timer. Status 3 takes the full setup path; any other
    ''' status only notifies the open dialogs.
    ''' </summary>
    Private Sub handle_tmr_connection_status(sender As Object, e As EventArgs)

        ' Stops the sender timer first so this handler runs once per start.
        CType(sender, Timer).Enabled = False

        CamControl1.Refresh()

        If m_iConnectionStatus = 3 Then
            Dim oData As clsSceyeDataObject = New clsSceyeDataObject
            GetSceyeDataObject(oData, m_iConnectionStatus)
            If Not m_frmOptionsDialog Is Nothing Then

                m_frmOptionsDialog.NotifySceye(oData)
            End If

            If Not m_ApplicationIntroForm Is Nothing Then
                m_ApplicationIntroForm.NotifySceye(oData)
            End If


            If CamControl1.GetSerialNum > 0 Then
                If CheckSceyeFeature("ASCN", CamControl1.GetSerialNum) = True Then
                    HandleUserRegistration_AutoScanAndColCalibCorr(1)
                End If
            End If


            m_bCamDisconnected = False
            ' The laser follows the ribbon button state, so it is reapplied on every reconnect.
            If MyAutoscanRibbon1.ARTButton_Sceye_Laser.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated Then
                CamControl1.LaserSwitch(1)
            Else
                CamControl1.LaserSwitch(0)
            End If

            SetCamOrientation()

            CheckLicenseAndRefImageRetrieval()

            UpdateScanFormatLabel()

        Else
            Dim oData As clsSceyeDataObject = New clsSceyeDataObject
            GetSceyeDataObject(oData, m_iConnectionStatus)
            If Not m_frmOptionsDialog Is Nothing Then

                m_frmOptionsDialog.NotifySceye(oData)
            End If

            If Not m_ApplicationIntroForm Is Nothing Then
                m_ApplicationIntroForm.NotifySceye(oData)
            End If

        End If
        ' Both paths end here, so the camera type, ribbon width and feature registration are
        ' refreshed for every status.
        HandleCamTypeChange()

        ResizeCamControl()


    End Sub
    ''' <summary>
    ''' Derives the A3/A4 flag, the S-type flag and the ribbon resolution list from the serial
    ''' number. Then it sets the width of the ribbon's last column and registers the feature state.
    ''' </summary>
    Private Sub HandleCamTypeChange()
        Dim strSerialnum As String

        Dim iCamserial As Integer

        If CamControl1.GetSerialNum > 0 Then
            iCamserial = CamControl1.GetSerialNum()

            ' check if cam type has changed
            strSerialnum = iCamserial.ToString.PadLeft(8, "0")

            ' Pads to eight digits and reads digits 3-4, e.g. 1712345 becomes "01712345", giving
            ' "71", which the code treats as A3.
            If strSerialnum.Substring(2, 2) = "70" Or strSerialnum.Substring(2, 2) = "71" Or strSerialnum.Substring(2, 2) = "72" Then
                ' this is an A3 cam!
                m_bA3Cam = True

                ' enable Book mode button
                MyAutoscanRibbon1.RButton_Extras_Bookmode.ButtonDisabled = False
                ResetRibbonButtons()
            Else
                ' an A4 cam!
                m_bA3Cam = False

                '  disable Book mode button
                MyAutoscanRibbon1.RButton_Extras_Bookmode.ButtonDisabled = True
                ResetRibbonButtons()
            End If

        Else
            m_bA3Cam = False
        End If

        If m_iConnectionStatus = 3 Then
            Dim strSerialnumber As String = ""
            Dim ostrSerialNumber As Object = Nothing

            CamControl1.GetSerialNumberString(ostrSerialNumber)

            If Not ostrSerialNumber Is Nothing Then
                strSerialnumber = ostrSerialNumber
            End If
            ' Only a 16-character string updates m_bCam_S_Type; otherwise it keeps its previous
            ' value.
            If strSerialnumber.Length = 16 Then

                If strSerialnumber.Substring(5, 1) = "S" Then

                    m_bCam_S_Type = True
                Else

                    m_bCam_S_Type = False
                End If
            End If
            ' Maps the original auto-feed DPI to ribbon indexes 0-4 (100, 150, 200, 300, 400).
            ' Without an auto-feed resolution, -1 is passed. A DPI outside these cases leaves the
            ' resolution list unchanged.
            If m_bAutoFeedGUI = True And m_bAutoFeedResolutionSet = True Then
                Select Case m_iAutoFeedDPI_Original
                    Case ScanDPI.Scan_100
                        MyAutoscanRibbon1.UpdateResolution(m_clsLanguage, m_bA3Cam, m_bCam_S_Type, 0)
                    Case ScanDPI.Scan_150
                        MyAutoscanRibbon1.UpdateResolution(m_clsLanguage, m_bA3Cam, m_bCam_S_Type, 1)
                    Case ScanDPI.Scan_200
                        MyAutoscanRibbon1.UpdateResolution(m_clsLanguage, m_bA3Cam, m_bCam_S_Type, 2)
                    Case ScanDPI.Scan_300
                        MyAutoscanRibbon1.UpdateResolution(m_clsLanguage, m_bA3Cam, m_bCam_S_Type, 3)
                    Case ScanDPI.Scan_400
                        MyAutoscanRibbon1.UpdateResolution(m_clsLanguage, m_bA3Cam, m_bCam_S_Type, 4)

                End Select

            Else
                MyAutoscanRibbon1.UpdateResolution(m_clsLanguage, m_bA3Cam, m_bCam_S_Type, -1)

            End If
            ' set ribbon tab width
            MyAutoscanRibbon1.TLP_Sceye.ColumnStyles(MyAutoscanRibbon1.TLP_Sceye.ColumnCount - 1).Width = 150

        Else

            ' set ribbon tab width to ZERO
            MyAutoscanRibbon1.TLP_Sceye.ColumnStyles(MyAutoscanRibbon1.TLP_Sceye.ColumnCount - 1).Width = 0
        End If

        ' Runs for every connection status, so a disconnected camera passes serial 0 to the
        ' feature check.
        If CheckSceyeFeature("ASCN", CamControl1.GetSerialNum) = True Then
            HandleUserRegistration_AutoScanAndColCalibCorr(1)
        Else

            HandleUserRegistration_AutoScanAndColCalibCorr(0)
        End If

    End Sub

    ''' <summary>
    ''' Returns early while closing, while events are locked, or when auto-scan is off. A status
    ''' other than -1 starts the snapshot timer and cancels a pending page timeout and progress
    ''' display. Status -1 restarts a 500 ms pause timer.
    ''' </summary>
    Private Sub HandleNewObjectDetected(ByVal status As Integer, ByVal ObjCounter As Integer, ByVal AutoBrightnessSteadyState As Integer, ByVal NumValidCorners As Integer)

        If m_bFormClosing = True Then
            Exit Sub
        End If


        If m_bLockEvents = True Then Exit Sub

        If MyAutoscanRibbon1.GetToggleState_Button_Autoscan = False Then Exit Sub


        If Not status = -1 Then
            Timer_Snapshot.Enabled = True

            'Disable Timeout timer
            If Not m_tmrPageTimeout Is Nothing Then
                m_tmrPageTimeout.Enabled = False
                m_tmrPageTimeout = Nothing
            End If

            CloseProgressTimer()


        ElseIf status = -1 Then

            'Disable Timeout timer
            If Not m_tmrNewObjDetected_PauseSymbol Is Nothing Then
                m_tmrNewObjDetected_PauseSymbol.Enabled = False
            End If
            ' The timer is disposed and replaced. Assigning a new Timer to a field whose Tick uses
            ' a Handles clause reattaches that handler to the new instance.
            If Not m_tmrNewObjDetected_PauseSymbol Is Nothing Then
                m_tmrNewObjDetected_PauseSymbol.Enabled = False
                m_tmrNewObjDetected_PauseSymbol.Dispose()
                m_tmrNewObjDetected_PauseSymbol = Nothing
            End If

            'Timeout: do autosave processing

            m_tmrNewObjDetected_PauseSymbol = New Timer
            m_tmrNewObjDetected_PauseSymbol.Interval = 500
            m_tmrNewObjDetected_PauseSymbol.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Called once the pause timer fires. Auto-save takes priority over auto-group. A branch starts
    ''' the page-timeout timer and progress bar only if its feature is licensed and pages exist.
    ''' </summary>
    Private Sub HandleNewObjectDetected_PauseSymbol()
        If MyAutoscanRibbon1.ButtonAutoSaveEnabled = True And MyAutoscanRibbon1.GetToggleState_Button_AutoSave = True And CheckSceyeFeature("ASCN", CamControl1.GetSerialNum) = True Then
            If m_MultiDok.GetTotalDocumentPageCount(False) > 0 Then
                OpenProgressTimer()

                m_frmProgress.ProgressBar1.Value = 0
                m_frmProgress.ProgressBar1.Minimum = 0
                ' Progress maximum is the export delay times 10, e.g. a delay of 5 gives 50.
                m_frmProgress.ProgressBar1.Maximum = m_Options.AutoExportDelay * 10

                m_tmrPageTimeout = New Timer
                Dim iTimeout As Integer
                iTimeout = 100

                ' A non-numeric "PageTimeout" setting makes CInt throw, and the interval stays at
                ' 100 ms.
                Dim strDefaultTimeoutSetting = m_toolboxHelper.GetSetting("PageTimeout", "100")

                Try
                    Dim iTimeoutSetting = CInt(strDefaultTimeoutSetting)

                    iTimeout = iTimeoutSetting
                Catch ex As Exception

                End Try


                m_tmrPageTimeout.Interval = iTimeout
                m_tmrPageTimeout.Enabled = True
            End If

        ElseIf MyAutoscanRibbon1.ButtonAutoGroupEnabled = True And MyAutoscanRibbon1.GetToggleState_Button_Autogroup = True And CheckSceyeFeature("ASCN", CamControl1.GetSerialNum) = True Then

            ' Here only the current document's pages count, not all documents as in the auto-save
            ' branch.
            Dim strLastPageTitle As String = ""
            ' check if has opened doc
            If m_MultiDok.GetPageCountOfCurrentDocument(strLastPageTitle) > 0 Then

                OpenProgressTimer()

                m_frmProgress.ProgressBar1.Value = 0
                m_frmProgress.ProgressBar1.Minimum = 0
                ' Same timer setup as the auto-save branch, but the progress maximum comes from
                ' m_iPageTimeoutCount.
                m_frmProgress.ProgressBar1.Maximum = m_iPageTimeoutCount

                m_tmrPageTimeout = New Timer
                Dim iTimeout As Integer
                iTimeout = 100
                Dim strDefaultTimeoutSetting = m_toolboxHelper.GetSetting("PageTimeout", "100")
                Try
                    Dim iTimeoutSetting = CInt(strDefaultTimeoutSetting)

                    iTimeout = iTimeoutSetting
                Catch ex As Exception

                End Try


                m_tmrPageTimeout.Interval = iTimeout
                m_tmrPageTimeout.Enabled = True

            End If
        End If

    End Sub


#End Region
    ''' <summary>
    ''' Copies one captured image from shared memory into m_ScanBuffer and tags it with size, colour
    ''' mode, DPI and any barcode text. Sets handled to False only while calibration blocks
    ''' processing.
    ''' </summary>
    Private Sub Handle_NotifyImageReadyOnMemory2(ByRef pImg As Integer, ByVal width As Integer, ByVal height As Integer, ByVal bitperpixel As Integer, ByVal DPI As Integer, ByRef handled As Boolean)

        If m_bLockScanProcessingDuringCalibration = True Then
            handled = False
            Exit Sub

        End If

        IncrementScanTimer()

        Dim iColormode As Integer

        iColormode = 1

        ' 1 bpp maps to 3, 8 bpp to 2, 24 bpp to 1; any other depth keeps the default 1 and is
        ' read as colour.
        If bitperpixel = 1 Then
            ' monochrome image
            iColormode = 3
        ElseIf bitperpixel = 8 Then
            'greyscale image
            iColormode = 2
        ElseIf bitperpixel = 24 Then
            ' color image 
            iColormode = 1
        End If

        Dim oData = New NotifyOnMemoryData
        oData.Width = width
        oData.Height = height
        oData.BitPerPixel = bitperpixel
        oData.Colormode = iColormode
        oData.DPI = DPI

        oData.strBarcodeResult = ""

        Dim strBarcodeResult As String = ""
        ' The barcode is polled up to 10 more times with 200 ms sleeps, blocking this thread for
        ' up to about 2 seconds.
        If m_toolboxHelper.GetSetting("BarcodesEnabled", "0") = "1" Then
            strBarcodeResult = ""
            CamControl1.GetBarcodeResult(strBarcodeResult)
            Dim iCounter As Integer = 0
            Do While strBarcodeResult.Length = 0 And iCounter < 10

                strBarcodeResult = ""
                CamControl1.GetBarcodeResult(strBarcodeResult)
                iCounter = iCounter + 1
                Threading.Thread.Sleep(200)
            Loop
        End If

        If Not strBarcodeResult Is Nothing Then
            oData.strBarcodeResult = strBarcodeResult
        End If


        If iColormode = 1 Then

            Using bmp As Bitmap = New Bitmap(width, height, Imaging.PixelFormat.Format24bppRgb)

                '1. Get from scanner and convert to color bitmap

                Dim iBufferSize As Integer = CInt(((width * height) * 3) * 1.1)
                ' The buffer size has a 10% margin, e.g. 2000 x 1500 x 3 = 9,000,000 bytes,
                ' rounded to 9,900,000.
                GetColorBitmapFromSharedMem("Sceye_OCX_NotifyImage", iBufferSize, bmp)

                Dim dAspectRatio As Double = width / height


                ' A clone is stored because the Using block disposes the original bitmap. The Tag
                ' is set on the stored clone itself.
                m_ScanBuffer.Add(DirectCast(bmp.Clone(), Bitmap))
                m_ScanBuffer(m_ScanBuffer.Count - 1).Tag = oData
            End Using

        ElseIf iColormode = 2 Or iColormode = 3 Then

            Using bmp As Bitmap = New Bitmap(width, height, Imaging.PixelFormat.Format8bppIndexed)
                '1. Get from scanner and convert to greyscale bitmap

                Dim iBufferSize As Integer = CInt((width * height) * 1.1)
                GetGreyscaleBitmapFromSharedMem("Sceye_OCX_NotifyImage", iBufferSize, bmp)

                Dim dAspectRatio As Double = width / height


                ' Get the (only) color palette in the image and fill it with grey levels.

                Dim bmpPalette As Imaging.ColorPalette = bmp.Palette
                ' An 8 bpp indexed bitmap needs all 256 palette entries set to equal R, G and B
                ' values so pixel values show as grey levels. Monochrome data also lands in this 8
                ' bpp image.
                For i As Integer = 0 To 255
                    Dim clrEntry As Color
                    clrEntry = Color.FromArgb(i, i, i)
                    bmpPalette.Entries(i) = clrEntry

                Next

                bmp.Palette = bmpPalette
                bmp.Tag = oData


                ' add to buffer
                m_ScanBuffer.Add(DirectCast(bmp.Clone(), Bitmap))
                m_ScanBuffer(m_ScanBuffer.Count - 1).Tag = oData

            End Using

        End If

        handled = True


    End Sub
    ''' <summary>
    ''' Waits up to 20 x 100 ms for the fast-scan document to get pages, then runs the chosen
    ''' action. Afterwards the fast-scan mode, identifier, cursor and double-click lock are reset
    ''' for every mode, including modes with no action.
    ''' </summary>
    Private Sub PostNotifyImageReady()
        IncrementScanTimer()

        Dim iCounter As Integer = 0

        Do While m_toolboxHelper.GetPageCount_Archive(m_strFastScan_DocIdentifier) = 0 And iCounter < 20

            Threading.Thread.Sleep(100)
            iCounter += 1
        Loop
        IncrementScanTimer()

        Select Case m_iFastScan_Mode
            Case 1 ' saveas
                UserAction_SaveAs()
            Case 2 ' print
                UserAction_Print()
            Case 3 'sendmail
                UserAction_SendMail()
            Case 10 ' save to favourite
                Dim lv As ListViewItem
                ' Mode 10 uses the first selected favourite and writes the possibly changed
                ' FavData back to its Tag.
                lv = LV_Favourites.SelectedItems(0)

                Dim FData As FavData = DirectCast(lv.Tag, FavData)
                DoTransferFiles_Favourites(FData, True)
                lv.Tag = FData
        End Select
        m_strFastScan_DocIdentifier = ""
        m_iFastScan_Mode = -1
        Me.Cursor = Cursors.Default
        m_bFastScan_LockDoubleClick = False
        IncrementScanTimer()
    End Sub

    ''' <summary>
    ''' Reads the image from the same shared memory as the scan path, keeps it in m_PrintImage and
    ''' prints. Nothing prints for colour modes other than 1-3.
    ''' </summary>
    Private Sub PrintScan(iWidth As Integer, iHeight As Integer, iColormode As Integer)

        ' The previous print image is released first, so only one is held at a time.
        If Not m_PrintImage Is Nothing Then
            m_PrintImage.Dispose()
            m_PrintImage = Nothing
        End If

        If iColormode = 1 Then
            Using bmp As Bitmap = New Bitmap(iWidth, iHeight, Imaging.PixelFormat.Format24bppRgb)

                '1. Get from scanner and convert to color bitmap

                Dim iBufferSize As Integer = CInt(((iWidth * iHeight) * 3) * 1.1)
                GetColorBitmapFromSharedMem("Sceye_OCX_NotifyImage", iBufferSize, bmp)

                Dim dAspectRatio As Double = iWidth / iHeight


                m_PrintImage = DirectCast(bmp.Clone(), Bitmap)
            End Using


        ElseIf iColormode = 2 Or iColormode = 3 Then

            Using bmp As Bitmap = New Bitmap(iWidth, iHeight, Imaging.PixelFormat.Format8bppIndexed)
                '1. Get from scanner and convert to greyscale bitmap

                Dim iBufferSize As Integer = CInt((iWidth * iHeight) * 1.1)
                GetGreyscaleBitmapFromSharedMem("Sceye_OCX_NotifyImage", iBufferSize, bmp)

                Dim dAspectRatio As Double = iWidth / iHeight


                ' Get the (only) color palette in the image and fill it with grey levels.

                Dim bmpPalette As Imaging.ColorPalette = bmp.Palette
                For i As Integer = 0 To 255
                    Dim clrEntry As Color
                    clrEntry = Color.FromArgb(i, i, i)
                    bmpPalette.Entries(i) = clrEntry

                Next

                bmp.Palette = bmpPalette


                ' keep for printing
                m_PrintImage = DirectCast(bmp.Clone(), Bitmap)

            End Using
        End If
        If Not m_PrintImage Is Nothing Then
            PrintDocument1.Print()
        End If

    End Sub
    ''' <summary>
    ''' The timer is disabled first so each restart yields one tick.
    ''' </summary>
    Private Sub m_tmrNewObjDetected_PauseSymbol_Tick(sender As Object, e As EventArgs) Handles m_tmrNewObjDetected_PauseSymbol.Tick
        m_tmrNewObjDetected_PauseSymbol.Enabled = False

        HandleNewObjectDetected_PauseSymbol()

    End Sub

    ''' <summary>
    ''' One-shot: disables itself, then finishes the buffered multi-scan.
    ''' </summary>
    Private Sub m_tmrMultiScanShortcut_Tick(sender As Object, e As EventArgs) Handles m_tmrMultiScanShortcut.Tick
        m_tmrMultiScanShortcut.Enabled = False

        DoFinishBuffer()
    End Sub


    ''' <summary>
    ''' Defers the colour reset by 100 ms on a throwaway timer, so it runs after the current handler
    ''' returns to the message loop.
    ''' </summary>
    Private Sub ResetRibbonButtons()

        Dim t As New Timer
        t.Interval = 100
        AddHandler t.Tick, AddressOf HandleResetRibbonButtons
        t.Enabled = True
    End Sub
    ''' <summary>
    ''' Disposes its own timer, then resets the ribbon and button colours and repaints them.
    ''' </summary>
    Private Sub HandleResetRibbonButtons(sender As Object, e As EventArgs)
        Dim t As Timer
        t = CType(sender, Timer)
        t.Enabled = False
        t.Dispose()
        MyAutoscanRibbon1.ResetButtonColors()
        MyAutoscanRibbon1.Refresh()


        Button_Twain_Print.ResetButtonColor()


        Button_Twain_Barcode.ResetButtonColor()
        Button_Twain_Transfer.ResetButtonColor()


        TableLayoutPanel2.Refresh()


    End Sub

End Class
