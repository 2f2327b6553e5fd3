' Loads and saves the scanner options, applies the options dialog's results to the camera control
' and ribbon, and drives the scan-mode and timed-snapshot logic. It also decides whether a TWAIN
' transfer may start. The options live in m_Options and are persisted through m_toolboxHelper
' key/value settings. Most camera changes go through CamControl1.SetSpecialFeatures. The transfer
' path is gated by the AUTISTA_INSTALLATION file next to the executable and by m_bAutoFeedGUI.
' Temp-folder marker files written at session time are read back at startup to decide whether the
' archive is moved away.
Imports System.IO
Imports System.Text
Imports System.Threading


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    'current capture status (armed / disarmed)

    'GUI frame for Autista transfer

#End Region

#Region "Logging"
#End Region

#Region "Setup settings from archive settings file"

    ''' <summary>
    ''' Fills every m_Options field from the settings store, handing GetSetting a string default as
    ''' its second argument for each key. The values arrive as strings, while later code compares
    ''' several of them with numbers, such as ExpertMode &gt;= 0 or AutistaTwainTransferLimitValue
    ''' inside Math.Min. The defaults therefore have to stay numeric text wherever such comparisons
    ''' are made.
    ''' </summary>
    Private Sub ReadOptionsFromArchiveSettingsFile()
        m_Options.ApplicationLanguage = m_toolboxHelper.GetSetting("ApplicationLanguage", "german")
        m_Options.OCRLanguage = m_toolboxHelper.GetSetting("OCRLanguage", "de")
        m_Options.AlwaysA4 = m_toolboxHelper.GetSetting("AlwaysA4", "0")
        m_Options.PowerFrequency = m_toolboxHelper.GetSetting("PowerFrequency", "50")
        m_Options.ScanSound = m_toolboxHelper.GetSetting("ScanSound", "1")
        m_Options.AutoSnapshotDelay = m_toolboxHelper.GetSetting("AutoSnapshotDelay", "0")
        m_Options.TimeScanInterval = m_toolboxHelper.GetSetting("TimeScanInterval", "0")
        m_Options.MoveToTrashboxOnExport = m_toolboxHelper.GetSetting("MoveToTrashboxOnExport", "1")
        m_Options.MoveToTrashboxOnMail = m_toolboxHelper.GetSetting("MoveToTrashboxOnMail", "1")
        m_Options.MoveToTrashboxOnTwain = m_toolboxHelper.GetSetting("MoveToTrashboxOnTwain", "1")
        m_Options.ColorCompression = m_toolboxHelper.GetSetting("ColorCompression", "JPG7")
        m_Options.GreyscaleCompression = m_toolboxHelper.GetSetting("GreyscaleCompression", "JPG7")
        m_Options.BlackWhiteCompression = m_toolboxHelper.GetSetting("BlackWhiteCompression", "FAXG4")
        m_Options.AutoWhiteBalance = m_toolboxHelper.GetSetting("AutoWhiteBalance", "1")
        m_Options.BorderRemovalDefault = m_toolboxHelper.GetSetting("BorderRemovalDefault", "0")
        m_Options.PostProcessingGammaDefault = m_toolboxHelper.GetSetting("PostProcessingGammaDefault", "0")
        m_Options.PostProcessingSaturationDefault = m_toolboxHelper.GetSetting("PostProcessingSaturationDefault", "0")
        m_Options.AutoExportDelay = m_toolboxHelper.GetSetting("AutoExportDelay", "4")
        m_Options.MailAttachmentFileFormat = m_toolboxHelper.GetSetting("MailAttachmentFileFormat", "0")
        m_Options.BrightnessBoost = m_toolboxHelper.GetSetting("BrightnessBoost", "0")
        m_Options.SinglePageDocuments = m_toolboxHelper.GetSetting("SinglePageDocuments", "0")
        m_Options.ExpertMode = m_toolboxHelper.GetSetting("ExpertMode", "1")
        m_Options.OptimizedWhite = m_toolboxHelper.GetSetting("OptimizedWhite", "0")
        m_Options.TwainMultiDocumentSupport = m_toolboxHelper.GetSetting("TwainMultiDocumentSupport", "1")
        m_Options.EnableScanButtonDuringAutoscan = m_toolboxHelper.GetSetting("EnableScanButtonDuringAutoscan", "0")
        m_Options.AutistaTwainTransferLimitEnabled = m_toolboxHelper.GetSetting("AutistaTwainTransferLimitEnabled", "0")
        m_Options.AutistaTwainTransferLimitWarnMessageEnabled = m_toolboxHelper.GetSetting("AutistaTwainTransferLimitWarnMessageEnabled", "1")
        m_Options.AutistaTwainTransferLimitValue = m_toolboxHelper.GetSetting("AutistaTwainTransferLimitValue", "35")
        m_Options.AutistaTwainSessionTimeEnabled = m_toolboxHelper.GetSetting("AutistaTwainSessionTimeEnabled", "0")
        m_Options.AutistaTwainSessionTimeLimitSeconds = m_toolboxHelper.GetSetting("AutistaTwainSessionTimeLimitSeconds", "900")
        m_Options.TwainParameterPriority = m_toolboxHelper.GetSetting("TwainParameterPriority", "1")
    End Sub

    ''' <summary>
    ''' Writes the options back under the same key names ReadOptionsFromArchiveSettingsFile reads,
    ''' so a round trip restores them. The border-removal and post-processing prompts call this
    ''' after changing a single field, so each of those prompts rewrites every key listed here, not
    ''' only the changed one.
    ''' </summary>
    Private Sub SaveOptionsToArchiveSettingsFile()
        m_toolboxHelper.SetSetting("AlwaysA4", m_Options.AlwaysA4)
        m_toolboxHelper.SetSetting("ScanSound", m_Options.ScanSound)
        m_toolboxHelper.SetSetting("AutoWhiteBalance", m_Options.AutoWhiteBalance)

        m_toolboxHelper.SetSetting("ApplicationLanguage", m_Options.ApplicationLanguage)
        m_toolboxHelper.SetSetting("OCRLanguage", m_Options.OCRLanguage)

        m_toolboxHelper.SetSetting("PowerFrequency", m_Options.PowerFrequency)
        m_toolboxHelper.SetSetting("AutoSnapshotDelay", m_Options.AutoSnapshotDelay)
        m_toolboxHelper.SetSetting("TimeScanInterval", m_Options.TimeScanInterval)

        m_toolboxHelper.SetSetting("MoveToTrashboxOnExport", m_Options.MoveToTrashboxOnExport)
        m_toolboxHelper.SetSetting("MoveToTrashboxOnMail", m_Options.MoveToTrashboxOnMail)
        m_toolboxHelper.SetSetting("MoveToTrashboxOnTwain", m_Options.MoveToTrashboxOnTwain)

        m_toolboxHelper.SetSetting("ColorCompression", m_Options.ColorCompression)
        m_toolboxHelper.SetSetting("GreyscaleCompression", m_Options.GreyscaleCompression)
        m_toolboxHelper.SetSetting("BlackWhiteCompression", m_Options.BlackWhiteCompression)

        m_toolboxHelper.SetSetting("BorderRemovalDefault", m_Options.BorderRemovalDefault)
        m_toolboxHelper.SetSetting("PostProcessingGammaDefault", m_Options.PostProcessingGammaDefault)
        m_toolboxHelper.SetSetting("PostProcessingSaturationDefault", m_Options.PostProcessingSaturationDefault)

        m_toolboxHelper.SetSetting("AutoExportDelay", m_Options.AutoExportDelay)

        m_toolboxHelper.SetSetting("MailAttachmentFileFormat", m_Options.MailAttachmentFileFormat)

        m_toolboxHelper.SetSetting("BrightnessBoost", m_Options.BrightnessBoost)

        m_toolboxHelper.SetSetting("SinglePageDocuments", m_Options.SinglePageDocuments)

        m_toolboxHelper.SetSetting("ExpertMode", m_Options.ExpertMode)
        m_toolboxHelper.SetSetting("OptimizedWhite", m_Options.OptimizedWhite)

        m_toolboxHelper.SetSetting("TwainMultiDocumentSupport", m_Options.TwainMultiDocumentSupport)

        m_toolboxHelper.SetSetting("AutistaTwainTransferLimitEnabled", m_Options.AutistaTwainTransferLimitEnabled)
        m_toolboxHelper.SetSetting("AutistaTwainTransferLimitWarnMessageEnabled", m_Options.AutistaTwainTransferLimitWarnMessageEnabled)
        m_toolboxHelper.SetSetting("AutistaTwainTransferLimitValue", m_Options.AutistaTwainTransferLimitValue)
        m_toolboxHelper.SetSetting("AutistaTwainSessionTimeEnabled", m_Options.AutistaTwainSessionTimeEnabled)
        m_toolboxHelper.SetSetting("AutistaTwainSessionTimeLimitSeconds", m_Options.AutistaTwainSessionTimeLimitSeconds)
        m_toolboxHelper.SetSetting("TwainParameterPriority", m_Options.TwainParameterPriority)
    End Sub

#End Region

#Region "Toolbox settings"

    ''' <summary>
    ''' Reacts to the options dialog's boost slider. IsBoostEnabled and BoostMode are read from the
    ''' store on every event, not from m_Options.
    ''' </summary>
    Private Sub m_frmOptionsDialog_BoostChanged(iBoostValue As Integer) Handles m_frmOptionsDialog.BoostChanged
        'Is boost enabled
        Dim strIsBoostEnabled = m_toolboxHelper.GetSetting("IsBoostEnabled", "0")
        ' Any stored value other than "0" counts as enabled. A missing key falls back to "0",
        ' which means no boost is sent.
        If (strIsBoostEnabled <> "0") Then
            'Check for software/toolbox boost mode
            Dim strBoostMode = m_toolboxHelper.GetSetting("BoostMode", "0")
            ' Only the exact string "1" sends the value to the camera. Any other mode leaves the
            ' camera's boost unchanged.
            If (strBoostMode = "1") Then
                'Set Boost
                CamControl1.SetSpecialFeatures(505, iBoostValue)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pushes the OptimizedWhite option to the camera as a 0/1 feature flag.
    ''' </summary>
    Private Sub ApplyOptimizedWhite()
        ' A negative value skips the camera call entirely, leaving the camera's current state.
        ' Zero turns the feature off, and any positive value turns it on.
        If m_Options.OptimizedWhite >= 0 Then
            If m_Options.OptimizedWhite = 0 Then
                'optimization off
                CamControl1.SetSpecialFeatures(800, 0)
            Else
                'optimization on
                CamControl1.SetSpecialFeatures(800, 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the ribbon's expert/simple layout from the ExpertMode option, then rebuilds the ribbon
    ''' buttons so they match the new element set.
    ''' </summary>
    Private Sub ApplyExpertModeSettings()
        ' ExpertMode "0" selects the simple layout. Any other non-negative value selects expert
        ' mode.
        If m_Options.ExpertMode >= 0 Then
            If m_Options.ExpertMode = "0" Then
                'expert mode off
                m_EasyGUI.ExpertMode = False
                m_EasyGUI.SetElements()
            Else
                'expert mode on
                m_EasyGUI.ExpertMode = True
                m_EasyGUI.SetElements()
            End If
            ResetRibbonButtons()
        Else
            ' A negative ExpertMode is treated the same as expert mode on.
            m_EasyGUI.ExpertMode = True
            m_EasyGUI.SetElements()
            ResetRibbonButtons()
        End If
    End Sub

#End Region

#Region "m_frmOptionsDialog methods"

    ''' <summary>
    ''' Handles the options dialog closing. A positive iCommand with m_bOK set applies the new
    ''' options before the dialog is torn down. Every other outcome only tears it down.
    ''' </summary>
    Private Sub m_frmOptionsDialog_FormCloseRequest(ByVal iCommand As Integer) Handles m_frmOptionsDialog.FormCloseRequest
        If (iCommand > 0) Then
            ' The apply steps read m_Options, so they run after the new options have been handed
            ' to SaveSettingsToArchiveSettings.
            If m_frmOptionsDialog.m_bOK Then
                SaveSettingsToArchiveSettings(m_Options, m_frmOptionsDialog.m_NewOptions)
                HandleCamTypeChange()
                ApplyExpertModeSettings()

                ApplyOptimizedWhite()
            End If

            'Close dialog
            m_frmOptionsDialog.Close()
            ' Both branches run the same teardown: close, hide, dispose, then drop the reference.
            ' Afterwards the main form is shown and activated, and the license/calibration check
            ' runs.
            m_frmOptionsDialog.Hide()
            m_frmOptionsDialog.Dispose()
            ' Clearing the field leaves no reference to the disposed dialog behind.
            m_frmOptionsDialog = Nothing
            Me.Show()
            Me.BringToFront()
            Me.Activate() 'focus is somehow lost, so make sure the focus is set to the camera

            ' Runs after every dialog close, whether or not the options were accepted.
            CheckLicenseAndRefImageRetrieval()
        Else
            'Close dialog
            m_frmOptionsDialog.Close()
            m_frmOptionsDialog.Hide()
            m_frmOptionsDialog.Dispose()
            m_frmOptionsDialog = Nothing
            Me.Show()
            Me.BringToFront()
            Me.Activate() 'focus is somehow lost, so make sure the focus is set to the camera

            CheckLicenseAndRefImageRetrieval()
        End If

        'Refresh GUI
        If (m_bAutoFeedGUI) Then
            ' The progress bar and capacity label are only touched in auto-feed mode with the
            ' AUTISTA_INSTALLATION file present. Otherwise their visibility is left unchanged.
            Dim strAutistaInstallationPathFile = My.Application.Info.DirectoryPath & "\" & "AUTISTA_INSTALLATION"
            If (File.Exists(strAutistaInstallationPathFile)) Then


                ' A warn-message setting of 0 hides the buffer gauge. Any other value shows it and
                ' refreshes its value, so a changed transfer limit is reflected as soon as the
                ' dialog closes.
                If m_Options.AutistaTwainTransferLimitWarnMessageEnabled = 0 Then
                    Me.ScColoredProgressBar1.Visible = False
                    Me.lblAutistaTwainTransferCapacity.Visible = False
                Else
                    Me.ScColoredProgressBar1.Visible = True
                    Me.lblAutistaTwainTransferCapacity.Visible = True

                    UpdateSCColoredProgressbarValue()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Maps the ribbon's scan mode to camera feature 13 and to an auto-detection level. Only the
    ''' Timescan and BookmodeAndTimescan modes start the snapshot timer; every other mode stops and
    ''' disposes it.
    ''' </summary>
    Private Sub MyAutoscanRibbon1_ScanmodeChanged(ByVal aScanMode As MyAutoscanRibbon.Scanmode) Handles MyAutoscanRibbon1.ScanmodeChanged

        Select Case aScanMode
            Case MyAutoscanRibbon.Scanmode.Autoscan
                CamControl1.SetSpecialFeatures(13, 0) 'Autoscan mode
                DisableTimeScan()
            Case MyAutoscanRibbon.Scanmode.Bookmode
                'Only Bookmode
                SetAutoDetection(0) 'set off

                CamControl1.SetSpecialFeatures(13, 1) 'Bookmode
                DisableTimeScan()
            Case MyAutoscanRibbon.Scanmode.Multiscan
                'Only Multiscan
                SetAutoDetection(4) 'set mulitscan preference

                CamControl1.SetSpecialFeatures(13, 0) 'Multiscan mode
                DisableTimeScan()
            Case MyAutoscanRibbon.Scanmode.Timescan
                CamControl1.SetSpecialFeatures(13, 0) 'Autoscan mode
                EnableTimeScan()
            Case MyAutoscanRibbon.Scanmode.NotSet
                CamControl1.SetSpecialFeatures(13, 0) 'Autoscan mode

                'Only Autodetection

                If MyAutoscanRibbon1.ARTButton_Sceye_AutoCrop.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated Then
                    ' With no explicit mode set, detection follows the autocrop toggle: level 2
                    ' when it is activated, off otherwise.
                    SetAutoDetection(2) 'set sensitive mode
                Else
                    SetAutoDetection(0) 'set off
                End If
                DisableTimeScan()
            Case MyAutoscanRibbon.Scanmode.BookmodeAndTimescan
                'Bookmode and timescan
                SetAutoDetection(0) 'set off
                CamControl1.SetSpecialFeatures(13, 1) 'Bookmode
                EnableTimeScan()

        End Select

    End Sub

    ''' <summary>
    ''' The single source for the countdown reload value, used by EnableTimeScan, DisableTimeScan
    ''' and the tick handler.
    ''' </summary>
    Private Function GetSnapshotCountdownInterval() As Integer
        Return m_Options.TimeScanInterval
    End Function

    ''' <summary>
    ''' Starts timed snapshots, but only while m_iCamArmStatus is 0. In any other arm state the call
    ''' does nothing.
    ''' </summary>
    Private Sub EnableTimeScan()
        If m_iCamArmStatus = 0 Then
            ' The timer is created once and reused. Its 1000 ms interval makes the countdown value
            ' a number of seconds.
            If (m_tmrTimeScan Is Nothing) Then
                m_tmrTimeScan = New System.Windows.Forms.Timer()
                m_tmrTimeScan.Interval = 1000
                AddHandler m_tmrTimeScan.Tick, New EventHandler(AddressOf Handle_TimeScan_Tick)
            End If

            ' Reloading the countdown here means every enable starts a full interval before the
            ' first snapshot.
            m_iTimeScanCountdown = GetSnapshotCountdownInterval()
            m_tmrTimeScan.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Stops timed snapshots and disposes the timer, so the next EnableTimeScan creates a fresh
    ''' one. If no timer exists, nothing happens.
    ''' </summary>
    Private Sub DisableTimeScan()
        If (m_tmrTimeScan IsNot Nothing) Then
            m_tmrTimeScan.Enabled = False
            ' The countdown is reset so that a later enable starts from the full interval.
            m_iTimeScanCountdown = GetSnapshotCountdownInterval()
            m_tmrTimeScan.Dispose()
            m_tmrTimeScan = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Counts down once per tick and takes a snapshot when the count is exhausted. With
    ''' TimeScanInterval 5, ticks take the count 5→4→3→2→1→0, and the sixth tick reloads 5 and
    ''' snaps, giving roughly one snapshot every six seconds. With an interval of 0, every tick
    ''' snaps.
    ''' </summary>
    Private Sub Handle_TimeScan_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim aTimer As System.Windows.Forms.Timer = CType(sender, System.Windows.Forms.Timer)
        ' The timer is stopped while the handler runs, so the time spent in DoSnapshot is not
        ' counted toward the next tick.
        aTimer.Enabled = False

        If m_iTimeScanCountdown > 0 Then
            m_iTimeScanCountdown -= 1
        Else
            'rearm countdown
            m_iTimeScanCountdown = GetSnapshotCountdownInterval()


            'make snapshot
            Thread.Sleep(50)
            ' The control is refreshed after a short pause so that the snapshot starts from a
            ' redrawn view.
            CamControl1.Refresh()
            DoSnapshot(True, False)
        End If

        ' The timer is restarted only if the ribbon's timescan toggle is still on. Otherwise it
        ' stays stopped but is not disposed.
        If MyAutoscanRibbon1.RButton_Extras_Timescan.ToggleState Then
            aTimer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Asks whether the current border-removal slider value should become the stored default.
    ''' </summary>
    Private Sub ShowSetDefaultBorderRemoval()
        Dim strMsg As String = m_clsLanguage.GetText("pages_borderremoval_setdefault_text", "Do you want to set the current border removal value as the default value for future scans ?")
        Dim strTitle As String = m_clsLanguage.GetText("pages_borderremoval_setdefault_title", "Set border removal default value")
        ' DefaultButton2 makes No the default answer, so pressing Enter does not overwrite the
        ' stored default.
        Dim MsgBoxResult As Microsoft.VisualBasic.MsgBoxResult = MsgBox(strMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, strTitle)

        If MsgBoxResult = Microsoft.VisualBasic.MsgBoxResult.Yes Then
            m_Options.BorderRemovalDefault = MyAutoscanRibbon1.TBar_Pages_BorderRemoval.Value

            ' Persists the new default immediately. Declining changes nothing.
            SaveOptionsToArchiveSettingsFile()
        End If
    End Sub

    ''' <summary>
    ''' Stores both post-processing slider values, brightness as the gamma default and saturation,
    ''' as defaults on a Yes answer.
    ''' </summary>
    Private Sub ShowSetDefaultPostProcessing()
        Dim strMsg As String = m_clsLanguage.GetText("pages_postprocessing_setdefault_text", "Do you want to set the current post processing values as the default values for future scans ?")
        Dim strTitle As String = m_clsLanguage.GetText("pages_postprocessing_setdefault_title", "Set post processing default values")
        Dim MsgBoxResult As Microsoft.VisualBasic.MsgBoxResult = MsgBox(strMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, strTitle)

        If MsgBoxResult = Microsoft.VisualBasic.MsgBoxResult.Yes Then
            m_Options.PostProcessingGammaDefault = MyAutoscanRibbon1.TBar_Pages_Brightness.Value
            m_Options.PostProcessingSaturationDefault = MyAutoscanRibbon1.TBar_Pages_Saturation.Value

            ' Both values are written together in one full options save.
            SaveOptionsToArchiveSettingsFile()
        End If
    End Sub

    ''' <summary>
    ''' Handles the result of the online license check. The DBCheck_&lt;serial&gt; flag lets a
    ''' failure warning appear at most once per serial.
    ''' </summary>
    Private Sub m_frmOptionsDialog_LicenseChecked(ByVal strSerialNumber As String, ByVal iCheckState As Integer) Handles m_frmOptionsDialog.LicenseChecked
        ' A check state of 1 is success and only records the flag.
        If iCheckState = 1 Then
            m_toolboxHelper.SetSetting("DBCheck_" & strSerialNumber, "1")
        Else
            ' For any other state, the warning is shown only if the flag is not already "1". For
            ' example, the first failure for a serial shows the box and sets the flag, and later
            ' failures for that serial stay silent.
            Dim strChecked As String = m_toolboxHelper.GetSetting("DBCheck_" & strSerialNumber, "0")
            If strChecked <> "1" Then
                Dim strMsg As String = m_clsLanguage.GetText("checklicense_licenseretrieval_error1_text", "Not able to retrieve online license.")
                Dim strMsg2 As String = m_clsLanguage.GetText("checklicense_licenseretrieval_error2_text", "Please contact your landator support.")

                Dim strMsgTitle As String = m_clsLanguage.GetText("checklicense_licenseretrieval_error_title", "Internet connection problem")

                MsgBox(strMsg & vbCrLf & vbCrLf & strMsg2, MsgBoxStyle.Exclamation, strMsgTitle)
                m_toolboxHelper.SetSetting("DBCheck_" & strSerialNumber, "1")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same DBCheck_&lt;serial&gt; key as the license handler. A success or an earlier
    ''' warning in either handler therefore suppresses the failure warning in the other.
    ''' </summary>
    Private Sub m_frmOptionsDialog_RefImageChecked(ByVal strSerialNumber As String, ByVal iCheckState As Integer) Handles m_frmOptionsDialog.RefImageChecked
        ' State -1 is recorded exactly like success, so no warning follows it.
        If iCheckState = 1 Or iCheckState = -1 Then
            'Ref retireval ok or validation failed
            m_toolboxHelper.SetSetting("DBCheck_" & strSerialNumber, "1")
        Else
            Dim strChecked As String = m_toolboxHelper.GetSetting("DBCheck_" & strSerialNumber, "0")
            If strChecked <> "1" Then
                Dim strMsg As String = m_clsLanguage.GetText("checklicense_refimageretrieval_error1_text", "Not able to retrieve online calibration.")
                Dim strMsg2 As String = m_clsLanguage.GetText("checklicense_refimageretrieval_error2_text", "Please contact your landator support.")

                Dim strMsgTitle As String = m_clsLanguage.GetText("checklicense_refimageretrieval_error_title", "Internet connection problem")

                MsgBox(strMsg & vbCrLf & vbCrLf & strMsg2, MsgBoxStyle.Exclamation, strMsgTitle)
                ' The flag is set after the message so that the warning is not repeated on the
                ' next check.
                m_toolboxHelper.SetSetting("DBCheck_" & strSerialNumber, "1")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both the options dialog and the intro form trigger the same camera feature call to reload
    ''' lens correction.
    ''' </summary>
    Private Sub m_frmOptionsDialog_ReloadLensCorrectionFile() Handles m_frmOptionsDialog.ReloadLensCorrectionFile
        'Update lens correction
        CamControl1.SetSpecialFeatures(15, 1)
    End Sub

    Private Sub m_ApplicationIntroForm_ReloadLensCorrectionFile() Handles m_ApplicationIntroForm.ReloadLensCorrectionFile
        'Update lens correction
        CamControl1.SetSpecialFeatures(15, 1)
    End Sub

#End Region


    Private Sub m_tmrTimeScan_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_tmrTimeScan.Tick

    End Sub

    ''' <summary>
    ''' Simulates a button click for the TWAIN transfer button.
    ''' 
    ''' This is used for triggering a twain transfer in autista mode.
    ''' </summary>
    Private Sub Button_Twain_Transfer_ButtonClicked(ByVal bControlKey As Boolean) Handles Button_Twain_Transfer.ButtonClicked
        ' Disabling the button first keeps further clicks from arriving while the pending timer
        ' runs. bControlKey is not used.
        Button_Twain_Transfer.ButtonDisabled = True

        ' Enabling the timer only when it is off keeps a second click from restarting its
        ' interval.
        If m_tmrTwainTransferClick.Enabled = False Then
            m_tmrTwainTransferClick.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Records the current time and the signed-in user name in two temp-folder files.
    ''' CheckAutistaSessionOnStartup reads these files back on the next start.
    ''' </summary>
    Private Sub WriteAutistaSessionMarker()
        'create marker that a Landator-Autista session is now active
        If File.Exists(m_strApplicationTempFolder & "\\" & "AUTISTA_LAST_ARCHIVE_ACCESS") Then
            File.Delete(m_strApplicationTempFolder & "\\" & "AUTISTA_LAST_ARCHIVE_ACCESS")
        End If
        ' DateTime.Now is written as text in the current culture's format. The startup check
        ' parses it with CDate, which also uses the current culture.
        File.WriteAllText(m_strApplicationTempFolder & "\\" & "AUTISTA_LAST_ARCHIVE_ACCESS", DateTime.Now)

        'create marker with signed in username
        If File.Exists(m_strApplicationTempFolder & "\\" & "AUTISTA_LAST_USER") Then
            File.Delete(m_strApplicationTempFolder & "\\" & "AUTISTA_LAST_USER")
        End If
        ' My.User.Name is stored as-is. At startup it is compared with the trimmed file content.
        File.WriteAllText(m_strApplicationTempFolder & "\\" & "AUTISTA_LAST_USER", My.User.Name)
    End Sub

    ''' <summary>
    ''' Checks  if a Autista session time limit is activated and if a session passed the limit.
    ''' </summary>
    Private Function CheckAutistaSessionOnStartup() As Boolean

        ' The return value is True whenever the installation file exists and auto-feed mode is on,
        ' whether or not the archive gets moved.
        Dim bIsAutistaStarup As Boolean = False

        ' The installation marker lives next to the executable, while the session markers live in
        ' m_strApplicationTempFolder.
        If File.Exists(My.Application.Info.DirectoryPath & "\" & "AUTISTA_INSTALLATION") Then
            If m_bAutoFeedGUI Then
                bIsAutistaStarup = True

                'read marker if a Landator-Autista session was not closed properly on startup
                Dim bAutistaTwainSessionMarker = False
                Dim dtLastAutistaArchiveAccess As DateTime = DateTime.MinValue
                If File.Exists(m_strApplicationTempFolder & "\\" & "AUTISTA_LAST_ARCHIVE_ACCESS") Then
                    Try
                        ' An unreadable or unparsable timestamp is swallowed. The marker then
                        ' counts as absent, which disables the move decision below.
                        dtLastAutistaArchiveAccess = CDate(File.ReadAllText(m_strApplicationTempFolder & "\\" & "AUTISTA_LAST_ARCHIVE_ACCESS"))
                        bAutistaTwainSessionMarker = True
                    Catch ex As Exception

                    End Try

                End If

                'read marker if the last Landator-Autista user is still logged on
                Dim bAutistaLastUserMarker = False
                Dim strAutistaLastUser = ""
                If File.Exists(m_strApplicationTempFolder & "\\" & "AUTISTA_LAST_USER") Then
                    Try
                        ' The user name is trimmed before the comparison. A read failure leaves
                        ' the user marker unset.
                        strAutistaLastUser = CStr(File.ReadAllText(m_strApplicationTempFolder & "\\" & "AUTISTA_LAST_USER")).Trim()
                        bAutistaLastUserMarker = True
                    Catch ex As Exception

                    End Try

                End If

                ' Both markers must have been read successfully. If either is missing, the archive
                ' is never moved here.
                If bAutistaTwainSessionMarker And bAutistaLastUserMarker Then
                    Dim bMoveArchive = False

                    'Move the current archive to trash if the current user is another user than the user who created the trash data
                    If Not My.User.Name = strAutistaLastUser Then
                        ' A different user from the one recorded causes the archive to be moved.
                        bMoveArchive = True
                    End If


                    'check if the session limit was exceeded on the previous session
                    'time limit was found, check if the time limit is passed

                    Dim freshness = DateTime.Now - dtLastAutistaArchiveAccess
                    'Too old
                    If freshness.TotalHours >= 48 Then
                        bMoveArchive = True
                    End If

                    ' The 48-hour rule works like this: a timestamp written on Monday at 10:00 and
                    ' checked on Wednesday at 11:00 gives 49 hours, which triggers the move, while
                    ' one checked 47 hours later does not.
                    If bMoveArchive Then
                        'create new archive
                        MoveArchive(True)

                        'remove program token if present
                        If IsProgramTokenPresent() Then
                            RemoveProgramToken()
                        End If
                    End If
                End If

            End If
        End If


        ' The result tells the caller whether this is an auto-feed start with the installation
        ' file present.
        Return bIsAutistaStarup
    End Function

    ''' <summary>
    ''' Information about the sizes of a DIN A4 page can be found
    ''' at the page https://de.wikipedia.org/wiki/Papierformat#Tabelle_der_DIN-A-Reihe
    ''' 
    ''' Results were calculated using KB as units. 
    ''' </summary>
    Private Function CurrentTransferSizeLimit() As ULong

        'Size of raw DIN A4
        Dim uiRawA4SizeInKb As UInteger = 76463
        ' Interpolates linearly between the two KB bounds using AutistaTwainTransferLimitValue,
        ' capped at 10, as tenths. With 5: 76463 + (382317 − 76463) × 0.5 = 76463 + 152927 =
        ' 229390 KB. With the default 35 the cap gives 10, so the limit is the full 382317 KB. The
        ' Double result is rounded to a whole number on assignment to UInteger.
        gLog.Info("low: " & uiRawA4SizeInKb.ToString())

        'Size of 600dpi JPG compressed DIN A4
        Dim uiJpegA4SizeInKb As UInteger = 382317
        gLog.Info("up: " & uiJpegA4SizeInKb.ToString())

        'Calculate current limit/range
        Dim uiMaxSize As UInteger = (uiRawA4SizeInKb + (uiJpegA4SizeInKb - uiRawA4SizeInKb) * (Math.Min(10, Me.m_Options.AutistaTwainTransferLimitValue) / 10))
        gLog.Info("current: " & uiMaxSize.ToString())

        Return uiMaxSize
    End Function

    ''' <summary>
    ''' Shows a pre-transfer warning message.
    ''' 
    ''' This message is only displayed for man,y documents ( > 2) and when previously the warning message was already shown.
    ''' It makes no sense to show this warning for single documents because the progressbar is already showing the 
    ''' current buffer-usage.
    ''' </summary>
    ''' <returns>Shows true, if the user selected to edit the current selection. False, if the users wants to continue the transfer with the current selection.</returns>
    Private Function ShowMessage_PufferAuslastung() As Boolean
        ' Defaults to False, meaning continue the transfer, unless the Yes button was the one
        ' pressed.
        Dim bEditSelection = False

        ' The dialog text, title and button captions are set directly in German, not through
        ' m_clsLanguage.
        Dim aFormSimpleMessage As frmSimpleMessage2 = New frmSimpleMessage2()
        aFormSimpleMessage.Text = "Landator Docs&Pages - Warnung"

        Dim sbSimpleMessage As StringBuilder = New StringBuilder()

        sbSimpleMessage.AppendLine("ACHTUNG:")
        sbSimpleMessage.AppendLine("")
        sbSimpleMessage.AppendLine("Sie haben mit Ihrer Dokument-Auswahl die Warnschwelle")
        sbSimpleMessage.AppendLine("für die Puffer-Auslastung überschritten. Dies kann zu einer")
        sbSimpleMessage.AppendLine("unvollständigen Übertragung der Scans führen.")
        sbSimpleMessage.AppendLine("")
        sbSimpleMessage.AppendLine("Möchten Sie die Dokument-Auswahl korrigieren ?")
        aFormSimpleMessage.Label1.Text = sbSimpleMessage.ToString()

        aFormSimpleMessage.Button1.Text = "Ja"
        aFormSimpleMessage.Button2.Text = "Nein"

        aFormSimpleMessage.PictureBox1.Image = My.Resources.Buffer_icon_icons_com_66753

        ' A form shown with ShowDialog is not disposed when it closes, so it is hidden, closed and
        ' disposed explicitly after the answer has been read.
        aFormSimpleMessage.ShowDialog(Me)

        If aFormSimpleMessage.m_bButton_YES Then
            bEditSelection = True
        End If

        aFormSimpleMessage.Hide()
        aFormSimpleMessage.Close()
        aFormSimpleMessage.Dispose()

        Return bEditSelection
    End Function

    ''' <summary>
    ''' This method checks if the Twain trnasfer is possible in some sort of different situations.
    ''' If its not possible, because of specific restrictions like
    '''  - the configured session time of an Autista session is exceeded
    '''  - the transfer size limit is breached
    '''  then it shows the appropriate warning dialogs.
    ''' </summary>
    Private Sub DoTwainButtonTransfer()

        'Autista and time limitation for AutistaSession
        If File.Exists(My.Application.Info.DirectoryPath & "\" & "AUTISTA_INSTALLATION") Then
            ' The session-time check applies only to auto-feed mode with the installation file
            ' present.
            If m_bAutoFeedGUI Then
                ' Only the value 1 enables the time limit. When enabled, a percent of exactly 100
                ' stops the transfer.
                If m_Options.AutistaTwainSessionTimeEnabled = 1 Then
                    'Get time progress in percent
                    Dim percent = GetAutistaSessionTimeUsedPercent()
                    'Show error message if the time process is above 100%
                    If percent = 100 Then
                        ' The message is built in German and told the user to end the dialog and
                        ' start a new TWAIN session, and that untransferred scans are kept for up
                        ' to 48 hours. That 48 matches the age threshold in
                        ' CheckAutistaSessionOnStartup.
                        Dim strMsg As String = ""
                        strMsg = strMsg & "ACHTUNG:" & vbCrLf & vbCrLf
                        strMsg = strMsg & "Die konfigurierte Sitzungszeit wurde überschritten." & vbCrLf & vbCrLf
                        strMsg = strMsg & "Um unvollständige Übertragungen der Scans zu vermeiden, "
                        strMsg = strMsg & "beenden Sie bitte den Landator-Scandialog und starten eine neue TWAIN-Sitzung in AutiSta." & vbCrLf & vbCrLf
                        strMsg = strMsg & "Ihre aktuellen, noch nicht übertragenen Scans bleiben dabei im Landator-Scandialog bis zu 48 Stunden erhalten und werden erst danach aus Datenschutzgründen verworfen."

                        'simple message dialog with OK button for closing
                        Dim aSimpleMsgForm As frmSimpleMessage2 = New frmSimpleMessage2()
                        ' The two-button dialog is reduced to one OK button by hiding the checkbox
                        ' and the second button, collapsing its column and halving the panel
                        ' width.
                        aSimpleMsgForm.CheckBox1.Visible = False
                        aSimpleMsgForm.Button1.Text = "OK"
                        aSimpleMsgForm.Button2.Visible = False
                        aSimpleMsgForm.TableLayoutPanel2.ColumnStyles(1).Width = 0
                        aSimpleMsgForm.TableLayoutPanel2.Width = aSimpleMsgForm.TableLayoutPanel2.Width / 2
                        aSimpleMsgForm.PictureBox1.Image = My.Resources.clock_history_icon_160238_dark_gray
                        aSimpleMsgForm.Label1.Text = strMsg
                        aSimpleMsgForm.ShowDialog(Me)
                        aSimpleMsgForm.Hide()
                        aSimpleMsgForm.Close()
                        aSimpleMsgForm.Dispose()

                        ' Leaves without transferring anything once the session time is used up.
                        Exit Sub
                    End If
                End If
            End If
        End If

        'Autista
        If (File.Exists(My.Application.Info.DirectoryPath & "\" & "AUTISTA_INSTALLATION")) Then

            'Only single document
            If Me.m_MultiDok.GetDocCount() = 2 Then
                ' = 2) because Document count = 2 (<Add a new Scan>, <Document1>)
                DoTransferFiles_TWAIN()

                'Multiple documents
            ElseIf Me.m_MultiDok.GetDocCount() >= 2 Then
                ' >= 3 because Document count >= 3 (<Add a new Scan>, <Document1>, <Document2>, ...)
                Dim aListSelectedDocumentIndices As List(Of String) = Me.m_MultiDok.GetDocumentSelectionList()
                ' GetDocCount includes the placeholder entry, so "all real documents selected"
                ' means the selected count equals GetDocCount() − 1. For example, with 4 entries,
                ' 3 selected means all.
                Dim iNumberSelectedDocuments As Integer = aListSelectedDocumentIndices.Count

                'User selected all documents inside the current document selection.
                'Do not show all/selected dialog, just show warning message and transfer documents if they don't breach the transfer limit.
                If (iNumberSelectedDocuments = Me.m_MultiDok.GetDocCount() - 1) Then

                    ' AndAlso skips the size calculation when warnings are off. The size divided
                    ' by 1024.0 is compared in KB against CurrentTransferSizeLimit. For example,
                    ' 300,000,000 / 1024 ≈ 292969 KB, which is at or above 229390 KB for a limit
                    ' value of 5, so the warning is shown.
                    If (CheckShowTransferWarnMessage() AndAlso Me.m_MultiDok.CalculateCurrentMultiDokTransferSize(True) / 1024.0 >= CurrentTransferSizeLimit()) Then
                        'Show edit message when running into transfer limit
                        Dim bEditResult = ShowMessage_PufferAuslastung()

                        'Only do transfer when user wants to transfer all selected documents
                        If (Not bEditResult) Then
                            'transfer all files, no file selected and transfer limit breached
                            DoTransferFiles_TWAIN()
                        End If
                    Else
                        'transfer all files
                        DoTransferFiles_TWAIN()
                    End If

                Else
                    ' With multi-document support set to 0, a partial selection is ignored and the
                    ' transfer runs without a prompt or a size check.
                    If Me.m_Options.TwainMultiDocumentSupport = 0 Then
                        'transfer all
                        DoTransferFiles_TWAIN()
                    Else
                        'user can select the range
                        Dim aTwainTransferDialog As frmTwainTransferDialog = New frmTwainTransferDialog()
                        aTwainTransferDialog.Button3.Text = "Abbruch"

                        ' With nothing selected, the second choice is hidden, leaving only the all
                        ' and cancel options.
                        If iNumberSelectedDocuments = 0 Then
                            aTwainTransferDialog.Label2.Text = "Sollen alle Dokumente übertragen werden ?"
                            aTwainTransferDialog.Button1.Text = "Ja"

                            aTwainTransferDialog.Button2.Visible = False

                        ElseIf iNumberSelectedDocuments = 1 Then
                            aTwainTransferDialog.Label2.Text = "Sollen alle Dokumente oder nur das selektierte übertragen werden ?"
                            aTwainTransferDialog.Button1.Text = "Alle"
                            aTwainTransferDialog.Button2.Text = "Selektiert"
                        Else
                            aTwainTransferDialog.Label2.Text = "Sollen alle Dokumente oder nur die selektierten übertragen werden ?"
                            aTwainTransferDialog.Button1.Text = "Alle"
                            aTwainTransferDialog.Button2.Text = "Selektiert"
                        End If

                        ' m_iButtonSelected is read after the modal dialog closes: 0 for all, 1
                        ' for selected, and 2 for cancel, as the case comments note.
                        aTwainTransferDialog.ShowDialog(Me)

                        Select Case aTwainTransferDialog.m_iButtonSelected
                            ' All documents are selected before the size check, so the calculated
                            ' size covers everything that will be sent.
                            Case 0
                                'transfer all
                                Me.m_MultiDok.SelectAllDocuments()

                                'also check if the transfer size limit is exceeded
                                If (CheckShowTransferWarnMessage() AndAlso Me.m_MultiDok.CalculateCurrentMultiDokTransferSize(True) / 1024.0 >= CurrentTransferSizeLimit()) Then
                                    'Show edit message when running into transfer limit
                                    Dim bEditResult = ShowMessage_PufferAuslastung()

                                    'Only do transfer when user wants to transfer all selected documents
                                    If (Not bEditResult) Then
                                        'transfer all files, no file selected and transfer limit breached
                                        DoTransferFiles_TWAIN()
                                    Else
                                        ' Choosing to edit the selection leaves without
                                        ' transferring, after the dialog has been disposed.
                                        aTwainTransferDialog.Close()
                                        aTwainTransferDialog.Dispose()
                                        Exit Sub
                                    End If
                                Else
                                    'transfer all files
                                    DoTransferFiles_TWAIN()
                                End If

                            ' The size check here runs on the selection as it currently stands in
                            ' m_MultiDok.
                            Case 1
                                'transfer selected
                                'check if the transfer size limit is exceeded
                                If (CheckShowTransferWarnMessage() AndAlso Me.m_MultiDok.CalculateCurrentMultiDokTransferSize(True) / 1024.0 >= CurrentTransferSizeLimit()) Then
                                    'Show edit message when running into transfer limit
                                    Dim bEditResult = ShowMessage_PufferAuslastung()

                                    'Only do transfer when user wants to transfer all selected documents
                                    If (Not bEditResult) Then
                                        'transfer all files, no file selected and transfer limit breached
                                        DoTransferFiles_TWAIN()
                                    Else
                                        aTwainTransferDialog.Close()
                                        aTwainTransferDialog.Dispose()
                                        Exit Sub
                                    End If
                                Else
                                    'transfer all files
                                    DoTransferFiles_TWAIN()
                                End If
                            ' Cancel does nothing and falls through to the dialog cleanup below.
                            Case 2
                                'cancel
                        End Select

                        ' Cleanup for every path that did not exit early.
                        aTwainTransferDialog.Close()
                        aTwainTransferDialog.Dispose()

                    End If

                End If
            End If

            'Not Autista
        Else
            ' Without the installation file, the transfer starts with no session, size or
            ' selection checks.
            DoTransferFiles_TWAIN()
        End If
    End Sub

    ''' <summary>
    ''' Releases the key-event lock that m_bLockKeyEventsDuringDocumentNaming applies while a
    ''' document name is being entered.
    ''' </summary>
    Private Sub m_MultiDok_RenameFinished() Handles m_MultiDok.RenameFinished
        m_bLockKeyEventsDuringDocumentNaming = False
    End Sub

    ''' <summary>
    ''' Moves the border-removal slider back to 0 when the document view asks for it.
    ''' </summary>
    Private Sub m_MultiDok_ResetBorderRemovalAndDisable() Handles m_MultiDok.ResetBorderRemovalAndDisable
        MyAutoscanRibbon1.TBar_Pages_BorderRemoval.Value = 0
    End Sub

    ''' <summary>
    ''' Saves the favorites to the path from GetFavPath whenever the document view reports a
    ''' favorite change.
    ''' </summary>
    Private Sub m_MultiDok_SaveFavChange() Handles m_MultiDok.SaveFavChange
        m_FavManager.SaveFav(GetFavPath, True)
    End Sub

    ''' <summary>
    ''' Each scan-progress event from the document view advances the scan timer by one step.
    ''' </summary>
    Private Sub m_MultiDok_ScanProgress() Handles m_MultiDok.ScanProgress
        IncrementScanTimer()
    End Sub

    ''' <summary>
    ''' Sets the wait cursor or the default cursor for the form.
    ''' </summary>
    Private Sub m_MultiDok_ShowWaitCursor(ByVal bEnabled As Boolean) Handles m_MultiDok.ShowWaitCursor
        If bEnabled Then
            Cursor = Cursors.WaitCursor
        Else
            Cursor = Cursors.Default
        End If
        ' Pumping messages before and after a short sleep lets the cursor change be drawn before
        ' the caller continues with blocking work.
        Application.DoEvents()
        Threading.Thread.Sleep(100)
        Application.DoEvents()
    End Sub

End Class
